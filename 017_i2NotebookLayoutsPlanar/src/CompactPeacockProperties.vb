''' <summary>
''' Settings panel for the layout. The designer sets font-based scaling.
''' </summary>
Friend Class CompactPeacockProperties
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub
#End Region

End Class

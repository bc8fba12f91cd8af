Option Strict On
Option Explicit On 
Imports UserProfileLib
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so it can be read before any chart is opened.
    ''' </summary>
    Private m_chartName As String = ""

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent must run first because every later step uses the controls it creates.
    ''' Translation runs after the menus, status bar and toolbar are set up, so any items those add
    ''' already exist when it runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        'only allow loading one chart at start-up - these shouldn't be here...except for VB6 bug	
        m_chartLoaded = False

        'Init the userProfile code 
        InitUserProfile()

        InitMenus()

        'Key preview so we can hijack escape and a few others
        Me.KeyPreview = True

        InitStatusBar()
        InitToolbar()

        ctlViewer.ToolbarVisible = False
        ctlViewer.CallCommand(Interop.i2ChartReader.ReaderCommands.i2READER_CMD_DRAG_MODE)

        'Translate the form and controls 
        TranslationHelper.TranslateForm(Me, Nothing)
        SetContainerFontToSystemFont()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Components are released only on an explicit Dispose; when Disposing is False, only the
        ' base class cleans up. Components can be Nothing when the designer created none.
        If Disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        ' Always called, even when there is nothing to release here.
        MyBase.Dispose(Disposing)

    End Sub

    'Required by the Windows Form Designer

#End Region

#Region "mainForm controls"

    Private WithEvents ctlViewer As AxInterop.i2ChartReader.Axi2ChartReader
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip

#End Region

End Class

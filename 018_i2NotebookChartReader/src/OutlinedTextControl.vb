''' <summary>
''' Draws one line of text with a contrasting outline: it paints the text four times in the outline
''' colour, shifted up, down, left and right by the outline thickness, then once in the text colour
''' at the centre. Each property setter stores its value and calls Refresh so the change shows at
''' once, and a font change does the same.
''' </summary>
Friend Class OutlinedTextControl

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Repaints as soon as the font changes, since the painted text depends on Me.Font.
    ''' </summary>
    Protected Overrides Sub OnFontChanged(ByVal e As System.EventArgs)
        Me.Refresh()
        MyBase.OnFontChanged(e)
    End Sub

    Dim mText As String = "OutlinedTextControl"
    Dim mTextColor As System.Drawing.Color = System.Drawing.Color.Red
    Dim mOutlineColor As System.Drawing.Color = System.Drawing.Color.White
    Dim mOutlineThickness As Integer = 1
    Public Property TextColor() As System.Drawing.Color
        Get
            Return mTextColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mTextColor = Value
            Me.Refresh()
        End Set
    End Property

    Public Property OutlineThickness() As Integer
        Get
            Return mOutlineThickness
        End Get
        Set(ByVal Value As Integer)
            ' Only thicknesses 1 to 3 are accepted; any other value is silently ignored and the
            ' old thickness kept.
            If Value > 0 And Value < 4 Then
                mOutlineThickness = Value
                Me.Refresh()
            End If
        End Set
    End Property
    Public Property OutlinedText() As String
        Get
            Return mText
        End Get
        Set(ByVal Value As String)
            mText = Value
            Me.Refresh()
        End Set
    End Property

    Public Property OutlineColor() As System.Drawing.Color
        Get
            Return mOutlineColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mOutlineColor = Value
            Me.Refresh()
        End Set
    End Property


    Private Sub OutlinedTextControl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        ' Empty text draws nothing.
        If Me.OutlinedText.Length > 0 Then
            ' Draws through a Graphics created from the window handle rather than e.Graphics; the
            ' Using block disposes it.
            Using g As Graphics = Graphics.FromHwnd(Me.Handle)


            ' With thickness t the outline copies sit at (0,t), (2t,t), (t,2t) and (t,0) around
            ' the text at (t,t); for t = 1 that is (0,1), (2,1), (1,2) and (1,0) around (1,1). A
            ' Transparent background keeps each copy from erasing the others.
            TextRenderer.DrawText(g, Me.OutlinedText, Me.Font, New Point(0, OutlineThickness), OutlineColor, Color.Transparent)
            TextRenderer.DrawText(g, Me.OutlinedText, Me.Font, New Point(2 * OutlineThickness, OutlineThickness), OutlineColor, Color.Transparent)
            TextRenderer.DrawText(g, Me.OutlinedText, Me.Font, New Point(OutlineThickness, 2 * OutlineThickness), OutlineColor, Color.Transparent)
            TextRenderer.DrawText(g, Me.OutlinedText, Me.Font, New Point(OutlineThickness, 0), OutlineColor, Color.Transparent)
            ' Drawn last so the text colour lies on top of the outline copies.
            TextRenderer.DrawText(g, Me.OutlinedText, Me.Font, New Point(OutlineThickness, OutlineThickness), mTextColor, Color.Transparent)
            End Using


        End If




    End Sub

End Class

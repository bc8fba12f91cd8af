' Shows exceptions as error message boxes, prefixing an optional message and falling back to
' shared default caption and owner settings.
Imports System.Windows.Forms

Friend Class ExceptionHandler

    Private Shared s_defaultOwner As IWin32Window
    Private Shared s_defaultCaption As String = "ChartReader 8"
    Private Sub New()
    End Sub

#Region "Public properties"
    Friend Shared Property DefaultCaption() As String
        Get
            Return s_defaultCaption
        End Get
        Set(ByVal Value As String)
            s_defaultCaption = Value
        End Set
    End Property

    Friend Shared Property DefaultOwner() As IWin32Window
        Get
            Return s_defaultOwner
        End Get
        Set(ByVal Value As IWin32Window)
            s_defaultOwner = Value
        End Set
    End Property

#End Region

#Region "Handle Overloads"
    ''' <summary>
    ''' Each overload fills the missing arguments with Nothing or "" and delegates to the
    ''' four-argument form.
    ''' </summary>
    Friend Shared Sub Handle(ByVal ex As System.Exception)
        Handle(Nothing, "", "", ex)
    End Sub
    Friend Shared Sub Handle(ByVal msg As String, ByVal ex As System.Exception)
        Handle(Nothing, msg, "", ex)
    End Sub
    Friend Shared Sub Handle(ByVal msg As String, ByVal caption As String, ByVal ex As System.Exception)
        Handle(Nothing, msg, caption, ex)
    End Sub
    Friend Shared Sub Handle(ByVal owner As IWin32Window, ByVal ex As System.Exception)
        Handle(owner, "", "", ex)
    End Sub
    Friend Shared Sub Handle(ByVal owner As IWin32Window, ByVal msg As String, ByVal ex As System.Exception)
        Handle(owner, msg, "", ex)
    End Sub
    Friend Shared Sub Handle(ByVal owner As IWin32Window, ByVal msg As String, ByVal caption As String, ByVal ex As System.Exception)
        ' A carriage return separates the caller's message from the exception text. For example,
        ' "Load failed" and "Not found" give "Load failed", CR, "Not found". With no message, only
        ' the exception text is shown.
        Dim ch As Char = System.Convert.ToChar(13)
        If Not msg Is Nothing AndAlso msg.Length > 0 Then
            msg &= ch
        End If
        msg &= ex.Message
        ' In Visual Basic, Nothing also equals "" here, so a missing caption gets the default too.
        If caption = "" Then
            caption = s_defaultCaption
        End If
        If owner Is Nothing Then
            owner = s_defaultOwner
        End If
        ' If neither the caller nor DefaultOwner supplies a window, the box is shown unowned.
        If owner Is Nothing Then
            MessageBox.Show(msg, caption, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            MessageBox.Show(owner, msg, caption, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

#End Region

End Class

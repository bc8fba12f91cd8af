' Stores a VB error (number, description, source, help file and context) in private fields so it
' can be raised again or shown to the user later. Append captures the current error and adds a
' caller's source line, ReRaise throws the stored values back up, Show displays them in a message
' box owned by the host application's window, and Clear resets them.
Option Strict Off
Option Explicit On

Imports i2.Notebook.Internal
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Information

Friend Class i2ErrorManager

    Private clErrorNumber As Integer
    Private csErrorDescription As String
    Private csErrorSource As String

    Private csErrorHelpFile As String
    Private csErrorHelpContext As String

    Public Sub Clear()
        clErrorNumber = 0
        csErrorDescription = ""
        csErrorSource = ""
        csErrorHelpFile = ""
        csErrorHelpContext = ""
    End Sub

    Public Sub Append(ByVal poError As ErrObject, ByVal psSource As String)
        ' The number and description are read from the global Err object, while the source and
        ' help details come from poError.
        clErrorNumber = Err.Number

        csErrorDescription = Err.Description

        csErrorSource = poError.Source
        csErrorHelpFile = poError.HelpFile
        csErrorHelpContext = CStr(poError.HelpContext)

        ' Each caller's source goes on a new line, so repeated Append or ReRaise calls build a
        ' trail of sources.
        If psSource <> "" Then
            csErrorSource = csErrorSource & vbCrLf & psSource
        End If
    End Sub


    Public Sub Raise(ByVal plNumber As Integer, ByVal psDescription As String, ByVal psSource As String, Optional ByVal psHelpFile As String = "", Optional ByVal psHelpContext As Integer = 0)
        ' The stored fields are reset before raising, so they no longer hold any earlier error.
        Clear()
        Err.Raise(plNumber, psSource, psDescription, psHelpFile, psHelpContext)
    End Sub

    Public Sub ReRaise(Optional ByVal poError As ErrObject = Nothing, Optional ByVal psSource As String = "")
        If poError IsNot Nothing Then
            Append(poError, psSource)
        End If
        ' Without poError, the values stored by the last Append are raised unchanged.
        Err.Raise(clErrorNumber, csErrorSource, csErrorDescription, csErrorHelpFile, csErrorHelpContext)
    End Sub

    Public Function Show(Optional ByVal psMessage As String = "", Optional ByVal peStyle As MsgBoxStyle = MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, Optional ByVal pbClear As Boolean = False) As MsgBoxResult
        Dim loError As String
        Dim leButtons As System.Windows.Forms.MessageBoxButtons
        Dim leIcon As System.Windows.Forms.MessageBoxIcon
        Dim loWindow As MessageBoxHelper.Win32Window
        Dim llWindowHandle As IntPtr
        Dim leResult As MsgBoxResult


        loError = csErrorDescription

        If psMessage <> "" Then
            loError = psMessage & vbCrLf & vbCrLf & loError
        End If


        ' Show the number and the source through the globalization mechanism
        loError = loError & vbCrLf & vbCrLf & _
        i2TemporalLayoutsGlobals.PlugInLibHelper.Translator.Translate("Number: ") & clErrorNumber & vbCrLf & _
        i2TemporalLayoutsGlobals.PlugInLibHelper.Translator.Translate("Source: ") & csErrorSource


        ' The style is split into its button bits (the low four) and its icon bits (the next
        ' four), so Critical Or OkOnly (16) gives buttons 0 and icon &H10.
        leButtons = peStyle And &HF
        leIcon = peStyle And &HF0


        llWindowHandle = CType(i2TemporalLayoutsGlobals.PlugInLibHelper.Application.HWnd, IntPtr)
        ' Without a host window handle no box is shown, and the default result value is returned.
        If llWindowHandle = IntPtr.Zero Then
            Return Nothing
        End If

        loWindow = New MessageBoxHelper.Win32Window(llWindowHandle)

        leResult = MessageBoxHelper.Show(loWindow, loError, i2TemporalLayoutsGlobals.PlugInLibHelper.Application.Caption, leButtons, leIcon)


        ' Clearing is optional so the error can still be re-raised after it is shown.
        If pbClear Then
            Clear()
        End If

        Return leResult
    End Function

    ''' <summary>
    ''' Returns the stored number, which is 0 after Clear.
    ''' </summary>
    Public Function LastError() As Integer
        Return clErrorNumber
    End Function
End Class

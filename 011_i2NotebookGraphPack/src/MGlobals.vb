' Holds module-wide state and Win32 helpers for the other modules. ErrorManager and Translator
' each create their object on the first call and return that same object afterward, and
' TheErrorManager and TheTranslator only forward to them. CheckForUserAbort polls the thread's
' message queue and returns True if any pending key-down is Escape.
Option Strict Off
Option Explicit On
Friend Module MGlobals
Public Const WM_KEYFIRST As Short = &H100S
Public Const WM_KEYLAST As Short = &H108S
Public Const PM_REMOVE As Short = &H1S
Public Const VK_ESCAPE As Short = &H1BS
Public Const WM_KEYDOWN As Short = &H100S

Public Declare Function PeekMessage Lib "user32" Alias "PeekMessageA" (ByRef lpMsg As MSG, ByVal hWnd As Integer, ByVal wMsgFilterMin As Integer, ByVal wMsgFilterMax As Integer, ByVal wRemoveMsg As Integer) As Integer
Public Declare Sub OutputDebugString Lib "kernel32" Alias "OutputDebugStringA" (ByVal lpOutputString As String)
Public Declare Function GetTickCount Lib "kernel32" () As Integer

Public Structure MSG
    Dim hWnd As Integer
    Dim message As Integer
    Dim wParam As Integer
    Dim lParam As Integer
    Dim time As Integer
    Dim pt As POINTAPI
End Structure

Public Structure POINTAPI
    Dim x As Integer
    Dim y As Integer
End Structure

''' <summary>
''' Both are filled on first request and then kept for the life of the module, so every caller
''' shares one instance.
''' </summary>
Private mobjErrorManager As i2ErrorManager
Private mobjTranslator As i2Translator

Public Function ErrorManager() As i2ErrorManager
    If mobjErrorManager Is Nothing Then
        mobjErrorManager = New i2ErrorManager
    End If

    ErrorManager = mobjErrorManager
End Function

Public Function Translator() As i2Translator
    If mobjTranslator Is Nothing Then
        mobjTranslator = New i2Translator
    End If

    Translator = mobjTranslator
End Function

Public Function TheErrorManager() As i2ErrorManager
    TheErrorManager = MGlobals.ErrorManager()
End Function

Public Function TheTranslator() As i2Translator
    TheTranslator = MGlobals.Translator()
End Function

Public Function CheckForUserAbort() As Boolean
    On Error GoTo LocalError

    Dim ReturnValue As Boolean
    Dim KeyMsg As MSG
    Dim Res As Integer

    ReturnValue = 0

    ' With hWnd 0 and PM_REMOVE, key messages for any window of the calling thread are taken out
    ' of the queue, so keystrokes read here are consumed and never delivered. The loop drains
    ' every pending message in the WM_KEYFIRST to WM_KEYLAST range.
    Res = PeekMessage(KeyMsg, 0, WM_KEYFIRST, WM_KEYLAST, PM_REMOVE)

    Do While Res
        If KeyMsg.message = WM_KEYDOWN Then
            If KeyMsg.wParam = VK_ESCAPE Then
                ReturnValue = True
            End If
        End If
        Res = PeekMessage(KeyMsg, 0, WM_KEYFIRST, WM_KEYLAST, PM_REMOVE)
    Loop

    CheckForUserAbort = ReturnValue

    Exit Function

LocalError:
    Call TheErrorManager().SaveError(Err, "MGlobals", "CheckForUserAbort", False)
    Call TheErrorManager().ReRaiseSavedErr(False)
End Function

End Module

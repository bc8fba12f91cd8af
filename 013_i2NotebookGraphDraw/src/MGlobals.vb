' Provides process-wide helpers: shared, lazily created instances of the error manager, translator
' and random manager, plus a keyboard poll that long-running work can call to see whether Escape
' was pressed. Each getter builds its object on the first call and returns that same instance
' afterwards. The "The..." functions are plain aliases for those getters. CheckForUserAbort reads
' key messages from the calling thread's queue through PeekMessage. Its error path, like the other
' modules', saves the error in the shared error manager and raises it again.
Option Strict On
Option Explicit On

Friend Module MGlobals

    ''' <summary>
    ''' Screen point embedded in MSG; the two fields are laid out in the order PeekMessage fills
    ''' them.
    ''' </summary>
    Public Structure POINTAPI
        Dim x As Integer
        Dim y As Integer
    End Structure
    ''' <summary>
    ''' Receives each message PeekMessage removes from the queue; CheckForUserAbort reads only
    ''' message and wParam.
    ''' </summary>
    Public Structure MSG
        Dim hWnd As Integer
        Dim message As Integer
        Dim wParam As Integer
        Dim lParam As Integer
        Dim time As Integer
        Dim pt As POINTAPI
    End Structure
    Public Declare Sub OutputDebugString Lib "kernel32" Alias "OutputDebugStringA" (ByVal lpOutputString As String)
    Private mobjErrorManager As i2ErrorManager
    Private mobjTranslator As i2Translator
    Private mobjTppRandomManager As TppRandomManager
    Public Declare Function PeekMessage Lib "user32" Alias "PeekMessageA" (ByRef lpMsg As MSG, ByVal hWnd As Integer, ByVal wMsgFilterMin As Integer, ByVal wMsgFilterMax As Integer, ByVal wRemoveMsg As Integer) As Integer
    ''' <summary>
    ''' WM_KEYFIRST and WM_KEYLAST bound the filter passed to PeekMessage, so only keyboard messages
    ''' (256 to 264) are taken from the queue.
    ''' </summary>
    Public Const WM_KEYFIRST As Short = 256
    Public Const WM_KEYLAST As Short = 264
    ''' <summary>
    ''' With PM_REMOVE each peeked message is taken off the queue, which is what lets the loop below
    ''' advance instead of seeing the same message forever.
    ''' </summary>
    Public Const PM_REMOVE As Short = 1
    Public Const VK_ESCAPE As Short = 27
    Public Const WM_KEYDOWN As Short = 256
    Public Declare Function GetTickCount Lib "kernel32" () As Integer
    '==============================================================================================
    'Gets the singleton error manager;
    '==============================================================================================
    Public Function ErrorManager() As i2ErrorManager

        ' The instance is created on first use, so every caller after that shares one error
        ' manager and any error it has saved.
        If mobjErrorManager Is Nothing Then
            mobjErrorManager = New i2ErrorManager
        End If
        ErrorManager = mobjErrorManager

    End Function
    Public Function TheErrorManager() As i2ErrorManager

        TheErrorManager = ErrorManager()

    End Function
    '==============================================================================================
    'Gets the singleton translator
    '==============================================================================================
    Public Function Translator() As i2Translator

        ' Same lazy pattern as ErrorManager: one translator is created and then reused.
        If mobjTranslator Is Nothing Then mobjTranslator = New i2Translator

        Translator = mobjTranslator

    End Function
    Public Function TheTranslator() As i2Translator

        TheTranslator = Translator()

    End Function
    '==============================================================================================
    'Gets the singleton random manager;
    '==============================================================================================
    Public Function RandomManager() As TppRandomManager

        ' Created once, so all callers draw from the same underlying generator sequence.
        If mobjTppRandomManager Is Nothing Then
            mobjTppRandomManager = New TppRandomManager
        End If
        RandomManager = mobjTppRandomManager

    End Function
    Public Function TheTppRandomManager() As TppRandomManager

        TheTppRandomManager = RandomManager()

    End Function
    '==============================================================================================
    'Checks for user abort request
    '==============================================================================================
    Public Function CheckForUserAbort() As Boolean

        On Error GoTo ErrorLabel

        Dim objMsg As MSG
        Dim iRet As Integer
        
        Dim hWnd As Integer
        Dim lMinMsg As Integer
        Dim lMaxMsg As Integer
        Dim lRemoveMsg As Integer

        hWnd = 0 ' Retrieves messages for any window that belongs to the current thread

        lMinMsg = WM_KEYFIRST
        lMaxMsg = WM_KEYLAST

        lRemoveMsg = PM_REMOVE
        ' Get all messages from a specified range of messages in the thread
        ' message queue

        CheckForUserAbort = False

        ' Passing hWnd 0 covers every window of the current thread; a zero return means no key
        ' message is waiting.
        iRet = PeekMessage(objMsg, hWnd, lMinMsg, lMaxMsg, lRemoveMsg)

        ' Drains every pending key message rather than stopping at the first, so other keystrokes
        ' queued since the last poll are consumed and discarded. The result is True if any of them
        ' was an Escape key-down, for example queue [A down, Esc down, A up] returns True.
        While iRet <> 0
            ' Check for the Escape key
            If objMsg.message = WM_KEYDOWN And objMsg.wParam = VK_ESCAPE Then
                CheckForUserAbort = True
            End If
            iRet = PeekMessage(objMsg, hWnd, lMinMsg, lMaxMsg, lRemoveMsg)
        End While

        Exit Function

ErrorLabel:
        ' Saves the error under this module and procedure name, then re-raises it so the caller
        ' still sees the failure.
        TheErrorManager.SaveError(Err, "MGlobals", "CheckForUserAbort", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

End Module

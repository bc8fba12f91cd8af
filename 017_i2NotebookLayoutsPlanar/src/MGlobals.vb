Option Strict On
Option Explicit On 
Imports i2.Notebook.Layouts
Imports System.Runtime.InteropServices
Imports System.Diagnostics


Partial Module MGlobals
    Private Const strCOMPONENT_NAME As String = "MGlobals"

    Private mobjErrorManager As i2ErrorManager
    Private mobjTranslator As i2Translator
    Private mobjHelper As Interop.PlginLib.Ci2VBHelper7

    Public gstrCaption As String
    Public glngLocale As Integer
    Public glngApplicErrorColor As Integer


    Public Const MAX_SPACING As Integer = 100
    'Add rank layout
    Public Const ID_LAYOUT_PLANAR As Integer = 70545
    Public Const ID_LAYOUT_RANK As Integer = 70546

    '-----------------------------------------------------------------------
    'Hard-code its values here, to aid maintenance
    '-----------------------------------------------------------------------

    'Values required for LocaleIDs are not documented in the VBHelper
    'object. Therefore, use this to provide hard-coded links to
    'these values:

    Public Const GL_LOCALE_ID_ENGLISH_UK As Short = 2057

    ''' <summary>
    ''' This range holds the Win32 keyboard messages, and WM_KEYDOWN is its first value.
    ''' </summary>
    Public Const WM_KEYFIRST As Short = 256
    Public Const WM_KEYLAST As Short = 264
    Public Const PM_REMOVE As Short = 1
    Public Const VK_ESCAPE As Short = 27
    Public Const WM_KEYDOWN As Short = 256

    ''' <summary>
    ''' The Ansi PeekMessageA entry point is used; MSG must keep its field order to match the native
    ''' structure.
    ''' </summary>
    Public Declare Ansi Function PeekMessage Lib "user32" Alias "PeekMessageA" (ByRef lpMsg As MSG, ByVal hWnd As Integer, ByVal wMsgFilterMin As Integer, ByVal wMsgFilterMax As Integer, ByVal wRemoveMsg As Integer) As Integer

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
        TheErrorManager = ErrorManager()
    End Function

    Public Function TheTranslator() As i2Translator
        TheTranslator = Translator()
    End Function

    Friend Function PluginHelper() As Interop.PlginLib.Ci2VBHelper7
        ' InitialisePlugInLibHelper is called on every access while mobjHelper is still Nothing.
        If mobjHelper Is Nothing Then
            ' Initialise the library so that it is set up to use the UK as the
            ' Default Locale (language). This is useful since it ensures
            ' that all strings are consistent.
            '
            ' For more info on Helper.InitLibrary see the docs...
            InitialisePlugInLibHelper(GL_LOCALE_ID_ENGLISH_UK)
        End If
        PluginHelper = mobjHelper
    End Function

    'Planar graph layout needs cancel functionality
    Public Function CheckForUserAbort() As Boolean
        Dim udtMsg As MSG
        Dim aReturn As Integer
        On Error GoTo Err_Handler
        CheckForUserAbort = False
        'on general OS timer tick, process Windows messages and look for escape key
        aReturn = PeekMessage(udtMsg, 0, WM_KEYFIRST, WM_KEYLAST, PM_REMOVE)
        ' The whole keyboard queue is drained even after Escape is seen, so a held Escape, which
        ' repeats WM_KEYDOWN, cannot trigger a second abort on the next call.
        Do Until aReturn = 0
            'if we pressed a key in windows, respond. For now, only escape is recognised.
            If (udtMsg.message = WM_KEYDOWN) And (udtMsg.wParam = VK_ESCAPE) Then
                'key has been pressed down - if the key was escape, set a flag if key
                'was held down
                CheckForUserAbort = True
            End If
            aReturn = PeekMessage(udtMsg, 0, WM_KEYFIRST, WM_KEYLAST, PM_REMOVE)
        Loop
        Exit Function

Err_Handler:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "CheckForUserAbort", False)
        TheErrorManager().ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Fields are laid out in this order for the PeekMessage call, with pt last.
    ''' </summary>
    Public Structure MSG
        Public hWnd As Integer
        Public message As Integer
        Public wParam As Integer
        Public lParam As Integer
        Public time As Integer
        Public pt As POINTAPI
    End Structure

    Public Structure POINTAPI
        Public x As Integer
        Public y As Integer
    End Structure

End Module

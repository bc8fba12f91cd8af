''' <summary>
''' Shared declarations: Win32 message structures and API imports, flag enums that choose which text
''' fields and which chart areas to search, spelling dialog result codes, and module-level globals.
''' GetHelpFile reads gobjHelper directly, so gobjHelper must be assigned before GetHelpFile is
''' called. gWhere and gWhat hold the current search scope and text selection as module state.
''' </summary>
Module MForm
#Region " Common Definitions "

    ''' <summary>
    ''' Field order and 32-bit sizes must match the native MSG record, because PeekMessage fills it
    ''' by reference.
    ''' </summary>
    Structure MSG
        Dim hwnd As Integer
        Dim message As Integer
        Dim wParam As Integer
        Dim lParam As Integer
        Dim time As Integer
        Dim pt As POINTAPI
    End Structure
    Structure POINTAPI
        Dim x As Integer
        Dim y As Integer
    End Structure

    ''' <summary>
    ''' These are bit flags meant to be combined with Or. toAll is 4095, the sum of the twelve flags
    ''' from 1 to 2048, so any new flag must also be added to toAll.
    ''' </summary>
    Public Enum TextOptions
        toNone = 0
        toItemLabel = 1
        toItemDescription = 2
        toItemDTDescription = 4
        toItemSourceRef = 8
        toItemSourceType = 16
        toCardSummary = 32
        toCardDTDescription = 64
        toCardDescription = 128
        toCardSourceRef = 256
        toCardSourceType = 512
        toTextAttributes = 1024
        toLegend = 2048
        toAll = 4095
    End Enum

    ''' <summary>
    ''' cwBoth is 3, which equals cwEntities Or cwLinks, so a test with And matches either area.
    ''' </summary>
    Public Enum SearchArea
        cwEntities = 1
        cwLinks = 2
        cwBoth = 3
    End Enum

    Public Structure LegendItem
        Dim itemType As Integer
        Dim strImagename As String
        Dim strText As String
        Dim font As Interop.cyriRo.LNFont
        Dim width As Integer
        Dim dashStyle As Integer
        Dim colour As Integer
        Dim arrows As Integer
        Dim imageShadeColour As Long
    End Structure

    ''' <summary>
    ''' sdCancel is 0, so a test with And can never detect it. Compare it for equality instead.
    ''' </summary>
    Public Enum SpellingDlg
        sdCancel = &H0
        sdIgnore = &H1
        sdIgnoreAll = &H2
        sdChange = &H4
        sdChangeAll = &H8
        sdAdd = &H10
        sdDelete = &H20
    End Enum

    ''' <summary>
    ''' These bits sit one position higher than in TextOptions. For example, toItemDescription is 2,
    ''' but desItemDescription is 4, and the value 2 here means desEntityLabel. Converting between
    ''' the two enums by casting does not work.
    ''' </summary>
    Public Enum description
        desLabel = 0
        desLinkLabel = 1
        desEntityLabel = 2
        desItemDescription = 4
        desItemDTDescription = 8
        desItemSourceRef = 16
        desItemSourceType = 32
        desCardSummary = 64
        desCardDTDescription = 128
        desCardDescription = 256
        desCardSourceRef = 512
        desCardSourceType = 1024
        desTextAttributes = 2048
    End Enum

    Public Declare Sub OutputDebugString Lib "kernel32" Alias "OutputDebugStringA" (ByVal lpOutputString As String)


    ''' <summary>
    ''' With PM_NOREMOVE, a message PeekMessage finds stays in the queue.
    ''' </summary>
    Public Declare Function PeekMessage Lib "user32" _
            Alias "PeekMessageA" (ByRef lpMsg As MSG, ByVal hwnd As Integer, _
            ByVal wMsgFilterMin As Integer, ByVal wMsgFilterMax As Integer, _
            ByVal wRemoveMsg As Integer) As Integer

    ''' <summary>
    ''' Because lParam is ByRef, the API receives the variable's address.
    ''' </summary>
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" ( _
            ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer _
            , ByRef lParam As Integer) As Integer

    Public Declare Function GetSystemMetrics Lib "user32" (ByVal nIndex As Integer) As Integer

    Public Const OUR_CANCEL As Short = 12345S
    Public Const EM_LINESCROLL As Short = &HB6
    Public Const EM_LINEFROMCHAR As Short = &HC9
    Public Const EM_GETFIRSTVISIBLELINE As Short = &HCE
    ''' <summary>
    ''' These are index values passed to GetSystemMetrics.
    ''' </summary>
    Public Const SM_CXBORDER As Short = 5
    Public Const SM_CYBORDER As Short = 6
    Public Const SM_CXEDGE As Short = 45
    Public Const SM_CYEDGE As Short = 46
    Public Const MAX_PATH As Short = 260S

    Public Declare Function EnumWindows Lib "user32" _
            (ByVal lpEnumFunc As Integer, ByVal lParam As Integer) As Integer

    ''' <summary>
    ''' lpClassName must already hold at least nMaxCount characters, because the API writes into
    ''' that buffer.
    ''' </summary>
    Public Declare Function GetClassName Lib "user32" Alias _
            "GetClassNameA" (ByVal hwnd As Integer, ByVal lpClassName As _
            String, ByVal nMaxCount As Integer) As Integer
    Public Const LB_SETTABSTOPS As Integer = &H192


    Public Const WM_KEYFIRST As Short = &H100S
    Public Const WM_KEYLAST As Short = &H108S


    Public Const PM_NOREMOVE As Short = 0
    Public Const WM_KEYDOWN As Short = &H100S
    Public Const VK_ESCAPE As Short = &H1BS


    Public gobjHelper As Interop.PlginLib.Ci2VBHelper7

    ''' <summary>
    ''' The path is BaseFolder followed by "\anb8.chm".
    ''' </summary>
    Public Function GetHelpFile() As String
        Return CType(gobjHelper.Options, Interop.PlginLib.Ci2VBHOptions7).BaseFolder & "\anb8.chm"
    End Function

    Public gWhere As SearchArea

    Public gWhat As TextOptions

    Public gobjChart As Interop.cyriRo.LNChart

    Public Const SPELLING_CHECK As Integer = 4
    Public Const CHART_COVERAGE As Integer = 5
    Public Const SPELLING_DIALOG As Integer = 3
    Public Const HELP_CONTEXT As Short = 1

#End Region
End Module

' Holds the data types used while importing a chart from XML: a pair of sub-item kind and
' visibility, a class that gathers theme styling attributes from an XML element, two helper enums
' and a structure for pass and location bookkeeping, Win32 help and window-message constants, and
' a file interface for importers. XmlThemeStyle is filled only through ReadAttributeValues, which
' walks the attributes of the reader's current element. Each stored value has a companion
' Specified flag, so callers can tell a missing attribute from one that held the default value.
Imports i2.Notebook.Xml.Importer.Win32
Imports Interop.cyriRo
Imports i2.Notebook.Xml
Imports System.Xml
Imports System.Runtime.InteropServices

'***************************************************
' Creating i2 Chart from Xml
'***************************************************

#Region "XML Reader"


''' <summary>
''' Pairs a sub-item kind with a flag saying whether that sub-item is shown.
''' </summary>
Structure SubItemState
    Dim Type As SubItem
    Dim Visible As Boolean
End Structure

''' <summary>
''' Every property is read-only, so ReadAttributeValues is the only way values get in. Each value
''' starts at its type default (zero, False, Nothing or the enum's zero member) with its Specified
''' flag False, and the flag turns True only when the matching attribute was read.
''' </summary>
Class XmlThemeStyle

    Public ReadOnly Property IconShadingColour() As Integer
        Get
            Return m_iconShadingColour
        End Get
    End Property
    Public ReadOnly Property IconShadingColourSpecified() As Boolean
        Get
            Return m_iconShadingColourSpecified
        End Get
    End Property

    Public ReadOnly Property LineWidth() As Integer
        Get
            Return m_lineWidth
        End Get
    End Property
    Public ReadOnly Property LineWidthSpecified() As Boolean
        Get
            Return m_lineWidthSpecified
        End Get
    End Property

    Public ReadOnly Property IconEnlargement() As IconEnlargement
        Get
            Return m_iconEnlargement
        End Get
    End Property
    Public ReadOnly Property IconEnlargementSpecified() As Boolean
        Get
            Return m_iconEnlargementSpecified
        End Get
    End Property

    Public ReadOnly Property LeftMostWiring() As ThemeWiringOption
        Get
            Return m_leftMostWiring
        End Get
    End Property
    Public ReadOnly Property LeftMostWiringSpecified() As Boolean
        Get
            Return m_leftMostWiringSpecified
        End Get
    End Property

    Public ReadOnly Property AfterThemeIconWiring() As ThemeWiringOption
        Get
            Return m_afterThemeIconWiring
        End Get
    End Property
    Public ReadOnly Property AfterThemeIconWiringSpecified() As Boolean
        Get
            Return m_afterThemeIconWiringSpecified
        End Get
    End Property

    Public ReadOnly Property LeftHandTerminator() As ThemeTerminator
        Get
            Return m_leftHandTerminator
        End Get
    End Property
    Public ReadOnly Property LeftHandTerminatorSpecified() As Boolean
        Get
            Return m_leftHandTerminatorSpecified
        End Get
    End Property

    Public ReadOnly Property RightHandTerminator() As ThemeTerminator
        Get
            Return m_rightHandTerminator
        End Get
    End Property
    Public ReadOnly Property RightHandTerminatorSpecified() As Boolean
        Get
            Return m_rightHandTerminatorSpecified
        End Get
    End Property

    ''' <summary>
    ''' Filled from the "GoesToChartStart" attribute, and IsExtentChartEnd from "GoesToChartEnd", so
    ''' the property names do not match the XML names.
    ''' </summary>
    Public ReadOnly Property IsExtentChartStart() As Boolean
        Get
            Return m_isExtentChartStart
        End Get
    End Property
    Public ReadOnly Property IsExtentChartStartSpecified() As Boolean
        Get
            Return m_isExtentChartStartSpecified
        End Get
    End Property

    Public ReadOnly Property IsExtentChartEnd() As Boolean
        Get
            Return m_isExtentChartEnd
        End Get
    End Property
    Public ReadOnly Property IsExtentChartEndSpecified() As Boolean
        Get
            Return m_isExtentChartEndSpecified
        End Get
    End Property

    ''' <summary>
    ''' Type comes from the "Type" attribute and TypeIdRef from "EntityTypeReference". They are
    ''' stored independently, and both can be set at once; this class does not choose between them.
    ''' </summary>
    Public ReadOnly Property Type() As String
        Get
            Return m_type
        End Get
    End Property
    Public ReadOnly Property TypeSpecified() As Boolean
        Get
            Return m_typeSpecified
        End Get
    End Property

    Public ReadOnly Property TypeIdRef() As String
        Get
            Return m_typeIdRef
        End Get
    End Property
    Public ReadOnly Property TypeIdRefSpecified() As Boolean
        Get
            Return m_typeIdRefSpecified
        End Get
    End Property

    ''' <summary>
    ''' Strength and StrengthIdRef mirror Type and TypeIdRef, read from "Strength" and
    ''' "StrengthReference" as raw strings.
    ''' </summary>
    Public ReadOnly Property Strength() As String
        Get
            Return m_strength
        End Get
    End Property
    Public ReadOnly Property StrengthSpecified() As Boolean
        Get
            Return m_strengthSpecified
        End Get
    End Property

    Public ReadOnly Property StrengthIdRef() As String
        Get
            Return m_strengthIdRef
        End Get
    End Property
    Public ReadOnly Property StrengthIdRefSpecified() As Boolean
        Get
            Return m_strengthIdRefSpecified
        End Get
    End Property

    ''' <summary>
    ''' The reader must be on an element or one of its attributes. MoveToNextAttribute then steps to
    ''' the first or next attribute and returns False when none remain, leaving the reader on the
    ''' last attribute, so a caller that goes on reading must move back to the element. The flags
    ''' are never cleared, so calling this again on another element mixes the two elements' values.
    ''' </summary>
    Public Sub ReadAttributeValues(ByVal reader As XmlReader)
        With reader
            While .MoveToNextAttribute
                ' The name is captured before ReadAttributeValue, which moves the reader onto the
                ' attribute's text node, whose Name is empty.
                Dim name As String = .Name
                .ReadAttributeValue()
                ' Names match case-sensitively, and unknown attributes fall through silently.
                ' Well-formed XML cannot repeat an attribute on one element, so each field is
                ' assigned at most once per element.
                Select Case name
                    Case "LineWidth"
                        ' XmlConvert.ToInt32 parses invariant decimal text, so LineWidth="3" gives
                        ' 3. "2.5" or an out-of-range number throws, which ends the loop with the
                        ' earlier fields already set and the later ones untouched.
                        m_lineWidth = XmlConvert.ToInt32(.Value)
                        m_lineWidthSpecified = True
                    Case "Enlargement"
                        ' The enum conversions are delegated to XmlChartConvert, and the flag is
                        ' set only after the conversion returns.
                        m_iconEnlargement = XmlChartConvert.ToIconEnlargement(.Value)
                        m_iconEnlargementSpecified = True
                    Case "LeftMostWiring"
                        m_leftMostWiring = XmlChartConvert.ToThemeWiringOption(.Value)
                        m_leftMostWiringSpecified = True
                    Case "AfterThemeIconWiring"
                        m_afterThemeIconWiring = XmlChartConvert.ToThemeWiringOption(.Value)
                        m_afterThemeIconWiringSpecified = True
                    Case "LeftHandTerminator"
                        m_leftHandTerminator = XmlChartConvert.ToThemeTerminator(.Value)
                        m_leftHandTerminatorSpecified = True
                    Case "RightHandTerminator"
                        m_rightHandTerminator = XmlChartConvert.ToThemeTerminator(.Value)
                        m_rightHandTerminatorSpecified = True
                    Case "GoesToChartStart"
                        ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0" (surrounding
                        ' whitespace allowed). "True" with a capital letter throws a
                        ' FormatException.
                        m_isExtentChartStart = XmlConvert.ToBoolean(.Value)
                        m_isExtentChartStartSpecified = True
                    Case "GoesToChartEnd"
                        m_isExtentChartEnd = XmlConvert.ToBoolean(.Value)
                        m_isExtentChartEndSpecified = True
                    Case "Type"
                        ' The string attributes are kept exactly as read, with no conversion or
                        ' trimming.
                        m_type = .Value
                        m_typeSpecified = True
                    Case "EntityTypeReference"
                        m_typeIdRef = .Value
                        m_typeIdRefSpecified = True
                    Case "Strength"
                        m_strength = .Value
                        m_strengthSpecified = True
                    Case "StrengthReference"
                        m_strengthIdRef = .Value
                        m_strengthIdRefSpecified = True
                    Case "IconShadingColour"
                        ' The colour is parsed as a plain decimal integer, so only numeric text
                        ' such as "255" is accepted.
                        m_iconShadingColour = XmlConvert.ToInt32(.Value)
                        m_iconShadingColourSpecified = True
                End Select
            End While
        End With
    End Sub

    ''' <summary>
    ''' Value fields; each is meaningful only when its matching Specified flag below is True.
    ''' </summary>
    Private m_lineWidth As Integer
    Private m_iconEnlargement As IconEnlargement
    Private m_leftMostWiring As ThemeWiringOption
    Private m_afterThemeIconWiring As ThemeWiringOption
    Private m_leftHandTerminator As ThemeTerminator
    Private m_rightHandTerminator As ThemeTerminator
    Private m_isExtentChartStart As Boolean
    Private m_isExtentChartEnd As Boolean
    Private m_type As String
    Private m_typeIdRef As String
    Private m_strength As String
    Private m_strengthIdRef As String

    ''' <summary>
    ''' Presence flags, one per value field, set together with it in ReadAttributeValues.
    ''' </summary>
    Private m_lineWidthSpecified As Boolean
    Private m_iconEnlargementSpecified As Boolean
    Private m_leftMostWiringSpecified As Boolean
    Private m_afterThemeIconWiringSpecified As Boolean
    Private m_leftHandTerminatorSpecified As Boolean
    Private m_rightHandTerminatorSpecified As Boolean
    Private m_isExtentChartStartSpecified As Boolean
    Private m_isExtentChartEndSpecified As Boolean
    Private m_typeSpecified As Boolean
    Private m_typeIdRefSpecified As Boolean
    Private m_strengthSpecified As Boolean
    Private m_strengthIdRefSpecified As Boolean

    Private m_iconShadingColour As Integer
    Private m_overrideIconShadingColour As Boolean
    Private m_iconShadingColourSpecified As Boolean
End Class

''' <summary>
''' Names two separate reading passes by the content each one concerns.
''' </summary>
Friend Enum ReaderPassType
    TemplateAndEnds
    LinksAndPalettes
End Enum

#End Region

#Region "Xml Element IDRef Resolution"

''' <summary>
''' A two-level index: the first number picks a proxy and the second picks an item inside that
''' proxy.
''' </summary>
Friend Structure DatabaseObjectProxyLocation
    Public DatabaseProxyIndex As Integer ' e.g. Chart.Entities(DatabaseProxyIndex) 
    Public DatabaseObjectProxyIndex As Integer ' e.g. Chart.Entities(i2EntIndex).Items(DatabaseObjectProxyIndex)
End Structure

#End Region

Namespace Win32

#Region "Win32"

    ''' <summary>
    ''' Codes passed as the command argument of the Windows help call. The Obsolete attributes with
    ''' True make any use of those members a compile error. Index and Contents share &amp;H3, and
    ''' SetIndex and SetContents share &amp;H5, so converting one of those values to a string can
    ''' give either name.
    ''' </summary>
    Friend Enum WinHelpCommand
        Context = &H1 ' Display topic in ulTopic 
        Quit = &H2 ' Terminate help 
        <Obsolete("New applications should use the WinHelpCommand.Finder command.", True)> Index = &H3 ' Display index(old Contents command)
        <Obsolete("New applications should provide a .cnt file and use the WinHelpCommand.Finder command.", True)> Contents = &H3 ' Display contents page
        HelpOnHelp = &H4 ' Display help on using help
        SetIndex = &H5 ' Set current Index for multi index help 
        SetContents = &H5 ' Set current Contents topic
        ContextPopup = &H8 ' Display HLP_CONTEXT popup 
        ForceFile = &H9 ' Force WINHELP4 to open specified file
        ContextMenu = &HA ' Display HLP_CONTEXT popup 
        Finder = &HB ' Display finder
        Control = &HC ' Provides a link between a control and help
        SetPopupPosition = &HD ' Set popup help window position
        Key = &H101 ' Display words in ulTopic list
        Macro = &H102 ' Execute help macro pszCommand
        PartialKey = &H105 ' Display words in ulTopic list
        MultiKey = &H201 ' Display words in ulTopic list
        SetWindowPosition = &H203 ' Display help window Style and position
        TrainingCard = &H8000 ' Display training card ulTopic
    End Enum

    ''' <summary>
    ''' Windows message identifiers, listed in no numeric order. KeyFirst and KeyDown share
    ''' &amp;H100, and KeyLast and UnicodeChar share &amp;H109, so those values do not map back to a
    ''' single name. The members marked Obsolete with True cannot be used in code that compiles.
    ''' </summary>
    Friend Enum WindowMessage
        Null = &H0
        Create = &H1
        Destroy = &H2
        Move = &H3
        Size = &H5
        Activate = &H6
        GotFocus = &H7
        LostFocus = &H8
        Enable = &HA
        SetRedraw = &HB
        SetText = &HC
        GetText = &HD
        GetTextLength = &HE
        Paint = &HF
        Close = &H10
        Quit = &H12
        Compacting = &H41
        EraseBackGround = &H14
        SystemColorChange = &H15
        Help = &H53
        InputLanguageChange = &H51
        CompareItem = &H39
        <Obsolete("New applications should use WindowMessage.PowerBroadcast", True)> Power = &H48
        CopyData = &H4A
        Notify = &H4E
        ContextMenu = &H7B
        ' system menu item commands (first 3 bits of wParam used internally)
        Command = &H111
        SystemCommand = &H112
        Timer = &H113
        ' mouse
        MouseMove = &H200
        LeftMouseButtonDown = &H201
        LeftMouseButtonUp = &H202
        LeftMouseButtonDoubleClick = &H203
        RightMouseButtonDown = &H204
        RightMouseButtonUp = &H205
        RightMouseButtonDoubleClick = &H206
        MiddleMouseButtonDown = &H207
        MiddleMouseButtonUp = &H208
        MiddleMouseButtonDoubleClick = &H209
        MouseWheel = &H20A
        ' nonclient mouse
        NonClientMouseMove = &HA0
        NonClientLeftButtonDown = &HA1
        NonClientLeftButtonUp = &HA2
        NonClientLeftButtonDoubleClick = &HA3
        NonClientRightButtonDown = &HA4
        NonClientRightButtonUp = &HA5
        NonClientRightButtonDoubleClick = &HA6
        NonClientMiddleButtonDown = &HA7
        NonClientMiddleButtonUp = &HA8
        NonClientMiddleButtonDoubleClick = &HA9
        InitializeDialog = &H110
        DrawItem = &H2B
        MeasureItem = &H2C
        DeleteItem = &H2D
        VirtualKeyToItem = &H2E
        CharToItem = &H2F
        SetFont = &H30
        GetFont = &H31
        SetHotKey = &H32
        GetHotKey = &H33
        InputLanguageChangeRequest = &H50
        TrainingCard = &H52
        UserChanged = &H54
        NotifyFormat = &H55
        StyleChanging = &H7C
        StyleChanged = &H7D
        DisplayChange = &H7E
        GetIcon = &H7F
        SetIcon = &H80
        NonClientCreate = &H81
        NonClientDestroy = &H82
        NonClientCalculateSize = &H83
        NonClientHitTest = &H84
        NonClientPaint = &H85
        NonClientActivate = &H86
        GetDialogCode = &H87
        ShowWindow = &H18
        SettingChange = &H1A
        DeviceModeChange = &H1B
        ActivateApplication = &H1C
        FontChange = &H1D
        TimeChange = &H1E
        CancelMode = &H1F
        SetCursor = &H20
        MouseActivate = &H21
        ChildActivate = &H22
        QueueSynchronize = &H23
        GetMinMaxInfo = &H24
        <Obsolete("Provided only for compatibility with 16-bit Windows applications.", True)> PaintIcon = &H26
        <Obsolete("Sent only on Windows NT 3.51 or earlier.", True)> IconEraseBackGround = &H27
        NextDialogControl = &H28
        SpoolerStatus = &H2A
        QueryDragIcon = &H37
        WindowPositionChanging = &H46
        WindowPositionChanged = &H47
        CancelJournal = &H4B
        ControlColorMessageBox = &H132
        ControlColorEdit = &H133
        ControlColorListBox = &H134
        ControlColorButton = &H135
        ControlColorDialog = &H136
        ControlColorScrollBar = &H137
        ControlColorStatic = &H138
        ''' <summary>
        ''' KeyFirst and KeyLast bound the keyboard message range &amp;H100 to &amp;H109, so a range
        ''' check between them covers every key member listed here.
        ''' </summary>
        KeyFirst = &H100
        KeyDown = &H100
        KeyUp = &H101
        ''' <summary>
        ''' Bracketed because Char is a Visual Basic keyword.
        ''' </summary>
        [Char] = &H102
        DeadChar = &H103
        SystemKeyDown = &H104
        SystemKeyUp = &H105
        SystemChar = &H106
        SystemDeadChar = &H107
        UnicodeChar = &H109
        KeyLast = &H109
    End Enum

#End Region

End Namespace

#Region "i2 XML Import Interface"

''' <summary>
''' ComVisible(False) keeps this interface out of COM type export even when the assembly is
''' COM-visible. Implementers supply a read-write OpenFile string property.
''' </summary>
<ComVisible(False)> _
Public Interface Ii2ImporterFile

    Property OpenFile() As String


End Interface

#End Region

' Collects the attributes of a chart item XML element into typed fields, and separately the
' attributes of its style element. Each class has one ReadAttributeValues method, which walks the
' attributes on an XmlReader and converts each recognised value with XmlConvert. It also sets a
' matching Specified flag, so callers can tell an absent attribute from one that held the type's
' default value. XmlChartItem creates its XmlChartItemStyle up front but never fills it. The
' caller must pass the style element's reader to Style.ReadAttributeValues itself. Both classes
' are read-only from outside once the attributes have been read.
Imports System.Xml

Friend Class XmlChartItem

#Region "Fields"
    ''' <summary>
    ''' Exact pattern passed to XmlConvert.ToDateTime, with 'T' as a literal separator and exactly
    ''' three fractional digits; "2012-03-04T05:06:07.890" parses, but "2012-03-04T05:06:07" throws
    ''' FormatException.
    ''' </summary>
    Private Const DefaultDateTimeFormat As String = "yyyy-MM-ddTHH:mm:ss.fff"

    ' Chart Item information. Contains no information on whether this item is a link.
    Private m_id As String
    Private m_label As String
    Private m_hasDate As Boolean
    Private m_hasTime As Boolean
    Private m_dateTimeValue As DateTime
    Private m_dateTimeDescription As String
    Private m_description As String
    Private m_gradeOneIndex As Integer
    Private m_gradeTwoIndex As Integer
    Private m_gradeThreeIndex As Integer
    Private m_gradeOneIdRef As String
    Private m_gradeTwoIdRef As String
    Private m_gradeThreeIdRef As String
    Private m_isOrdered As Boolean
    Private m_isShown As Boolean
    Private m_isSelected As Boolean
    Private m_sourceReference As String
    Private m_sourceType As String
    Private m_position As Integer

    ''' <summary>
    ''' Created eagerly so Style is never Nothing, even when no style element is read; its values
    ''' stay at defaults with every Specified flag False until its own ReadAttributeValues runs.
    ''' </summary>
    Private m_style As New XmlChartItemStyle


    ''' <summary>
    ''' One flag per value field, set True only by ReadAttributeValues when the matching attribute
    ''' appears and converts without error; never reset to False, so a second read on a new element
    ''' keeps flags from the first.
    ''' </summary>
    Private m_idSpecified As Boolean
    Private m_labelSpecified As Boolean
    Private m_hasDateSpecified As Boolean
    Private m_hasTimeSpecified As Boolean
    Private m_dateTimeValueSpecified As Boolean
    Private m_dateTimeDescriptionSpecified As Boolean
    Private m_descriptionSpecified As Boolean
    Private m_gradeOneIndexSpecified As Boolean
    Private m_gradeTwoIndexSpecified As Boolean
    Private m_gradeThreeIndexSpecified As Boolean
    Private m_gradeOneIdRefSpecified As Boolean
    Private m_gradeTwoIdRefSpecified As Boolean
    Private m_gradeThreeIdRefSpecified As Boolean
    Private m_isOrderedSpecified As Boolean
    Private m_isShownSpecified As Boolean
    Private m_sourceReferenceSpecified As Boolean
    Private m_sourceTypeSpecified As Boolean
    Private m_positionSpecified As Boolean
    Private m_isSelectedSpecified As Boolean
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Leaves every field at its type default: Nothing for strings, False for booleans, 0 for
    ''' integers and DateTime.MinValue for the date.
    ''' </summary>
    Public Sub New()

    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property Id() As String
        Get
            Return m_id
        End Get
    End Property

    Public ReadOnly Property IdSpecified() As Boolean
        Get
            Return m_idSpecified
        End Get
    End Property

    Public ReadOnly Property Label() As String
        Get
            Return m_label
        End Get
    End Property

    Public ReadOnly Property LabelSpecified() As Boolean
        Get
            Return m_labelSpecified
        End Get
    End Property

    Public ReadOnly Property HasDate() As Boolean
        Get
            Return m_hasDate
        End Get
    End Property

    Public ReadOnly Property HasDateSpecified() As Boolean
        Get
            Return m_hasDateSpecified
        End Get
    End Property

    Public ReadOnly Property HasTime() As Boolean
        Get
            Return m_hasTime
        End Get
    End Property

    Public ReadOnly Property HasTimeSpecified() As Boolean
        Get
            Return m_hasTimeSpecified
        End Get
    End Property

    ''' <summary>
    ''' Holds DateTime.MinValue when the DateTime attribute is absent; HasDate and HasTime are
    ''' stored as read and are not applied to this value here.
    ''' </summary>
    Public ReadOnly Property DateTimeValue() As DateTime
        Get
            Return m_dateTimeValue
        End Get
    End Property

    Public ReadOnly Property DateTimeValueSpecified() As Boolean
        Get
            Return m_dateTimeValueSpecified
        End Get
    End Property

    Public ReadOnly Property DateTimeDescription() As String
        Get
            Return m_dateTimeDescription
        End Get
    End Property

    Public ReadOnly Property DateTimeDescriptionSpecified() As Boolean
        Get
            Return m_dateTimeDescriptionSpecified
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return m_description
        End Get
    End Property

    Public ReadOnly Property DescriptionSpecified() As Boolean
        Get
            Return m_descriptionSpecified
        End Get
    End Property

    ''' <summary>
    ''' Zero here can mean either an attribute value of 0 or no attribute at all; check
    ''' GradeOneIndexSpecified to tell them apart, and likewise for the other two indexes.
    ''' </summary>
    Public ReadOnly Property GradeOneIndex() As Integer
        Get
            Return m_gradeOneIndex
        End Get
    End Property

    Public ReadOnly Property GradeOneIndexSpecified() As Boolean
        Get
            Return m_gradeOneIndexSpecified
        End Get
    End Property

    Public ReadOnly Property GradeTwoIndex() As Integer
        Get
            Return m_gradeTwoIndex
        End Get
    End Property

    Public ReadOnly Property GradeTwoIndexSpecified() As Boolean
        Get
            Return m_gradeTwoIndexSpecified
        End Get
    End Property

    Public ReadOnly Property GradeThreeIndex() As Integer
        Get
            Return m_gradeThreeIndex
        End Get
    End Property

    Public ReadOnly Property GradeThreeIndexSpecified() As Boolean
        Get
            Return m_gradeThreeIndexSpecified
        End Get
    End Property

    Public ReadOnly Property GradeOneIdRef() As String
        Get
            Return m_gradeOneIdRef
        End Get
    End Property

    Public ReadOnly Property GradeOneIdRefSpecified() As Boolean
        Get
            Return m_gradeOneIdRefSpecified
        End Get
    End Property

    Public ReadOnly Property GradeTwoIdRef() As String
        Get
            Return m_gradeTwoIdRef
        End Get
    End Property

    Public ReadOnly Property GradeTwoIdRefSpecified() As Boolean
        Get
            Return m_gradeTwoIdRefSpecified
        End Get
    End Property

    Public ReadOnly Property GradeThreeIdRef() As String
        Get
            Return m_gradeThreeIdRef
        End Get
    End Property

    Public ReadOnly Property GradeThreeIdRefSpecified() As Boolean
        Get
            Return m_gradeThreeIdRefSpecified
        End Get
    End Property

    Public ReadOnly Property IsOrdered() As Boolean
        Get
            Return m_isOrdered
        End Get
    End Property

    Public ReadOnly Property IsOrderedSpecified() As Boolean
        Get
            Return m_isOrderedSpecified
        End Get
    End Property

    Public ReadOnly Property IsShown() As Boolean
        Get
            Return m_isShown
        End Get
    End Property

    Public ReadOnly Property IsShownSpecified() As Boolean
        Get
            Return m_isShownSpecified
        End Get
    End Property

    Public ReadOnly Property SourceReference() As String
        Get
            Return m_sourceReference
        End Get
    End Property

    Public ReadOnly Property SourceReferenceSpecified() As Boolean
        Get
            Return m_sourceReferenceSpecified
        End Get
    End Property


    Public ReadOnly Property IsSelected() As Boolean
        Get
            Return m_isSelected
        End Get
    End Property

    Public ReadOnly Property IsSelectedSpecified() As Boolean
        Get
            Return m_isSelectedSpecified
        End Get
    End Property


    Public ReadOnly Property SourceType() As String
        Get
            Return m_sourceType
        End Get
    End Property

    Public ReadOnly Property SourceTypeSpecified() As Boolean
        Get
            Return m_sourceTypeSpecified
        End Get
    End Property

    ''' <summary>
    ''' Filled from the XPosition attribute, not an attribute named Position.
    ''' </summary>
    Public ReadOnly Property Position() As Integer
        Get
            Return m_position
        End Get
    End Property

    Public ReadOnly Property PositionSpecified() As Boolean
        Get
            Return m_positionSpecified
        End Get
    End Property

    ''' <summary>
    ''' Returns the same instance on every call; the caller fills it through
    ''' Style.ReadAttributeValues.
    ''' </summary>
    Public ReadOnly Property Style() As XmlChartItemStyle
        Get
            Return m_style
        End Get
    End Property
#End Region

#Region "Methods"

#Region "Read"
    ''' <summary>
    ''' Reads every attribute of the element the reader is on; call it while the reader is
    ''' positioned on the element. It leaves the reader on the last attribute rather than the
    ''' element, so the caller may need MoveToElement before reading on. An element without
    ''' attributes leaves the position unchanged.
    ''' </summary>
    Public Sub ReadAttributeValues(ByVal reader As XmlReader)
        Dim attributeName As String

        With reader
            ' MoveToNextAttribute returns False once no attributes remain, and the reader then
            ' stays where it was, which ends the loop.
            While .MoveToNextAttribute
                attributeName = .Name
                ' Moves onto the attribute's value node before .Value is read; the attribute name
                ' was saved first because Name changes on the value node.
                .ReadAttributeValue()
                ' Matching is exact and case-sensitive. Attributes with any other name are skipped
                ' silently, so a misspelt attribute leaves its field unset rather than failing.
                Select Case attributeName
                    Case "Id"
                        m_id = .Value
                        m_idSpecified = True
                    Case "Label"
                        m_label = .Value
                        m_labelSpecified = True
                    Case "DateSet"
                        ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0"; any other
                        ' text throws FormatException and stops the loop. Fields already read keep
                        ' their values and later attributes are not read.
                        m_hasDate = XmlConvert.ToBoolean(.Value)
                        m_hasDateSpecified = True
                    Case "TimeSet"
                        m_hasTime = XmlConvert.ToBoolean(.Value)
                        m_hasTimeSpecified = True
                    Case "DateTime"
                        ' Parsed against DefaultDateTimeFormat only, so a value with a time-zone
                        ' suffix or a different number of fractional digits throws rather than
                        ' being guessed.
                        m_dateTimeValue = XmlConvert.ToDateTime(.Value, DefaultDateTimeFormat)
                        m_dateTimeValueSpecified = True
                    Case "DateTimeDescription"
                        m_dateTimeDescription = .Value
                        m_dateTimeDescriptionSpecified = True
                    Case "Description"
                        m_description = .Value
                        m_descriptionSpecified = True
                    Case "GradeOneIndex"
                        ' XmlConvert.ToInt32 throws FormatException on non-numeric text and
                        ' OverflowException outside the Int32 range, ending the read at this
                        ' attribute.
                        m_gradeOneIndex = XmlConvert.ToInt32(.Value)
                        m_gradeOneIndexSpecified = True
                    Case "GradeTwoIndex"
                        m_gradeTwoIndex = XmlConvert.ToInt32(.Value)
                        m_gradeTwoIndexSpecified = True
                    Case "GradeThreeIndex"
                        m_gradeThreeIndex = XmlConvert.ToInt32(.Value)
                        m_gradeThreeIndexSpecified = True
                    ' Attribute names end in "Reference" while the fields and properties use
                    ' "IdRef"; keep the case labels in step with the XML, not the field names.
                    Case "GradeOneReference"
                        m_gradeOneIdRef = .Value
                        m_gradeOneIdRefSpecified = True
                    Case "GradeTwoReference"
                        m_gradeTwoIdRef = .Value
                        m_gradeTwoIdRefSpecified = True
                    Case "GradeThreeReference"
                        m_gradeThreeIdRef = .Value
                        m_gradeThreeIdRefSpecified = True
                    Case "Ordered"
                        m_isOrdered = XmlConvert.ToBoolean(.Value)
                        m_isOrderedSpecified = True
                    Case "Shown"
                        m_isShown = XmlConvert.ToBoolean(.Value)
                        m_isShownSpecified = True
                    Case "Selected"
                        m_isSelected = XmlConvert.ToBoolean(.Value)
                        m_isSelectedSpecified = True
                    Case "SourceReference"
                        m_sourceReference = .Value
                        m_sourceReferenceSpecified = True
                    Case "SourceType"
                        m_sourceType = .Value
                        m_sourceTypeSpecified = True
                    ' The XML attribute name differs from the field name; the parsed integer is
                    ' exposed as Position.
                    Case "XPosition"
                        m_position = XmlConvert.ToInt32(.Value)
                        m_positionSpecified = True
                End Select
            End While
        End With
    End Sub

#End Region

#End Region

End Class

''' <summary>
''' Style values for a chart item, filled from the attributes of a separate element by the same read
''' pattern that XmlChartItem uses. Unread values stay at type defaults, with their Specified flags
''' False.
''' </summary>
Friend Class XmlChartItemStyle

#Region "Fields"
    Private m_isBackground As Boolean
    Private m_dateTimeFormat As String
    Private m_dateTimeFormatIdRef As String
    Private m_dateTimeDescriptionVisible As Boolean
    Private m_subTextWidth As Double
    Private m_useSubTextWidth As Boolean


    ''' <summary>
    ''' Each flag becomes True only when its attribute was present and converted, so False marks a
    ''' value that the XML left unset.
    ''' </summary>
    Private m_isBackgroundSpecified As Boolean
    Private m_dateTimeFormatSpecified As Boolean
    Private m_dateTimeFormatIdRefSpecified As Boolean
    Private m_dateTimeDescriptionVisibleSpecified As Boolean
    Private m_subTextWidthSpecified As Boolean
    Private m_useSubTextWidthSpecified As Boolean

#End Region


#Region "Constructor"
    Public Sub New()
    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property IsBackground() As Boolean
        Get
            Return m_isBackground
        End Get
    End Property

    Public ReadOnly Property IsBackgroundSpecified() As Boolean
        Get
            Return m_isBackgroundSpecified
        End Get
    End Property

    Public ReadOnly Property DateTimeFormat() As String
        Get
            Return m_dateTimeFormat
        End Get
    End Property

    Public ReadOnly Property DateTimeFormatSpecified() As Boolean
        Get
            Return m_dateTimeFormatSpecified
        End Get
    End Property

    Public ReadOnly Property DateTimeFormatIdRef() As String
        Get
            Return m_dateTimeFormatIdRef
        End Get
    End Property

    Public ReadOnly Property DateTimeFormatIdRefSpecified() As Boolean
        Get
            Return m_dateTimeFormatIdRefSpecified
        End Get
    End Property

    Public ReadOnly Property DateTimeDescriptionVisible() As Boolean
        Get
            Return m_dateTimeDescriptionVisible
        End Get
    End Property

    Public ReadOnly Property DateTimeDescriptionVisibleSpecified() As Boolean
        Get
            Return m_dateTimeDescriptionVisibleSpecified
        End Get
    End Property

    Public ReadOnly Property SubTextWidth() As Double
        Get
            Return m_subTextWidth
        End Get
    End Property

    Public ReadOnly Property SubTextWidthSpecified() As Boolean
        Get
            Return m_subTextWidthSpecified
        End Get
    End Property

    Public ReadOnly Property UseSubTextWidth() As Boolean
        Get
            Return m_useSubTextWidth
        End Get
    End Property

    Public ReadOnly Property UseSubTextWidthSpecified() As Boolean
        Get
            Return m_useSubTextWidthSpecified
        End Get
    End Property
#End Region

#Region "Methods"

#Region "Read"
    ''' <summary>
    ''' Walks the attributes of the element the reader is on, in the same way as
    ''' XmlChartItem.ReadAttributeValues. It leaves the reader on the last attribute, and a failed
    ''' conversion stops the loop with earlier values kept.
    ''' </summary>
    Public Sub ReadAttributeValues(ByVal reader As XmlReader)
        Dim attributeName As String

        With reader
            While .MoveToNextAttribute
                attributeName = .Name
                .ReadAttributeValue()
                Select Case attributeName
                    Case "Background"
                        m_isBackground = XmlConvert.ToBoolean(.Value)
                        m_isBackgroundSpecified = True
                    Case "DateTimeFormat"
                        m_dateTimeFormat = .Value
                        m_dateTimeFormatSpecified = True
                    ' Only the reference text is stored; nothing here resolves it against another
                    ' element.
                    Case "DateTimeFormatReference"
                        m_dateTimeFormatIdRef = .Value
                        m_dateTimeFormatIdRefSpecified = True
                    Case "ShowDateTimeDescription"
                        m_dateTimeDescriptionVisible = XmlConvert.ToBoolean(.Value)
                        m_dateTimeDescriptionVisibleSpecified = True
                    Case "SubTextWidth"
                        m_subTextWidth = XmlConvert.ToDouble(.Value)
                        m_subTextWidthSpecified = True
                    Case "UseSubTextWidth"
                        ' Kept apart from SubTextWidth, so a width can be present yet switched off
                        ' by this flag.
                        m_useSubTextWidth = XmlConvert.ToBoolean(.Value)
                        m_useSubTextWidthSpecified = True
                End Select
            End While
        End With
    End Sub
#End Region

#End Region

End Class

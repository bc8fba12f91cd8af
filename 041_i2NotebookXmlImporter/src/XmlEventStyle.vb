' Holds an event's style attributes read from XML, and pairs each typed value with a flag saying
' whether the attribute appeared. ReadAttributeValues is the only method that writes state: it
' walks forward through the reader's attributes, converts each one it recognises and raises its
' flag. The read-only properties then expose the results. XmlChartConvert converts the enumerated
' settings, XmlConvert the numbers and booleans, and ColorTranslator the background colour.
' Callers must test a Specified flag before using its value, because an absent attribute leaves
' the type default.
Imports System
Imports System.Xml
Imports System.Drawing
Imports i2.Notebook.Windows.Forms
Imports i2.Notebook

Friend Class XmlEventStyle
       ''' <summary>
       ''' Kept as the raw integer from XML, unlike BackColor, which is converted to a Color; any
       ''' conversion is left to the consumer.
       ''' </summary>
       Private m_iconShadingColour As Integer
       Private m_backColor As Color
       Private m_filled As Boolean
       Private m_lineWidth As Integer
       ''' <summary>
       ''' Before reading, these enum fields hold the enum's zero value, which cannot be told from a
       ''' real setting without the flags.
       ''' </summary>
       Private m_autosizing As Interop.cyriRo.AutoSizeOption
       ''' <summary>
       ''' Width and Height are read independently, so either may be specified without the other.
       ''' </summary>
       Private m_width As Double
       Private m_height As Double
       Private m_alignment As Interop.cyriRo.TextAlignment
       Private m_iconEnlargement As Interop.cyriRo.IconEnlargement
       Private m_linkAreaVisible As Boolean
       Private m_typeIconVisible As Boolean
       Private m_typeNameVisible As Boolean
       ''' <summary>
       ''' These hold the Type, EntityTypeReference, Strength and StrengthReference attribute text
       ''' exactly as given, with no parsing or checking.
       ''' </summary>
       Private m_type As String
       Private m_typeIdRef As String
       Private m_strength As String
       Private m_strengthIdRef As String

       ''' <summary>
       ''' Each flag is only ever set to True inside ReadAttributeValues and never cleared, so
       ''' reusing an instance for a second element keeps the flags from the first.
       ''' </summary>
       Private m_backColorSpecified As Boolean
       Private m_filledSpecified As Boolean
       Private m_lineWidthSpecified As Boolean
       Private m_autosizingSpecified As Boolean
       Private m_widthSpecified As Boolean
       Private m_heightSpecified As Boolean
       Private m_alignmentSpecified As Boolean
       Private m_iconEnlargementSpecified As Boolean
       Private m_linkAreaVisibleSpecified As Boolean
       Private m_typeIconVisibleSpecified As Boolean
       Private m_typeNameVisibleSpecified As Boolean
       Private m_typeSpecified As Boolean
       Private m_typeIdRefSpecified As Boolean
       Private m_strengthSpecified As Boolean
       Private m_strengthIdRefSpecified As Boolean

       Private m_overrideIconShadingColour As Boolean
       Private m_iconShadingColourSpecified As Boolean

       Public ReadOnly Property IconShadingColour As Integer
           Get
               Return Me.m_iconShadingColour
           End Get
       End Property
       Public ReadOnly Property IconShadingColourSpecified As Boolean
           Get
               Return Me.m_iconShadingColourSpecified
           End Get
       End Property

       Public ReadOnly Property BackColor As Color
           Get
               Return Me.m_backColor
           End Get
       End Property
       Public ReadOnly Property BackColorSpecified As Boolean
           Get
               Return Me.m_backColorSpecified
           End Get
       End Property

       Public ReadOnly Property Filled As Boolean
           Get
               Return Me.m_filled
           End Get
       End Property
       Public ReadOnly Property FilledSpecified As Boolean
           Get
               Return Me.m_filledSpecified
           End Get
       End Property

       Public ReadOnly Property LineWidth As Integer
           Get
               Return Me.m_lineWidth
           End Get
       End Property
       Public ReadOnly Property LineWidthSpecified As Boolean
           Get
               Return Me.m_lineWidthSpecified
           End Get
       End Property

       Public ReadOnly Property Autosizing As Interop.cyriRo.AutoSizeOption
           Get
               Return Me.m_autosizing
           End Get
       End Property
       Public ReadOnly Property AutosizingSpecified As Boolean
           Get
               Return Me.m_autosizingSpecified
           End Get
       End Property

       Public ReadOnly Property Width As Double
           Get
               Return Me.m_width
           End Get
       End Property
       Public ReadOnly Property WidthSpecified As Boolean
           Get
               Return Me.m_widthSpecified
           End Get
       End Property

       Public ReadOnly Property Height As Double
           Get
               Return Me.m_height
           End Get
       End Property
       Public ReadOnly Property HeightSpecified As Boolean
           Get
               Return Me.m_heightSpecified
           End Get
       End Property

       Public ReadOnly Property Alignment As Interop.cyriRo.TextAlignment
           Get
               Return Me.m_alignment
           End Get
       End Property
       Public ReadOnly Property AlignmentSpecified As Boolean
           Get
               Return Me.m_alignmentSpecified
           End Get
       End Property

       Public ReadOnly Property IconEnlargement As Interop.cyriRo.IconEnlargement
           Get
               Return Me.m_iconEnlargement
           End Get
       End Property
       Public ReadOnly Property IconEnlargementSpecified As Boolean
           Get
               Return Me.m_iconEnlargementSpecified
           End Get
       End Property

       Public ReadOnly Property LinkAreaVisible As Boolean
           Get
               Return Me.m_linkAreaVisible
           End Get
       End Property
       Public ReadOnly Property LinkAreaVisibleSpecified As Boolean
           Get
               Return Me.m_linkAreaVisibleSpecified
           End Get
       End Property

       Public ReadOnly Property TypeIconVisible As Boolean
           Get
               Return Me.m_typeIconVisible
           End Get
       End Property
       Public ReadOnly Property TypeIconVisibleSpecified As Boolean
           Get
               Return Me.m_typeIconVisibleSpecified
           End Get
       End Property

       Public ReadOnly Property TypeNameVisible As Boolean
           Get
               Return Me.m_typeNameVisible
           End Get
       End Property
       Public ReadOnly Property TypeNameVisibleSpecified As Boolean
           Get
               Return Me.m_typeNameVisibleSpecified
           End Get
       End Property

       Public ReadOnly Property Type As String
           Get
               Return Me.m_type
           End Get
       End Property
       Public ReadOnly Property TypeSpecified As Boolean
           Get
               Return Me.m_typeSpecified
           End Get
       End Property

       Public ReadOnly Property TypeIdRef As String
           Get
               Return Me.m_typeIdRef
           End Get
       End Property
       Public ReadOnly Property TypeIdRefSpecified As Boolean
           Get
               Return Me.m_typeIdRefSpecified
           End Get
       End Property

       Public ReadOnly Property Strength As String
           Get
               Return Me.m_strength
           End Get
       End Property
       Public ReadOnly Property StrengthSpecified As Boolean
           Get
               Return Me.m_strengthSpecified
           End Get
       End Property

       Public ReadOnly Property StrengthIdRef As String
           Get
               Return Me.m_strengthIdRef
           End Get
       End Property
       Public ReadOnly Property StrengthIdRefSpecified As Boolean
           Get
               Return Me.m_strengthIdRefSpecified
           End Get
       End Property

       ''' <summary>
       ''' Starts from the reader's current position. Called on the element, it visits every
       ''' attribute and then leaves the reader within the last attribute rather than on the
       ''' element.
       ''' </summary>
       Public Sub ReadAttributeValues(reader As XmlReader)
           With reader
               While (.MoveToNextAttribute())
                   ' Captured before ReadAttributeValue moves the reader onto the attribute's text
                   ' node, whose Name is empty.
                   Dim name As String = .Name

                   .ReadAttributeValue()

                   ' Names follow the XML spellings, which differ from the properties in places:
                   ' AutoSizeOption feeds Autosizing, Enlargement feeds IconEnlargement and
                   ' BackColour feeds BackColor. Any other attribute is ignored.
                   Select Case name
                       Case "BackColour"
                           ' The integer is a Win32 colour in 0x00BBGGRR order, so 255 gives red,
                           ' 65280 green and 16711680 blue, each fully opaque.
                           Me.m_backColor = ColorTranslator.FromWin32(XmlConvert.ToInt32(.Value))
                           Me.m_backColorSpecified = True
                       Case "Filled"
                           ' XmlConvert accepts only true, false, 1 and 0, with surrounding
                           ' whitespace allowed. True or yes throws a FormatException, which ends
                           ' the loop with later attributes unread.
                           Me.m_filled = XmlConvert.ToBoolean(.Value)
                           Me.m_filledSpecified = True
                       Case "LineWidth"
                           ' Non-integer or out-of-range text throws from XmlConvert.
                           Me.m_lineWidth = XmlConvert.ToInt32(.Value)
                           Me.m_lineWidthSpecified = True
                       Case "AutoSizeOption"
                           ' The text-to-enum mapping lives in XmlChartConvert; how it treats
                           ' unknown text decides whether an odd value throws here.
                           Me.m_autosizing = XmlChartConvert.ToAutoSizeOption(.Value)
                           Me.m_autosizingSpecified = True
                       Case "Width"
                           ' Parsed with invariant culture, so 40.5 works in any locale and 40,5
                           ' throws; INF, -INF and NaN are also accepted.
                           Me.m_width = XmlConvert.ToDouble(.Value)
                           Me.m_widthSpecified = True
                       Case "Height"
                           Me.m_height = XmlConvert.ToDouble(.Value)
                           Me.m_heightSpecified = True
                       Case "Alignment"
                           Me.m_alignment = XmlChartConvert.ToTextAlignment(.Value)
                           Me.m_alignmentSpecified = True
                       Case "Enlargement"
                           Me.m_iconEnlargement = XmlChartConvert.ToIconEnlargement(.Value)
                           Me.m_iconEnlargementSpecified = True
                       Case "LinkAreaVisible"
                           ' The three visibility flags use the same boolean rules as Filled.
                           Me.m_linkAreaVisible = XmlConvert.ToBoolean(.Value)
                           Me.m_linkAreaVisibleSpecified = True
                       Case "TypeIconVisible"
                           Me.m_typeIconVisible = XmlConvert.ToBoolean(.Value)
                           Me.m_typeIconVisibleSpecified = True
                       Case "TypeNameVisible"
                           Me.m_typeNameVisible = XmlConvert.ToBoolean(.Value)
                           Me.m_typeNameVisibleSpecified = True
                       Case "Type"
                           Me.m_type = .Value
                           Me.m_typeSpecified = True
                       Case "EntityTypeReference"
                           Me.m_typeIdRef = .Value
                           Me.m_typeIdRefSpecified = True
                       Case "Strength"
                           Me.m_strength = .Value
                           Me.m_strengthSpecified = True
                       Case "StrengthReference"
                           Me.m_strengthIdRef = .Value
                           Me.m_strengthIdRefSpecified = True
                       Case "IconShadingColour"
                           ' Parsed as a plain decimal Int32, so hexadecimal text such as 0xFF
                           ' throws.
                           Me.m_iconShadingColour = XmlConvert.ToInt32(.Value)
                           Me.m_iconShadingColourSpecified = True

                   End Select
               End While
           End With
       End Sub
End Class

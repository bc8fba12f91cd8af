' Holds the size, text position and style of one box read from XML for an XmlEntity. Both classes
' fill their fields by walking the current element's attributes with an XmlReader, parsing the
' names they know and setting a matching Specified flag. This lets callers tell an explicit 0,
' False or empty value from an absent attribute. XmlBox creates an empty style in its constructor,
' but its own reader ignores style attribute names, so the style's fields are only filled when
' Style.ReadAttributeValues is called separately.
Option Explicit On

Imports System.Drawing

Friend Class XmlBox

  ''' <summary>
  ''' The style starts with every Specified flag False, so a box with no style attributes reports
  ''' nothing as set.
  ''' </summary>
  Public Sub New(ByVal entity As XmlEntity)
    m_entity = entity
    m_style = New XmlBoxStyle()
  End Sub

  Public ReadOnly Property Entity() As XmlEntity
    Get
      Return m_entity
    End Get
  End Property

  Public ReadOnly Property Width() As Integer
    Get
      Return m_width
    End Get
  End Property

  Public ReadOnly Property WidthSpecified() As Boolean
    Get
      Return m_widthSpecified
    End Get
  End Property

  Public ReadOnly Property Height() As Integer
    Get
      Return m_height
    End Get
  End Property

  Public ReadOnly Property HeightSpecified() As Boolean
    Get
      Return m_heightSpecified
    End Get
  End Property

  Public ReadOnly Property Depth() As Integer
    Get
      Return m_depth
    End Get
  End Property

  Public ReadOnly Property DepthSpecified() As Boolean
    Get
      Return m_depthSpecified
    End Get
  End Property

  Public ReadOnly Property TextX() As Integer
    Get
      Return m_textX
    End Get
  End Property

  Public ReadOnly Property TextXSpecified() As Boolean
    Get
      Return m_textXSpecified
    End Get
  End Property

  Public ReadOnly Property TextY() As Integer
    Get
      Return m_textY
    End Get
  End Property

  Public ReadOnly Property TextYSpecified() As Boolean
    Get
      Return m_textYSpecified
    End Get
  End Property


  Public ReadOnly Property Style() As XmlBoxStyle
    Get
      Return m_style
    End Get
  End Property

  ''' <summary>
  ''' The reader must be on the element (or one of its attributes). When MoveToNextAttribute returns
  ''' False the position does not change, so the reader is left on the last attribute, or on the
  ''' element if there were none.
  ''' </summary>
  Public Sub ReadAttributeValues(ByVal reader As System.Xml.XmlReader)
    With reader
      Do While .MoveToNextAttribute()
        Dim name As String = .Name
        ' Moves onto the attribute's text node, whose Value is the attribute text read in each
        ' Case below.
        .ReadAttributeValue()
        Select Case (name)
          '--attributes--
          Case "Width"
            ' XmlConvert parses the invariant XML form: "120" gives 120, while "12.5" or "" throws
            ' FormatException, which leaves the method with the attributes before it already
            ' stored.
            m_width = System.Xml.XmlConvert.ToInt32(.Value)
            m_widthSpecified = True
          Case "Height"
            m_height = System.Xml.XmlConvert.ToInt32(.Value)
            m_heightSpecified = True
          Case "Depth"
            m_depth = System.Xml.XmlConvert.ToInt32(.Value)
            m_depthSpecified = True
          Case "TextX"
            m_textX = System.Xml.XmlConvert.ToInt32(.Value)
            m_textXSpecified = True
          Case "TextY"
            m_textY = System.Xml.XmlConvert.ToInt32(.Value)
            m_textYSpecified = True
          ' Unknown names, including style attributes on the same element, are skipped without
          ' error.
          Case Else
        End Select
      Loop
    End With
  End Sub

  Private m_entity As XmlEntity
  Private m_width As Integer
  Private m_height As Integer
  Private m_depth As Integer
  Private m_textX As Integer
  Private m_textY As Integer
  Private m_style As XmlBoxStyle

  Private m_widthSpecified As Boolean
  Private m_heightSpecified As Boolean
  Private m_depthSpecified As Boolean
  Private m_textXSpecified As Boolean
  Private m_textYSpecified As Boolean
End Class

''' <summary>
''' Holds the fill, colour, line and type or strength references for a box, with the same pattern of
''' values and Specified flags.
''' </summary>
Friend Class XmlBoxStyle
  Public ReadOnly Property BackColor() As Color
    Get
      Return m_backColor
    End Get
  End Property

  Public ReadOnly Property BackColorSpecified() As Boolean
    Get
      Return m_backColorSpecified
    End Get
  End Property

  Public ReadOnly Property Filled() As Boolean
    Get
      Return m_filled
    End Get
  End Property

  Public ReadOnly Property FilledSpecified() As Boolean
    Get
      Return m_filledSpecified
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


  Public Sub ReadAttributeValues(ByVal reader As System.Xml.XmlReader)
    With reader
      Do While .MoveToNextAttribute()
        Dim name As String = .Name
        .ReadAttributeValue()
        Select Case (name)
          '--attributes--
          Case "BackColour"
            ' The integer is taken as a Win32 COLORREF in 0x00BBGGRR order, so 255 gives red and
            ' 16711680 gives blue.
            m_backColor = ColorTranslator.FromWin32(System.Xml.XmlConvert.ToInt32(.Value))
            m_backColorSpecified = True
          Case "Filled"
            ' Accepts only "true", "false", "1" or "0"; "True" or "yes" throws FormatException.
            m_filled = System.Xml.XmlConvert.ToBoolean(.Value)
            m_filledSpecified = True
          Case "LineWidth"
            m_lineWidth = System.Xml.XmlConvert.ToInt32(.Value)
            m_lineWidthSpecified = True
          Case "Type"
            ' Strings are stored raw: an empty attribute gives "" with its Specified flag True.
            m_type = .Value
            m_typeSpecified = True
          ' The XML attribute name differs from the property name (TypeIdRef), so renaming the
          ' property does not change which attribute is read.
          Case "EntityTypeReference"
            m_typeIdRef = .Value
            m_typeIdRefSpecified = True
          Case "Strength"
            m_strength = .Value
            m_strengthSpecified = True
          Case "StrengthReference"
            m_strengthIdRef = .Value
            m_strengthIdRefSpecified = True
          Case Else
        End Select
      Loop
    End With
  End Sub

  Private m_backColor As Color
  Private m_filled As Boolean
  Private m_lineWidth As Integer
  Private m_type As String
  Private m_typeIdRef As String
  Private m_strength As String
  Private m_strengthIdRef As String

  Private m_backColorSpecified As Boolean
  Private m_filledSpecified As Boolean
  Private m_lineWidthSpecified As Boolean
  Private m_typeSpecified As Boolean
  Private m_typeIdRefSpecified As Boolean
  Private m_strengthSpecified As Boolean
  Private m_strengthIdRefSpecified As Boolean
End Class

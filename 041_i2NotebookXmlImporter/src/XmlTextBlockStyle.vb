Imports System.Drawing
Imports System.Xml

''' <summary>
''' Provides access to the properites explicitly defined in the element begin tag in
''' the XML chart file.
''' </summary>
Friend Class XmlTextBlockStyle

	''' <summary>
	''' A new instance has every Specified flag False and each value at its type's default. Nothing
	''' counts as set until ReadAttributeValues meets the matching attribute.
	''' </summary>
	Public Sub New()
	End Sub

	''' <summary>
	''' Alignment is meaningful only while AlignmentSpecified is True. Otherwise it holds the enum's
	''' zero value, which did not come from the file.
	''' </summary>
	Public ReadOnly Property Alignment() As Interop.cyriRo.TextAlignment
		Get
			Return m_alignment
		End Get
	End Property

	Public ReadOnly Property AlignmentSpecified() As Boolean
		Get
			Return m_alignmentSpecified
		End Get
	End Property

	Public ReadOnly Property Autosizing() As Interop.cyriRo.AutoSizeOption
		Get
			Return m_autosizing
		End Get
	End Property

	Public ReadOnly Property AutosizingSpecified() As Boolean
		Get
			Return m_autosizingSpecified
		End Get
	End Property

	''' <summary>
	''' While BackColorSpecified is False this returns Color.Empty.
	''' </summary>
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

	Public ReadOnly Property Width() As Double
		Get
			Return m_width
		End Get
	End Property

	Public ReadOnly Property WidthSpecified() As Boolean
		Get
			Return m_widthSpecified
		End Get
	End Property

	Public ReadOnly Property Height() As Double
		Get
			Return m_height
		End Get
	End Property

	Public ReadOnly Property HeightSpecified() As Boolean
		Get
			Return m_heightSpecified
		End Get
	End Property

	''' <summary>
	''' Type, TypeIdRef, Strength and StrengthIdRef stay Nothing until their attribute is read, and
	''' then hold the attribute text unchanged.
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
	''' Unrecognised attributes are skipped. Width and Height are Double here, while embedded
	''' items hold them as Integer.
	''' </summary>
	Public Sub ReadAttributeValues(ByVal reader As XmlReader)
		' The reader should be on the element's start tag, and attributes are taken in document
		' order. Values and flags are only ever set, never cleared, so a second call adds to or
		' overwrites what the first call stored. After the loop the reader stays on the last
		' attribute's value, so a caller must move back to the element before reading further. A
		' malformed number or boolean makes XmlConvert throw, and attributes read before it remain
		' stored.
		With reader
			While .MoveToNextAttribute()
				' Must be read before ReadAttributeValue moves onto the value's text node,
				' whose name is empty.
				Dim attributeName As String = .Name
				.ReadAttributeValue()
				Select Case attributeName
					Case "Alignment"
						m_alignment = XmlChartConvert.ToTextAlignment(.Value)
						m_alignmentSpecified = True
					Case "AutoSizeOption"
						m_autosizing = XmlChartConvert.ToAutoSizeOption(.Value)
						m_autosizingSpecified = True
					Case "BackColour"
						' The value is a Win32 COLORREF in 0x00BBGGRR order, so 255 gives red
						' and 16711680 (0xFF0000) gives blue. The resulting colour is always
						' opaque.
						m_backColor = ColorTranslator.FromWin32(XmlConvert.ToInt32(.Value))
						m_backColorSpecified = True
					' XmlConvert.ToBoolean accepts only "true", "false", "1" or "0", ignoring
					' surrounding whitespace. A value such as "True" or "yes" throws.
					Case "Filled"
						m_filled = XmlConvert.ToBoolean(.Value)
						m_filledSpecified = True
					' LineWidth must be a whole number. For example, "2" gives 2, while "1.5"
					' throws.
					Case "LineWidth"
						m_lineWidth = XmlConvert.ToInt32(.Value)
						m_lineWidthSpecified = True
					' The value is parsed in the invariant format, so "12.5" gives 12.5 and "12,5"
					' throws.
					Case "Width"
						m_width = XmlConvert.ToDouble(.Value)
						m_widthSpecified = True
					Case "Height"
						m_height = XmlConvert.ToDouble(.Value)
						m_heightSpecified = True
					Case "Type"
						' Type, EntityTypeReference, Strength and StrengthReference are copied as
						' raw text with no conversion or check.
						m_type = .Value
						m_typeSpecified = True
					' EntityTypeReference fills TypeIdRef. It is kept apart from Type, and
					' both may be set together.
					Case "EntityTypeReference"
						m_typeIdRef = .Value
						m_typeIdRefSpecified = True
					Case "Strength"
						m_strength = .Value
						m_strengthSpecified = True
					Case "StrengthReference"
						m_strengthIdRef = .Value
						m_strengthIdRefSpecified = True
				End Select
			End While
		End With
	End Sub

	''' <summary>
	''' Each value field here pairs with a Specified flag below, and the flag alone tells whether
	''' the value came from the file.
	''' </summary>
	Private m_backColor As Color
	Private m_filled As Boolean
	Private m_lineWidth As Integer
	Private m_autosizing As Interop.cyriRo.AutoSizeOption
	Private m_width As Double
	Private m_height As Double
	Private m_alignment As Interop.cyriRo.TextAlignment
	Private m_type As String
	Private m_typeIdRef As String
	Private m_strength As String
	Private m_strengthIdRef As String

	Private m_backColorSpecified As Boolean
	Private m_filledSpecified As Boolean
	Private m_lineWidthSpecified As Boolean
	Private m_autosizingSpecified As Boolean
	Private m_widthSpecified As Boolean
	Private m_heightSpecified As Boolean
	Private m_alignmentSpecified As Boolean
	Private m_typeSpecified As Boolean
	Private m_typeIdRefSpecified As Boolean
	Private m_strengthSpecified As Boolean
	Private m_strengthIdRefSpecified As Boolean

End Class

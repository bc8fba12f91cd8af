' Collects the style attributes of a link's begin tag: arrow style, fan-out, line width,
' multiple-link style, and type and strength given either by name or by reference.
' ReadAttributeValues stores each recognised attribute and raises its matching Specified flag,
' leaving the other fields at their defaults so the caller can apply only what the file states.
' XmlLink creates one instance per link and exposes it through its Style property.
Imports System.Xml

''' <summary>
''' Provides access to the properites explicitly defined in the element begin tag in
''' the XML chart file.
''' </summary>
Friend Class XmlLinkStyle

	Public Sub New()
	End Sub

	Public ReadOnly Property ArrowStyle() As Interop.cyriRo.ArrowStyle
		Get
			Return m_arrowStyle
		End Get
	End Property

	Public ReadOnly Property ArrowStyleSpecified() As Boolean
		Get
			Return m_arrowStyleSpecified
		End Get
	End Property

	Public ReadOnly Property FanOut() As Integer
		Get
			Return m_fanOut
		End Get
	End Property

	Public ReadOnly Property FanOutSpecified() As Boolean
		Get
			Return m_fanOutSpecified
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

	Public ReadOnly Property MultipleLinkStyle() As Interop.cyriRo.MultipleLinkStyle
		Get
			Return m_multipleLinkStyle
		End Get
	End Property

	Public ReadOnly Property MultipleLinkStyleSpecified() As Boolean
		Get
			Return m_multipleLinkStyleSpecified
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

	''' <summary>
	''' Attribute names not matched below fall through the Select Case with no effect, and reading
	''' ends when MoveToNextAttribute returns False.
	''' </summary>
	Public Sub ReadAttributeValues(ByVal reader As XmlReader)
		With reader
			While .MoveToNextAttribute()
				Dim attributeName As String = .Name
				.ReadAttributeValue()
				Select Case attributeName
					Case "ArrowStyle"
						' The mapping from text to enumeration is left to XmlChartConvert. The
						' Specified flag is set only after that call returns, so a conversion that
						' throws leaves ArrowStyleSpecified False.
						m_arrowStyle = XmlChartConvert.ToArrowStyle(.Value)
						m_arrowStyleSpecified = True
					Case "FanOut"
						' FanOut and LineWidth use XmlConvert's invariant integer format, so "2"
						' gives 2, while non-numeric text throws FormatException.
						m_fanOut = XmlConvert.ToInt32(.Value)
						m_fanOutSpecified = True
					Case "LineWidth"
						m_lineWidth = XmlConvert.ToInt32(.Value)
						m_lineWidthSpecified = True
					Case "MlStyle"
						m_multipleLinkStyle = XmlChartConvert.ToMultipleLinkStyle(.Value)
						m_multipleLinkStyleSpecified = True
					' Type and LinkTypeReference are stored as separate pairs. Both can be present
					' at once and neither clears the other, and the same holds for Strength and
					' StrengthReference.
					Case "Type"
						m_type = .Value
						m_typeSpecified = True
					Case "LinkTypeReference"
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
	''' Each field holds its default (0, Nothing or the enumeration's zero value) until its
	''' attribute is read, so check the paired Specified flag before using it.
	''' </summary>
	Private m_arrowStyle As Interop.cyriRo.ArrowStyle
	Private m_fanOut As Integer
	Private m_lineWidth As Integer
	Private m_multipleLinkStyle As Interop.cyriRo.MultipleLinkStyle
	Private m_type As String
	Private m_typeIdRef As String
	Private m_strength As String
	Private m_strengthIdRef As String

	Private m_arrowStyleSpecified As Boolean
	Private m_fanOutSpecified As Boolean
	Private m_lineWidthSpecified As Boolean
	Private m_multipleLinkStyleSpecified As Boolean
	Private m_typeSpecified As Boolean
	Private m_typeIdRefSpecified As Boolean
	Private m_strengthSpecified As Boolean
	Private m_strengthIdRefSpecified As Boolean

End Class

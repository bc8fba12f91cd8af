' Holds the attributes read from a link's begin tag: end identifiers given directly or by
' reference, label placement numbers, an offset, a connection reference and a semantic type GUID.
' Each value has a companion flag that ReadAttributeValues sets only when the attribute appears,
' so callers can tell an absent attribute from one whose value equals the field default, such as 0
' or Nothing. Style attributes go into a separate XmlLinkStyle, which is created in the
' constructor and filled by its own ReadAttributeValues call; this class reads none of them.
Imports System.Xml

''' <summary>
''' Provides access to the properites explicitly defined in the element begin tag in
''' the XML chart file.
''' </summary>
Friend Class XmlLink

	Public Sub New(ByVal item As XmlChartItem)
		m_item = item
		' The style object exists from construction, so Style does not return Nothing even if no
		' style attributes are ever read.
		m_style = New XmlLinkStyle
	End Sub

	Public ReadOnly Property ChartItem() As XmlChartItem
		Get
			Return m_item
		End Get
	End Property

	Public ReadOnly Property End1Id() As String
		Get
			Return m_end1Id
		End Get
	End Property

	Public ReadOnly Property End1IdSpecified() As Boolean
		Get
			Return m_end1IdSpecified
		End Get
	End Property

	Public ReadOnly Property End2Id() As String
		Get
			Return m_end2Id
		End Get
	End Property

	Public ReadOnly Property End2IdSpecified() As Boolean
		Get
			Return m_end2IdSpecified
		End Get
	End Property

	Public ReadOnly Property End1IdRef() As String
		Get
			Return m_end1IdRef
		End Get
	End Property

	Public ReadOnly Property End1IdRefSpecified() As Boolean
		Get
			Return m_end1IdRefSpecified
		End Get
	End Property

	Public ReadOnly Property End2IdRef() As String
		Get
			Return m_end2IdRef
		End Get
	End Property

	Public ReadOnly Property End2IdRefSpecified() As Boolean
		Get
			Return m_end2IdRefSpecified
		End Get
	End Property

	Public ReadOnly Property LabelPosition() As Integer
		Get
			Return m_labelPosition
		End Get
	End Property

	Public ReadOnly Property LabelPositionSpecified() As Boolean
		Get
			Return m_labelPositionSpecified
		End Get
	End Property

	Public ReadOnly Property LabelSegment() As Integer
		Get
			Return m_labelSegment
		End Get
	End Property

	Public ReadOnly Property LabelSegmentSpecified() As Boolean
		Get
			Return m_labelSegmentSpecified
		End Get
	End Property

	Public ReadOnly Property Offset() As Integer
		Get
			Return m_offset
		End Get
	End Property

	Public ReadOnly Property OffsetSpecified() As Boolean
		Get
			Return m_offsetSpecified
		End Get
	End Property

	Public ReadOnly Property ConnectionIdRef() As String
		Get
			Return m_connectionIdRef
		End Get
	End Property

	Public ReadOnly Property ConnectionIdRefSpecified() As Boolean
		Get
			Return m_connectionIdRefSpecified
		End Get
	End Property

	Public ReadOnly Property Style() As XmlLinkStyle
		Get
			Return m_style
		End Get
	End Property

	Public ReadOnly Property SemanticTypeGUID() As String
		Get
			Return m_semanticTypeGUID
		End Get
	End Property

	Public ReadOnly Property SemanticTypeGUIDSpecified() As Boolean
		Get
			Return m_semanticTypeGUIDSpecified
		End Get
	End Property

	''' <summary>
	''' Walks the current element's attributes in document order, and any name not listed below is
	''' ignored without error. It must be called while the reader is on the element's begin tag,
	''' because on a node without attributes MoveToNextAttribute returns False at once.
	''' </summary>
	Public Sub ReadAttributeValues(ByVal reader As System.Xml.XmlReader)
		With reader
			While .MoveToNextAttribute()
				Dim attributeName As String = .Name
				' Steps into the attribute's value node, and .Value below is read from there. The
				' loop never calls MoveToElement, so afterwards the reader is left inside the last
				' attribute rather than on the element.
				.ReadAttributeValue()
				Select Case attributeName
					Case "End1Id"
						m_end1Id = .Value
						m_end1IdSpecified = True
					Case "End2Id"
						m_end2Id = .Value
						m_end2IdSpecified = True
					Case "End1Reference"
						m_end1IdRef = .Value
						m_end1IdRefSpecified = True
					Case "End2Reference"
						m_end2IdRef = .Value
						m_end2IdRefSpecified = True
					Case "LabelPos"
						' XmlConvert.ToInt32 parses invariant-culture integers and allows
						' surrounding whitespace, so LabelPos=" 3 " gives 3. Text such as "3.5",
						' or a value outside Int32 range, throws; fields read earlier in this loop
						' stay set.
						m_labelPosition = XmlConvert.ToInt32(.Value)
						m_labelPositionSpecified = True
					Case "LabelSegment"
						m_labelSegment = XmlConvert.ToInt32(.Value)
						m_labelSegmentSpecified = True
					Case "Offset"
						m_offset = XmlConvert.ToInt32(.Value)
						m_offsetSpecified = True
					Case "ConnectionReference"
						m_connectionIdRef = .Value
						m_connectionIdRefSpecified = True
					Case "SemanticTypeGuid"
						m_semanticTypeGUID = .Value
						m_semanticTypeGUIDSpecified = True
				End Select
			End While
		End With
	End Sub

	Private m_item As XmlChartItem
	Private m_end1Id As String
	Private m_end2Id As String
	Private m_end1IdRef As String
	Private m_end2IdRef As String
	Private m_labelPosition As Integer
	Private m_labelSegment As Integer
	Private m_offset As Integer
	Private m_connectionIdRef As String
	Private m_style As XmlLinkStyle
	Private m_semanticTypeGUID As String
	Private m_end1IdSpecified As Boolean
	Private m_end2IdSpecified As Boolean
	Private m_end1IdRefSpecified As Boolean
	Private m_end2IdRefSpecified As Boolean
	Private m_labelPositionSpecified As Boolean
	Private m_labelSegmentSpecified As Boolean
	Private m_offsetSpecified As Boolean
	Private m_connectionIdRefSpecified As Boolean
	Private m_semanticTypeGUIDSpecified As Boolean

End Class

' Gathers the style attributes of an embedded object's begin tag: line width, whether it is shown
' as an icon, frame visibility, and type and strength given by name or by reference.
' ReadAttributeValues sets each value together with its Specified flag, so callers apply only the
' attributes present in the file. XmlOleItem creates one instance and hands it out through its
' Style property.
Imports System.Xml

''' <summary>
''' Provides access to the properites explicitly defined in the element begin tag in
''' the XML chart file.
''' </summary>
Friend Class XmlOleItemStyle

	Public Sub New()
	End Sub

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

	Public ReadOnly Property IsIconic() As Boolean
		Get
			Return m_isIconic
		End Get
	End Property

	Public ReadOnly Property IsIconicSpecified() As Boolean
		Get
			Return m_isIconicSpecified
		End Get
	End Property

	Public ReadOnly Property FrameVisible() As Boolean
		Get
			Return m_frameVisible
		End Get
	End Property

	Public ReadOnly Property FrameVisibleSpecified() As Boolean
		Get
			Return m_frameVisibleSpecified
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
	''' Attribute names outside the list below are passed over. The file's attribute names differ
	''' from the property names: ShowAsIcon fills IsIconic, ShowFrame fills FrameVisible, and
	''' EntityTypeReference fills TypeIdRef.
	''' </summary>
	Public Sub ReadAttributeValues(ByVal reader As XmlReader)
		With reader
			While .MoveToNextAttribute()
				Dim attributeName As String = .Name
				.ReadAttributeValue()
				Select Case attributeName
					Case "LineWidth"
						m_lineWidth = XmlConvert.ToInt32(.Value)
						m_lineWidthSpecified = True
					Case "ShowAsIcon"
						' Boolean attributes go through XmlConvert.ToBoolean, so ShowAsIcon="1"
						' gives True and "0" gives False. Any other text throws before the
						' Specified flag is set.
						m_isIconic = XmlConvert.ToBoolean(.Value)
						m_isIconicSpecified = True
					Case "ShowFrame"
						m_frameVisible = XmlConvert.ToBoolean(.Value)
						m_frameVisibleSpecified = True
					Case "Type"
						' Type and EntityTypeReference are independent, so reading one leaves the
						' other pair unchanged, and the same holds for Strength and
						' StrengthReference.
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
				End Select
			End While
		End With
	End Sub

	''' <summary>
	''' Each value field keeps its default until its attribute is read, so IsIconic being False does
	''' not by itself mean ShowAsIcon was false in the file.
	''' </summary>
	Private m_lineWidth As Integer
	Private m_isIconic As Boolean
	Private m_frameVisible As Boolean
	Private m_type As String
	Private m_typeIdRef As String
	Private m_strength As String
	Private m_strengthIdRef As String

	Private m_lineWidthSpecified As Boolean
	Private m_isIconicSpecified As Boolean
	Private m_frameVisibleSpecified As Boolean
	Private m_typeSpecified As Boolean
	Private m_typeIdRefSpecified As Boolean
	Private m_strengthSpecified As Boolean
	Private m_strengthIdRefSpecified As Boolean

End Class

' Reads the text-position attributes TextX and TextY from a theme's begin tag, keeping for each a
' flag that records whether the file gave it. The XmlEntity passed to the constructor is kept, and
' the XmlThemeStyle is created empty and filled separately.
Imports System.Xml

''' <summary>
''' Provides access to the properites explicitly defined in the element begin tag in
''' the XML chart file.
''' </summary>
Friend Class XmlTheme

	Public Sub New(ByVal entity As XmlEntity)
		m_entity = entity
		m_style = New XmlThemeStyle
	End Sub

	Public ReadOnly Property Entity() As XmlEntity
		Get
			Return m_entity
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

	Public ReadOnly Property Style() As XmlThemeStyle
		Get
			Return m_style
		End Get
	End Property

	''' <summary>
	''' Other attribute names are ignored. A TextX of "-10" parses to -10, while text that is not an
	''' integer throws from XmlConvert.ToInt32 and leaves TextXSpecified False.
	''' </summary>
	Public Sub ReadAttributeValues(ByVal reader As XmlReader)
		With reader
			While .MoveToNextAttribute()
				Dim attributeName As String = .Name
				.ReadAttributeValue()
				Select Case attributeName
					Case "TextX"
						m_textX = XmlConvert.ToInt32(.Value)
						m_textXSpecified = True
					Case "TextY"
						m_textY = XmlConvert.ToInt32(.Value)
						m_textYSpecified = True
				End Select
			End While
		End With
	End Sub

	Private m_entity As XmlEntity
	Private m_textX As Integer
	Private m_textY As Integer
	Private m_style As XmlThemeStyle
	Private m_textXSpecified As Boolean
	Private m_textYSpecified As Boolean

End Class

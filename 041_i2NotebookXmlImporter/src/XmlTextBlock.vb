''' <summary>
''' Provides access to the properites explicitly defined in the element begin tag in
''' the XML chart file.
''' </summary>
Friend Class XmlTextBlock

	''' <summary>
	''' Has no attribute reader of its own; all its values come through Style, which is created
	''' here and never Nothing.
	''' </summary>
	Public Sub New(ByVal entity As XmlEntity)
		m_entity = entity
		m_style = New XmlTextBlockStyle
	End Sub

	Public ReadOnly Property Entity() As XmlEntity
		Get
			Return m_entity
		End Get
	End Property

	Public ReadOnly Property Style() As XmlTextBlockStyle
		Get
			Return m_style
		End Get
	End Property

	Private m_entity As XmlEntity
	Private m_style As XmlTextBlockStyle

End Class

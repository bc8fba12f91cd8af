''' <summary>
''' Pairs an XmlEntity with an XmlEventStyle that the constructor creates empty, so Style is never
''' Nothing and starts with every Specified flag False.
''' </summary>
Friend Class XmlEvent
	Private m_entity As XmlEntity
	Private m_style As XmlEventStyle
	
	Public Sub New(entity As XmlEntity)
		
		Me.m_entity = entity
		
		Me.m_style = New XmlEventStyle()
		
	End Sub
	
	Public ReadOnly Property Entity As XmlEntity
		Get
			Return Me.m_entity
		End Get
	End Property
	
	Public ReadOnly Property Style As XmlEventStyle
		Get
			Return Me.m_style
		End Get
	End Property
End Class

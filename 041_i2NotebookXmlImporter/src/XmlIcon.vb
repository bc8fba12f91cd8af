''' <summary>
''' Groups what is read for an icon: the XmlEntity passed in, the position of its text, and an
''' XmlIconStyle the constructor creates empty. ReadAttributeValues here picks up only TextX and
''' TextY, each with a presence flag, and ignores everything else. Style attributes therefore reach
''' Style only through its own ReadAttributeValues. Both readers advance from the reader's current
''' attribute. If both read the same element, the reader must go back to the element between the
''' calls, or the second call sees no attributes. Bad integer text throws from XmlConvert.
''' </summary>
Friend Class XmlIcon
       Private m_entity As XmlEntity
       
       Private m_textX As Integer
       Private m_textY As Integer
       
       Private m_style As XmlIconStyle
       
       Private m_textXSpecified As Boolean
       Private m_textYSpecified As Boolean
       
       Public Sub New(entity As XmlEntity)
           
           Me.m_entity = entity
           
           Me.m_style = New XmlIconStyle()
           
       End Sub
       
       Public ReadOnly Property Entity As XmlEntity
           Get
               Return Me.m_entity
           End Get
       End Property
       
       Public ReadOnly Property TextX As Integer
           Get
               Return Me.m_textX
           End Get
       End Property
       
       Public ReadOnly Property TextXSpecified As Boolean
           Get
               Return Me.m_textXSpecified
           End Get
       End Property
       
       Public ReadOnly Property TextY As Integer
           Get
               Return Me.m_textY
           End Get
       End Property
       
       Public ReadOnly Property TextYSpecified As Boolean
           Get
               Return Me.m_textYSpecified
           End Get
       End Property
       
       Public ReadOnly Property Style As XmlIconStyle
           Get
               Return Me.m_style
           End Get
       End Property

	Public Sub ReadAttributeValues(reader As System.Xml.XmlReader)
		With reader
			While (.MoveToNextAttribute())
				Dim name As String = .Name
				
				.ReadAttributeValue()
				
				Select Case name
					Case "TextX"
						Me.m_textX = System.Xml.XmlConvert.ToInt32(.Value)
						Me.m_textXSpecified = True
					Case "TextY"
						Me.m_textY = System.Xml.XmlConvert.ToInt32(.Value)
						Me.m_textYSpecified = True
				End Select
			End While
		End With
	End Sub
End Class

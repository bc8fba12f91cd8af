' Represents a reference to a chart item.
Friend Class XmlEnd

	''' <summary>
	''' The chart item this end refers to, fixed at construction; no member changes it.
	''' </summary>
	Private m_item As XmlChartItem

       ''' <summary>
       ''' Coordinates default to 0, so each one is meaningful only when its Specified flag is True.
       ''' </summary>
       Private m_x, m_y, m_z As Integer
	Private m_xSpecified, m_ySpecified As Boolean
	Private m_zSpecified As Boolean
	
	Public Sub New(item As XmlChartItem)
		
		m_item = item
		
	End Sub
	
	Public ReadOnly Property ChartItem As XmlChartItem
		Get
			Return m_item
		End Get
	End Property
	
	Public ReadOnly Property X As Integer
		Get
			Return m_x
		End Get
	End Property
	Public ReadOnly Property XSpecified As Boolean
		Get
			Return m_xSpecified
		End Get
	End Property

       Public ReadOnly Property Y As Integer
		Get
			Return m_y
		End Get
	End Property
	Public ReadOnly Property YSpecified As Boolean
		Get
			Return m_ySpecified
		End Get
	End Property

       Public ReadOnly Property Z As Integer
		Get
			Return m_z
		End Get
	End Property
	Public ReadOnly Property ZSpecified As Boolean
		Get
			Return m_zSpecified
		End Get
	End Property

	''' <summary>
	''' Fills the coordinates from the reader's current position onward. Text like X="abc", or a
	''' value outside Int32 range, throws from XmlConvert, and coordinates read before it stay set.
	''' </summary>
	Public Sub ReadAttributeValues(reader As System.Xml.XmlReader)

		With reader
			While .MoveToNextAttribute()
				Dim name As String = .Name
				
				.ReadAttributeValue()
				
				Select Case name
					Case "X"
                           m_x = System.Xml.XmlConvert.ToInt32(.Value)
						m_xSpecified = True
					Case "Y"
                           m_y = System.Xml.XmlConvert.ToInt32(.Value)
						m_ySpecified = True
					Case "Z"
						m_z = System.Xml.XmlConvert.ToInt32(.Value)
						m_zSpecified = True
				End Select
			End While
		End With
		
	End Sub
End Class

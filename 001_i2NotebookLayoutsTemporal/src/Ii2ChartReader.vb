''' <summary>
''' Implements _Ii2ChartReader with members that have empty bodies: each setter discards its value,
''' each getter returns Nothing, and ReadChart returns at once. The class meets the interface
''' without reading a chart or holding any state.
''' </summary>
Friend Class Ii2ChartReader
	Implements _Ii2ChartReader
	
	Public Property Chart() As Interop.cyriRo.LNChart Implements _Ii2ChartReader.Chart
		Set(ByVal Value As Interop.cyriRo.LNChart)
		End Set
		Get
			
		End Get
	End Property
	
	Public ReadOnly Property ChartInfo() As i2ChartInfo Implements _Ii2ChartReader.ChartInfo
		Get
			
		End Get
	End Property
	
	Public Property Graph() As i2GLGraph Implements _Ii2ChartReader.Graph
		Set(ByVal Value As i2GLGraph)
		End Set
		Get
			
		End Get
	End Property
	
	Public Property Options() As Interop.i2PropertyBags.LNPropertyBag Implements _Ii2ChartReader.Options
		Set(ByVal Value As Interop.i2PropertyBags.LNPropertyBag)
		End Set
		Get
			
		End Get
	End Property
	
	Public Sub ReadChart() Implements _Ii2ChartReader.ReadChart
	End Sub
End Class

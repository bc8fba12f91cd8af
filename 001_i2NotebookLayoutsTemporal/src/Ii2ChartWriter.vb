' Implements _Ii2ChartWriter with empty members: the Chart, Graph and Options setters discard
' their values, the getters return Nothing, and WriteChart returns at once without using its
' progress flag, hourglass or percentage range. Option Strict Off allows implicit narrowing
' conversions and late binding.
Option Strict Off
Option Explicit On

Friend Class Ii2ChartWriter
	Implements _Ii2ChartWriter
	
	Public Property Chart() As Interop.cyriRo.LNChart Implements _Ii2ChartWriter.Chart
		Set(ByVal Value As Interop.cyriRo.LNChart)
		End Set
		Get
			
		End Get
	End Property
	
	Public Property Graph() As i2GLGraph Implements _Ii2ChartWriter.Graph
		Set(ByVal Value As i2GLGraph)
		End Set
		Get
			
		End Get
	End Property
	
	Public Property Options() As Interop.i2PropertyBags.LNPropertyBag Implements _Ii2ChartWriter.Options
		Set(ByVal Value As Interop.i2PropertyBags.LNPropertyBag)
		End Set
		Get
			
		End Get
	End Property
	
	Public Sub WriteChart(ByVal pbUseProgressBar As Boolean, ByVal poHourglass As Interop.PlginLib.Ci2VBHourGlass7, ByVal plMinProgressPct As Integer, ByVal plMaxProgressPct As Integer) Implements _Ii2ChartWriter.WriteChart
	End Sub
End Class

' Implements _Ii2Layout with members whose bodies are empty: Graph, Options and Chart keep
' nothing, so their getters return Nothing, and SetProgressBar and Run return at once and leave
' the graph and chart untouched. No call order is needed.
Option Strict Off
Option Explicit On

Friend Class Ii2Layout
	Implements _Ii2Layout
	
	Public Property Graph() As i2GLGraph Implements _Ii2Layout.Graph
		Set(ByVal Value As i2GLGraph)
		End Set
		Get
			
		End Get
	End Property
	
	Public Property Options() As Interop.i2PropertyBags.LNPropertyBag Implements _Ii2Layout.Options
		Set(ByVal Value As Interop.i2PropertyBags.LNPropertyBag)
		End Set
		Get
			
		End Get
	End Property
	
	Public Property Chart() As Interop.cyriRo.LNChart Implements _Ii2Layout.Chart
		Set(ByVal Value As Interop.cyriRo.LNChart)
		End Set
		Get
			
		End Get
	End Property
	
	Public Sub SetProgressBar(ByVal poHourglass As Interop.PlginLib.Ci2VBHourGlass7, ByVal plMinPct As Integer, ByVal plMaxPct As Integer) Implements _Ii2Layout.SetProgressBar
	End Sub
	
	Public Sub Run() Implements _Ii2Layout.Run
	End Sub
End Class

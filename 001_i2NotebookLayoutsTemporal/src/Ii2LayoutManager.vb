' Implements _Ii2LayoutManager, whose members pair the chart, graph and options with a reader
' typed i2ChartReader and a writer typed i2GLSimpleWriter. Every body here is empty: setters
' discard their values, getters return Nothing, and SetProgressBar and Run return at once. No
' reading, layout or writing happens, and callers may set the properties in any order.
Option Strict Off
Option Explicit On

Friend Class Ii2LayoutManager
	Implements _Ii2LayoutManager
	
	Public Property Chart() As Interop.cyriRo.LNChart Implements _Ii2LayoutManager.Chart
		Set(ByVal Value As Interop.cyriRo.LNChart)
		End Set
		Get
			
		End Get
	End Property
	
	Public Property Graph() As i2GLGraph Implements _Ii2LayoutManager.Graph
		Set(ByVal Value As i2GLGraph)
		End Set
		Get
			
		End Get
	End Property
	
	Public Property Options() As Interop.i2PropertyBags.LNPropertyBag Implements _Ii2LayoutManager.Options
		Set(ByVal Value As Interop.i2PropertyBags.LNPropertyBag)
		End Set
		Get
			
		End Get
	End Property
	
	Public Property Reader() As i2ChartReader Implements _Ii2LayoutManager.Reader
		Set(ByVal Value As i2ChartReader)
		End Set
		Get
			
		End Get
	End Property
	
	Public Property Writer() As i2GLSimpleWriter Implements _Ii2LayoutManager.Writer
		Set(ByVal Value As i2GLSimpleWriter)
		End Set
		Get
			
		End Get
	End Property
	
	Public Sub SetProgressBar(ByVal poHourglass As Interop.PlginLib.Ci2VBHourGlass7, ByVal plMinPct As Integer, ByVal plMaxPct As Integer) Implements _Ii2LayoutManager.SetProgressBar
	End Sub
	
	Public Sub Run() Implements _Ii2LayoutManager.Run
	End Sub
End Class

' Copies the themes of a chart into a graph as items. A caller assigns Chart and Graph, may
' replace Options, and then calls ReadChart. The constructor supplies an empty options bag and a
' chart-info object, but Graph and Chart have no default and must be set first. ReadChart reads
' the apply-to options, sets the graph bounds from the chart extent, counts the themes, allocates
' that many slots, and then walks a fresh iterator, adding one item per theme. Errors are
' re-raised through ErrorManager with the member name, except in CountThemes, which returns its
' partial count.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.ControlChars
Imports i2.Notebook.Layouts.Temporal.i2TemporalLayoutsGlobals
Imports i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums

Friend Class i2ThemeReader
	Implements _Ii2ChartReader
	
	' local variable(s) to hold property value(s)
	Private coGraph As i2GLGraph 'local copy
	Private coChart As Interop.cyriRo.LNChart 'local copy
	''' <summary>
	''' Created once in the constructor; the Chart setter forwards every new chart to it, so
	''' ChartInfo describes the chart being read.
	''' </summary>
	Private coChartInfo As i2ChartInfo 'local copy
	''' <summary>
	''' Created in Class_Initialize_Renamed, so the ReadProperty calls in ReadChart have a bag even
	''' if Options is never assigned.
	''' </summary>
	Private coOptions As Interop.i2PropertyBags.LNPropertyBag 'local copy
	
	Private Sub Class_Initialize_Renamed()
		On Error GoTo HandleErrors
		
		coOptions = New Interop.i2PropertyBags.CPropertyBagClass
		coChartInfo = New i2ChartInfo
		
		Exit Sub
		
HandleErrors: 
		ErrorManager.ReRaise(Err, "i2ThemeReader.Class_Initialize")
	End Sub
	
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	Public Property Chart() As Interop.cyriRo.LNChart Implements _Ii2ChartReader.Chart
		' used when assigning an Object to the property, on the left side of a Set statement.
		Set(ByVal Value As Interop.cyriRo.LNChart)
			On Error GoTo HandleErrors
			
			coChart = Value
			' coChart is assigned first, so if forwarding to ChartInfo fails, the reader still
			' keeps the new chart while the error is re-raised.
			coChartInfo.Chart = coChart
			
			Exit Property
			
HandleErrors: 
			ErrorManager.ReRaise(Err, "i2ThemeReader.ii2ChartReader_Chart (Set)")
		End Set
		' used when retrieving value of a property, on the right side of an expression.
		Get
			On Error GoTo HandleErrors
			
			Chart = coChart
			
			Exit Property
			
HandleErrors: 
			ErrorManager.ReRaise(Err, "i2ThemeReader.ii2ChartReader_Chart (Get)")
		End Get
	End Property
	
	Public ReadOnly Property ChartInfo() As i2ChartInfo Implements _Ii2ChartReader.ChartInfo
		Get
			On Error GoTo HandleErrors
			
			ChartInfo = coChartInfo
			
			Exit Property
			
HandleErrors: 
			ErrorManager.ReRaise(Err, "i2ThemeReader.ii2ChartReader_ChartInfo (Get)")
		End Get
	End Property
	
	Public Property Graph() As i2GLGraph Implements _Ii2ChartReader.Graph
		' used when assigning an Object to the property, on the left side of a Set statement.
		Set(ByVal Value As i2GLGraph)
			On Error GoTo HandleErrors
			
			coGraph = Value
			
			Exit Property
			
HandleErrors: 
			ErrorManager.ReRaise(Err, "i2ThemeReader.ii2ChartReader_Graph (Set)")
		End Set
		' used when retrieving value of a property, on the right side of an expression.
		Get
			On Error GoTo HandleErrors
			
			Graph = coGraph
			
			Exit Property
			
HandleErrors: 
			ErrorManager.ReRaise(Err, "i2ThemeReader.ii2ChartReader_Graph (Get)")
		End Get
	End Property
	
	Public Property Options() As Interop.i2PropertyBags.LNPropertyBag Implements _Ii2ChartReader.Options
		' used when assigning an Object to the property, on the left side of a Set statement.
		Set(ByVal Value As Interop.i2PropertyBags.LNPropertyBag)
			On Error GoTo HandleErrors
			
			' Assigning Nothing here makes the first ReadProperty in ReadChart fail, and that
			' error is re-raised.
			coOptions = Value
			
			Exit Property
			
HandleErrors: 
			ErrorManager.ReRaise(Err, "i2ThemeReader.ii2ChartReader_Options (Set)")
		End Set
		' used when retrieving value of a property, on the right side of an expression.
		Get
			On Error GoTo HandleErrors
			
			Options = coOptions
			
			Exit Property
			
HandleErrors: 
			ErrorManager.ReRaise(Err, "i2ThemeReader.ii2ChartReader_Options (Get)")
		End Get
	End Property
	
	Public Sub ReadChart() Implements _Ii2ChartReader.ReadChart
		On Error GoTo HandleErrors
		
		Dim lbEntireChart As Boolean
		Dim leApplyTo As i2tlApplyToOptionsEnum
		Dim lbSelectedThemes As Boolean
		Dim liThemeCount As Integer
		
		lbEntireChart = coOptions.ReadProperty("EntireChart", False)
		leApplyTo = coOptions.ReadProperty("ReaderApplyTo", GE_I2TL_DEFAULT_APPLY_TO)
		' Only selected themes are read when apply-to is the selection option and EntireChart is
		' false; EntireChart True reads every theme whatever apply-to says.
		lbSelectedThemes = (leApplyTo = i2tlApplyToOptionsEnum.i2tlAptSelection) And (Not lbEntireChart)
		
		coGraph.Left_Renamed = coChart.ChartMinX
		' Bounds are inclusive: ChartMinX 10 and ChartWidth 100 give Left 10 and Right 109, and
		' Top and Bottom follow the same rule.
		coGraph.Right_Renamed = coChart.ChartMinX + coChart.ChartWidth - 1
		coGraph.Top = coChart.ChartMinY
		coGraph.Bottom = coChart.ChartMinY + coChart.ChartHeight - 1
		
		' Counting first lets Allocate size the graph before ReadThemes adds items; both calls use
		' the same selection flag, so the counts agree.
		liThemeCount = CountThemes(lbSelectedThemes)
		
		Call coGraph.Allocate(liThemeCount)
		Call ReadThemes(coGraph, lbSelectedThemes)
		
		Exit Sub
		
HandleErrors: 
		ErrorManager.ReRaise(Err, "i2ThemeReader.ii2ChartReader_ReadChart")
	End Sub
	
	Private Function CountThemes(ByVal pbSelectedOnly As Boolean) As Integer
		On Error GoTo HandleErrors
		
		Dim loThemesIter As Interop.cyriRo.LNThemeIterator
		Dim liThemeCount As Integer
		
		If (pbSelectedOnly) Then
			loThemesIter = coChart.Themes(Interop.cyriRo.ChartItemSelectionMask.ciSelected, 0)
		Else
			loThemesIter = coChart.Themes(0, 0)
		End If
		
		loThemesIter.MoveFirst()
		
		If Not loThemesIter.AtLast Then
			' Adds one per MoveNext until AtLast, the same loop shape that ReadThemes uses, so the
			' result equals the number of items it adds; AtLast right after MoveFirst gives 0.
			Do 
				loThemesIter.MoveNext()
				liThemeCount = liThemeCount + 1
			Loop Until loThemesIter.AtLast
		End If
		
ExitFunction: 
		CountThemes = liThemeCount
		
		Exit Function
		
HandleErrors: 
		' Errors are not re-raised here; the count reached so far is returned, which is 0 if the
		' iterator could not be obtained.
		Resume ExitFunction
	End Function
	
	Private Sub ReadThemes(ByVal poGraph As i2GLGraph, ByVal pbSelectedOnly As Boolean)
		Dim loItem As i2GLItemType
		Dim leOrderOption As i2tlThemeOrderEnum
		Dim leOrderAttribute As Interop.cyriRo.AnalysisAttributeType
		Dim lsOrderCustomAttribute As String
		Dim loThemeAttributeClass As Interop.cyriRo.LNAttributeClass
		Dim liItemIndex As Integer
		Dim loTheme As Interop.cyriRo.LNTheme
		Dim loThemesIter As Interop.cyriRo.LNThemeIterator
		
		' Set before On Error so the lookup test below sees an empty name when the order option is
		' not attribute-based.
		lsOrderCustomAttribute = ""
		loThemeAttributeClass = Nothing
		
		On Error GoTo HandleErrors
		
		leOrderOption = coOptions.ReadProperty("OrderOption", GE_I2TL_DEFAULT_THEME_ORDER)
		If (leOrderOption = i2tlThemeOrderEnum.i2tlThemeOrderAttribute) Then
			leOrderAttribute = DirectCast(coOptions.ReadProperty("OrderAttribute", GS_I2TL_DEFAULT_THEME_ORDER_ATTRIBUTE), Interop.cyriRo.AnalysisAttributeType)
			lsOrderCustomAttribute = coOptions.ReadProperty("OrderCustomAttribute", "")
		Else
			leOrderAttribute = -1
		End If
		
		If (pbSelectedOnly) Then
			loThemesIter = coChart.Themes(Interop.cyriRo.ChartItemSelectionMask.ciSelected, 0)
		Else
			loThemesIter = coChart.Themes(0, 0)
		End If
		
		' The custom attribute class is looked up only when the attribute value is -1 and a custom
		' name was read; otherwise loThemeAttributeClass stays Nothing.
		If (leOrderAttribute = -1) AndAlso (lsOrderCustomAttribute <> "") Then
			loThemeAttributeClass = coChart.AttributeClasses.Find(lsOrderCustomAttribute)
		End If
		
		loThemesIter.MoveFirst()
		
		If Not loThemesIter.AtLast Then
			Do 
				
				loTheme = loThemesIter.Current
				
				' The current theme, the ordering attribute and any custom class go to
				' ReadPositionedItem together with loItem, which is then added to the graph.
				ReadPositionedItem(loTheme, loItem, leOrderAttribute, loThemeAttributeClass)
				
				liItemIndex = poGraph.Add(loItem)
				
				loThemesIter.MoveNext()
				
			Loop Until loThemesIter.AtLast
		End If
		
		Exit Sub
		
HandleErrors: 
		ErrorManager.ReRaise(Err, "i2ThemeReader.ReadThemes")
	End Sub
End Class

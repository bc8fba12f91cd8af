' Exposes chart-graph operations as instance methods by forwarding each call unchanged to the
' same-named function in MChartGraphs and returning that result as is. Every method follows one
' error path: on a runtime error the current Err is recorded under this component's name and the
' method's name, then re-raised, so the caller receives the failure instead of a default return
' value. The class keeps no state between calls, so its methods can be called in any order.
Option Strict Off
Option Explicit On


''' <pre>
''' Module : GmpChartManager
''' 
''' Description : Convienience class for creating GmpGraphs from an LNChart
''' </pre>
'''
Public Class GmpChartManager
	
	''' <summary>
	''' Passed to SaveError so that recorded errors name this class as their source.
	''' </summary>
	Private Const strCOMPONENT_NAME As String = "GmpChartManager"
	
	
	''' <summary>
	''' ConnectedComponents defaults to True and SelectionOnly to False; both are handed on
	''' unchanged, so the defaults chosen here are the ones MChartGraphs receives.
	''' </summary>
	Public Function MakeChartGraphs(ByRef Chart As Interop.cyriRo.LNChart, Optional ByRef ConnectedComponents As Boolean = True, Optional ByRef SelectionOnly As Boolean = False) As GmpGraphList
		
		On Error GoTo ErrorHandler
		
		MakeChartGraphs = MChartGraphs.MakeChartGraphs(Chart, ConnectedComponents, SelectionOnly)
		
		Exit Function
		
ErrorHandler: 
		' Recording comes before re-raising; swapping the two calls would re-raise before this
		' method's name is saved.
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeChartGraphs", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	''' <summary>
	''' Unlike MakeChartGraphs, this takes no SelectionOnly option, so only ConnectedComponents can
	''' vary the result.
	''' </summary>
	Public Function MakeChartMaps(ByRef Chart As Interop.cyriRo.LNChart, Optional ByRef ConnectedComponents As Boolean = True) As GmpGraphList
		
		On Error GoTo ErrorHandler
		
		MakeChartMaps = MChartGraphs.MakeChartMaps(Chart, ConnectedComponents)
		
		Exit Function
		
ErrorHandler: 
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeChartMaps", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	''' <summary>
	''' The Boolean result from MChartGraphs is returned without change.
	''' </summary>
	Public Function MakeChartEmbedding(ByRef Graph As GmpGraph) As Boolean
		
		On Error GoTo ErrorHandler
		
		MakeChartEmbedding = MChartGraphs.MakeChartEmbedding(Graph)
		
		Exit Function
		
ErrorHandler: 
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeChartEmbedding", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	Public Function IsSelectedNode(ByRef Node As GmpNode) As Boolean
		
		On Error GoTo ErrorHandler
		
		IsSelectedNode = MChartGraphs.IsSelectedNode(Node)
		
		Exit Function
		
ErrorHandler: 
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsSelectedNode", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	''' <summary>
	''' The GmpNode found by MChartGraphs is returned without change.
	''' </summary>
	Public Function FindSelectedNode(ByRef Graph As GmpGraph) As GmpNode
		
		On Error GoTo ErrorHandler
		
		FindSelectedNode = MChartGraphs.FindSelectedNode(Graph)
		
		Exit Function
		
ErrorHandler: 
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FindSelectedNode", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	Public Function IsSelectedEdge(ByRef Edge As GmpEdge) As Boolean
		
		On Error GoTo ErrorHandler
		
		IsSelectedEdge = MChartGraphs.IsSelectedEdge(Edge)
		
		Exit Function
		
ErrorHandler: 
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsSelectedEdge", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	''' <summary>
	''' The GmpEdge found by MChartGraphs is returned without change.
	''' </summary>
	Public Function FindSelectedEdge(ByRef Graph As GmpGraph) As GmpEdge
		
		On Error GoTo ErrorHandler
		
		FindSelectedEdge = MChartGraphs.FindSelectedEdge(Graph)
		
		Exit Function
		
ErrorHandler: 
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FindSelectedEdge", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	''' <summary>
	''' The Boolean direction flag from MChartGraphs is returned without change.
	''' </summary>
	Public Function ChartEdgeDirection(ByRef Edge As GmpEdge) As Boolean
		
		On Error GoTo ErrorHandler
		
		ChartEdgeDirection = MChartGraphs.ChartEdgeDirection(Edge)
		
		Exit Function
		
ErrorHandler: 
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ChartEdgeDirection", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
End Class

' Shared accessors that hand out the chart manager and function manager held by MSingletons. Each
' accessor reports any error through the error manager and then raises it again.
Option Strict Off
Option Explicit On


Public Class GdpSingletons
	
	Const strCOMPONENT_NAME As String = "GdpSingletons"
	
	Public Shared Function TheGdpChartManager() As GdpChartManager
On Error GoTo ErrorHandler
		
		' Returns whatever instance MSingletons holds, without creating or caching one itself.
		TheGdpChartManager = MSingletons.ChartManager()
		
		
		
		Exit Function
		
ErrorHandler: 
		
		Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "TheGdpChartManager", False)
		Call TheErrorManager().ReRaiseSavedErr(False)
		
		
	End Function
	
	Public Shared Function TheGdpFunctionManager() As GdpFunctionManager
On Error GoTo ErrorHandler
		
		TheGdpFunctionManager = MSingletons.FunctionManager()
		
		
		
		Exit Function
		
ErrorHandler: 
		
		Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "TheGdpFunctionManager", False)
		Call TheErrorManager().ReRaiseSavedErr(False)
		
		
	End Function
	
	
	
End Class

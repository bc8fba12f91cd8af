' Provides shared accessors that return the graph, chart and geometry managers by forwarding to
' GraphManager, ChartManager and GeometryManager. Each accessor wraps its call in the same
' save-and-re-raise error handling used across the pack.
Option Strict On
Option Explicit On

Imports System
Public Class GmpSingletons

	Private Const strCOMPONENT_NAME As String = "GmpSingletons"

	Public Shared Function TheGraphManager() As GmpGraphManager
		Const strMETHOD_NAME As String = "TheGraphManager"

		On Error GoTo CatchAllError

		' Returns whatever GraphManager returns; any error from it is saved under
		' "TheGraphManager" and then raised again.
		TheGraphManager = GraphManager()

		Exit Function

CatchAllError:
		Call TheErrorManager().SaveError( _
			Err, strCOMPONENT_NAME, strMETHOD_NAME)


		Call TheErrorManager().ReRaiseSavedErr()
	End Function

	Public Shared Function TheGmpChartManager() As GmpChartManager
		Const strMETHOD_NAME As String = "TheGmpChartManager"

		On Error GoTo CatchAllError

		' The accessor is named TheGmpChartManager, but it forwards to ChartManager.
		TheGmpChartManager = ChartManager()

		Exit Function

CatchAllError:
		Call TheErrorManager().SaveError( _
			Err, strCOMPONENT_NAME, strMETHOD_NAME)
		

		Call TheErrorManager().ReRaiseSavedErr()
	End Function

	Public Shared Function TheGeometryManager() As GmpGeometryManager
		Const strMETHOD_NAME As String = "TheGeometryManager"

		On Error GoTo CatchAllError

		TheGeometryManager = GeometryManager()

		Exit Function

CatchAllError:
		Call TheErrorManager().SaveError( _
			Err, strCOMPONENT_NAME, strMETHOD_NAME)
		

		Call TheErrorManager().ReRaiseSavedErr()
	End Function
End Class

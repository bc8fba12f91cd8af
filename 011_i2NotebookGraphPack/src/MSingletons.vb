' Provides shared instances of the graph, chart and geometry managers. Each accessor builds its
' object on the first call and returns that same instance on every later call.
Imports Interop.GRAPHPACKUTILLib

Friend Module MSingletons
    
    ' GraphManager.
    Private mobjGraphManager As GmpGraphManager

    Public Function GraphManager() As GmpGraphManager
        If mobjGraphManager Is Nothing Then mobjGraphManager = New GmpGraphManager
        GraphManager = mobjGraphManager
    End Function

    ' ChartManager.
    Private mobjChartManager As GmpChartManager

    Public Function ChartManager() As GmpChartManager
        If mobjChartManager Is Nothing Then mobjChartManager = New GmpChartManager
        ChartManager = mobjChartManager
    End Function

    ' GeometryManager.
    Private mobjGeometryManager As GmpGeometryManager

    Public Function GeometryManager() As GmpGeometryManager
        If mobjGeometryManager Is Nothing Then mobjGeometryManager = New GmpGeometryManager
        GeometryManager = mobjGeometryManager
    End Function

End Module

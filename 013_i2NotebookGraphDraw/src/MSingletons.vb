' Holds one shared chart manager and one function manager, each created on its first request and
' returned unchanged afterwards.
Option Strict On
Option Explicit On

Module MSingletons

    Private mobjChartManager As GdpChartManager

    Public Function ChartManager() As GdpChartManager

        If mobjChartManager Is Nothing Then
            mobjChartManager = New GdpChartManager
        End If
        ChartManager = mobjChartManager

    End Function

    Private mobjFunctionManager As GdpFunctionManager

    Public Function FunctionManager() As GdpFunctionManager

        If mobjFunctionManager Is Nothing Then
            mobjFunctionManager = New GdpFunctionManager
        End If
        FunctionManager = mobjFunctionManager

    End Function
End Module

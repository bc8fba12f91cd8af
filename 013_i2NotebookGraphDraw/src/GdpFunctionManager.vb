' Exposes face-cycle queries on edges, nodes, graphs and plane-graph copies, plus upward labelling
' and embedding steps, as instance methods that each forward their arguments unchanged to
' MUtilityFunctions or MDidimoFunctions. Every member has the same shape: an On Error handler
' wraps a single delegated call and, on failure, reports to TheErrorManager under this class's
' name and the member's own name. The class holds no state beyond that constant, so its calls need
' no particular order.
Option Strict Off
Option Explicit On
Imports i2.Notebook.GraphPack

Public Class GdpFunctionManager

    ''' <summary>
    ''' Component name passed to SaveError so logged failures point to this class; each handler
    ''' pairs it with its method name written as a literal, which must be kept in step if a method
    ''' is renamed.
    ''' </summary>
    Const strCOMPONENT_NAME As String = "GdpFunctionManager"

#Region "HELIOS STUFF"

    Public Function FaceCycleLength(ByRef Edge As GmpEdge) As Integer
        ' Return leaves the function before the label, so the handler runs only when the delegated
        ' call raises.
        On Error GoTo Error_Handler

        Return MUtilityFunctions.FaceCycleLength(Edge)

Error_Handler:

        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "FaceCycleLength", False)
        ' If ReRaiseSavedErr returns without raising, execution falls off the end and the caller
        ' gets 0 rather than an error.
        TheErrorManager().ReRaiseSavedErr(False)

    End Function

    Public Function MaxFaceOnNode(ByRef Node As GmpNode) As GmpEdge
        On Error GoTo Error_Handler

        Return MUtilityFunctions.MaxFaceOnNode(Node)

Error_Handler:

        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "MaxFaceOnNode", False)
        ' For the edge-returning functions, a handler that returns normally leaves the result as
        ' Nothing.
        TheErrorManager().ReRaiseSavedErr(False)

    End Function

    Public Function MaxFaceOnEdge(ByRef Edge As GmpEdge) As GmpEdge
        On Error GoTo Error_Handler

        MaxFaceOnEdge = _
            MUtilityFunctions.MaxFaceOnEdge(Edge)

        ' Without this exit, a successful call would fall into the handler and report an empty
        ' Err.
        Exit Function

Error_Handler:

        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "MaxFaceOnEdge", False)
        TheErrorManager().ReRaiseSavedErr(False)


    End Function

    Public Function MaxFaceOnGraph(ByRef Graph As GmpGraph) As GmpEdge
        On Error GoTo Error_Handler

        MaxFaceOnGraph = _
            MUtilityFunctions.MaxFaceOnGraph(Graph)

        Exit Function

Error_Handler:

        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "MaxFaceOnGraph", False)
        TheErrorManager().ReRaiseSavedErr(False)

    End Function

    Public Function FindMaxFaceOnEdge(ByRef PlaneGraphCopy As GdpPlaneGraphCopy, ByRef OriginalEdge As GmpEdge) As GmpEdge
        On Error GoTo Error_Handler

        Return MUtilityFunctions.FindMaxFaceOnEdge(PlaneGraphCopy, OriginalEdge)

Error_Handler:

        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "FindMaxFaceOnEdge", False)
        TheErrorManager().ReRaiseSavedErr(False)

    End Function

    Public Function FindMaxFace(ByRef objPlaneGraphCopy As GdpPlaneGraphCopy) As GmpEdge
        On Error GoTo Error_Handler

        Return MUtilityFunctions.FindMaxFace(objPlaneGraphCopy)

Error_Handler:

        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "FindMaxFace", False)
        TheErrorManager().ReRaiseSavedErr(False)

    End Function

#End Region

    ''' <summary>
    ''' LabelSpecs defaults to Nothing and is passed ByRef, so any reassignment made by
    ''' MDidimoFunctions reaches the caller's variable.
    ''' </summary>
    Public Function DoOptimalUpwardLabel(ByRef Graph As GmpGraph, ByRef OuterEdge As GmpEdge, Optional ByRef LabelSpecs As GmpEdgeMap = Nothing) As GmpEdgeMap
        On Error GoTo Error_Handler

        Return MDidimoFunctions.DoOptimalUpwardLabel(Graph, OuterEdge, LabelSpecs)

Error_Handler:

        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "DoOptimalUpwardLabel", False)
        TheErrorManager().ReRaiseSavedErr(False)

    End Function

    ''' <summary>
    ''' All five arguments are ByRef, so any reassignment inside the delegated call, including of
    ''' AboveTable and BelowTable, is visible to the caller.
    ''' </summary>
    Public Sub DoOptimalUpwardEmbed(ByRef Graph As GmpGraph, ByRef OuterEdge As GmpEdge, ByRef AngleLabels As GmpEdgeMap, ByRef AboveTable As GmpNodeMap, ByRef BelowTable As GmpNodeMap)


        On Error GoTo Error_Handler

        MDidimoFunctions.DoOptimalUpwardEmbed( _
            Graph, OuterEdge, AngleLabels, _
            AboveTable, BelowTable)

        Exit Sub

Error_Handler:

        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "DoOptimalUpwardEmbed", False)
        TheErrorManager().ReRaiseSavedErr(False)

    End Sub

    Public Function Do_Upward_ST_Digraph(ByRef Graph As GmpGraph, ByRef AngleLabels As GmpEdgeMap, ByRef AboveTable As GmpNodeMap, ByRef BelowTable As GmpNodeMap) As GmpEdgeList

        On Error GoTo Error_Handler

        Return MDidimoFunctions.Do_Upward_ST_Digraph(Graph, AngleLabels, AboveTable, BelowTable)

Error_Handler:

        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Do_Upward_ST_Digraph", False)
        TheErrorManager().ReRaiseSavedErr(False)

    End Function

    ''' <summary>
    ''' The Exit Sub below keeps a successful call from reaching the handler, as in the other subs.
    ''' </summary>
    Public Sub Do_Upward_ST_Digraph2(ByRef Graph As GmpGraph, ByRef SourceEdge As GmpEdge, ByRef SinkEdge As GmpEdge, ByRef AboveTable As GmpNodeMap, ByRef BelowTable As GmpNodeMap)

        On Error GoTo Error_Handler

        MDidimoFunctions.Do_Upward_ST_Digraph2(Graph, SourceEdge, SinkEdge, AboveTable, BelowTable)

        Exit Sub

Error_Handler:

        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Do_Upward_ST_Digraph2", False)
        TheErrorManager().ReRaiseSavedErr(False)

    End Sub

End Class

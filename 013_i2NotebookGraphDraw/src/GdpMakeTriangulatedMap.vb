Imports i2.Notebook.GraphPack
''' <summary>
''' Fills the map's faces with triangles through the graph manager, keeping OuterEdge on the outside
''' when one is set.
''' </summary>
Public Class GdpMakeTriangulatedMap
    Implements _IGdpAugmentationModule

    ''' <summary>
    ''' strCOMPONENT_NAME goes to SaveError in every handler, together with the member name, so a
    ''' saved error names both this class and the routine that failed.
    ''' </summary>
    Private Const strCOMPONENT_NAME As String = "GdpMakeTriangulatedMap"

    ''' <summary>
    ''' mobjGraph and mobjNewEdges stay Nothing until DoCommand stores its arguments here, so Graph
    ''' and NewEdges return Nothing before the first command.
    ''' </summary>
    Private mobjGraph As GmpGraph
    Private mobjNewEdges As GmpEdgeList
    ''' <summary>
    ''' Nothing selects the plain TriangulateMap call.
    ''' </summary>
    Private mobjOuterEdge As GmpEdge

    ''' <summary>
    ''' All three fields are reset to Nothing, so a new instance uses the plain TriangulateMap call
    ''' until OuterEdge is assigned; an error here is saved and then re-raised to the caller.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrLabel

        mobjGraph = Nothing
        mobjNewEdges = Nothing
        mobjOuterEdge = Nothing

        Exit Sub

Errlabel:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    Public Sub New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Clears the same fields as initialization, but a failure here is shown through
    ''' DisplaySavedErrAsException instead of being re-raised.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        On Error GoTo ErrLabel

        mobjGraph = Nothing
        mobjNewEdges = Nothing
        mobjOuterEdge = Nothing

        Exit Sub

Errlabel:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        MGlobals.TheErrorManager().DisplaySavedErrAsException()
    End Sub

    Public ReadOnly Property Graph() As GmpGraph
        Get
            On Error GoTo Errlabel

            ' Returns whatever the most recent DoCommand stored, not a graph built by this class.
            Graph = mobjGraph

            Exit Property

Errlabel:
            MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
            MGlobals.TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property _
    NewEdges() As GmpEdgeList
        Get
            On Error GoTo Errlabel

            ' After DoCommand this holds the list the triangulate call worked with, as chosen by
            ' that call.
            NewEdges = mobjNewEdges

            Exit Property

Errlabel:
            MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "NewEdges(Get)", False)
            MGlobals.TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property

    '  This property is the outer edge between the two protruding vertices of
    '  a triangulation.  For orientation, these should be in the global bounds
    '  of mobjGraph.

    Public Property OuterEdge() As GmpEdge
        Get
            On Error GoTo Errlabel

            OuterEdge = mobjOuterEdge

            Exit Property

Errlabel:
            MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "OuterEdge(Get)", False)
            MGlobals.TheErrorManager().ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As GmpEdge)
            On Error GoTo Errlabel

            ' The stored edge is only read when DoCommand runs and stays in place across calls;
            ' assigning Nothing switches later commands back to TriangulateMap.
            mobjOuterEdge = Value

            Exit Property

Errlabel:
            MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "OuterEdge(Set)", False)
            MGlobals.TheErrorManager().ReRaiseSavedErr(False)
        End Set
    End Property


    Private ReadOnly Property IGdpAugmentationModule_Graph() As GmpGraph
        Get
            On Error GoTo Errlabel

            ' Reads the same field as Graph; only the name recorded on error differs.
            IGdpAugmentationModule_Graph = mobjGraph

            Exit Property

Errlabel:
            MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "IGdpAugmentationModule_Graph(Get)", False)
            MGlobals.TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property

    Private ReadOnly Property IGdpAugmentationModule_NewEdges() As GmpEdgeList
        Get
            On Error GoTo Errlabel

            ' Reads the same field as NewEdges; only the name recorded on error differs.
            IGdpAugmentationModule_NewEdges = mobjNewEdges

            Exit Property

Errlabel:
            MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "IGdpAugmentationModule_NewEdges(Get)", False)
            MGlobals.TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property

    Public Sub DoCommand(ByRef Graph As GmpGraph, ByRef NewEdges As GmpEdgeList)
        On Error GoTo Errlabel

        ' Unlike GdpMakeBiConnectedMap, this does not clear NewEdges itself. The triangulate call
        ' decides what the list holds.
        mobjGraph = Graph
        ' Both references are stored before triangulating, so Graph and NewEdges report this
        ' call's arguments even if the graph manager raises an error.
        mobjNewEdges = NewEdges


        ' With OuterEdge left as Nothing the call is TriangulateMap(graph, list); once an edge is
        ' set the call is TriangulateMap2(graph, edge, list).
        If mobjOuterEdge Is Nothing Then
            GmpSingletons.TheGraphManager().TriangulateMap(mobjGraph, mobjNewEdges)
        Else
            GmpSingletons.TheGraphManager().TriangulateMap2(mobjGraph, mobjOuterEdge, mobjNewEdges)
        End If

        Exit Sub

Errlabel:
        ' The error is saved under "DoCommand" and re-raised, so callers coming through the
        ' interface see it saved a second time by the wrapper.
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "DoCommand", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' An error from DoCommand is saved again under this name before being re-raised.
    ''' </summary>
    Private Sub IGdpAugmentationModule_DoCommand(ByRef Graph As GmpGraph, ByRef NewEdges As GmpEdgeList) Implements _IGdpAugmentationModule.DoCommand
        On Error GoTo Errlabel

        ' Forwards the ByRef arguments unchanged, so both entry points share the same OuterEdge
        ' choice and field updates.
        DoCommand(Graph, NewEdges)

        Exit Sub

Errlabel:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "IGdpAugmentationModule_DoCommand", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Sub

End Class

Option Strict Off
Option Explicit On
''' -------------------------------------------------------------------------
''' Project	 : GraphDraw
''' Class	 : GdpShiftLayout
''' 
''' -------------------------------------------------------------------------
Public Class GdpShiftLayout
    Implements _IGdpLayoutModule

    ''' <summary>
    ''' Name recorded with every error this class saves, so reports show which component failed.
    ''' </summary>
    Const strCOMPONENT_NAME As String = "GdpShiftLayout"

    'local variable to hold value
    Private mobjGraph As i2.Notebook.GraphPack.GmpGraph
    'local variable to hold value
    Private mobjLayout As GdpLayout
    'local variable to hold value
    Private mobjBaseEdge As i2.Notebook.GraphPack.GmpEdge
    'local variable to hold value
    Private mblnBaseFlip As Boolean
    'local variable to hold value
    Private mlngGridSize As Integer
    ''' <summary>
    ''' When True, the planarity test first tries to embed the graph through the layout before
    ''' falling back to PlanarHT.
    ''' </summary>
    Private mblnOrderEdges As Boolean
    ''' <summary>
    ''' When True, the shortest path inserter runs on a non-planar graph after the planar subgraph
    ''' is embedded.
    ''' </summary>
    Private mblnEmbedNonPlanar As Boolean
    ''' <summary>
    ''' When True, the inserter is given the reversed base edge as its outer edge.
    ''' </summary>
    Private mblnInternalCrossings As Boolean

    '''****************************************************************
    '''*	Sub:		Class_Initialize
    '''*	Module:		GdpShiftLayout
    '''****************************************************************
    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrHandler

        mobjGraph = Nothing
        mobjBaseEdge = Nothing
        mblnBaseFlip = False
        mobjLayout = Nothing

        ' Spacing between grid points; with the default, the second node of a two-node chart lands
        ' at x = 100.
        mlngGridSize = 100
        mblnOrderEdges = False
        mblnEmbedNonPlanar = True
        mblnInternalCrossings = True

        Exit Sub

ErrHandler:
        ' The error is recorded under this component and routine name, then raised again to the
        ' caller.
        TheErrorManager.SaveError(Err(), strCOMPONENT_NAME, "Class_Initialize", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub


    Public Sub New()
        MyBase.New()
        ' Set the defaults here, since the properties can be changed before DoLayout runs.
        Class_Initialize_Renamed()
    End Sub

    '''****************************************************************
    '''*	Sub:		Class_Terminate
    '''*	Module:		GdpShiftLayout
    '''****************************************************************
    Private Sub Class_Terminate_Renamed()
        On Error GoTo ErrHandler

        mobjBaseEdge = Nothing
        mobjGraph = Nothing
        mobjLayout = Nothing

        Exit Sub

ErrHandler:
        TheErrorManager.SaveError(Err(), strCOMPONENT_NAME, "Class_Terminate", False)
        ' Unlike the other routines, termination shows the saved error instead of raising it
        ' again.
        TheErrorManager.DisplaySavedErrAsException()
    End Sub

    Private Sub _IGdpLayoutModule_DoLayout(ByRef Graph As i2.Notebook.GraphPack.GmpGraph, ByRef Layout As GdpLayout) Implements _IGdpLayoutModule.DoLayout
        On Error GoTo ErrHandler

        ' The interface call goes straight to the public DoLayout, so both paths behave the same.
        DoLayout(Graph, Layout)

        Exit Sub

ErrHandler:
        TheErrorManager.SaveError(Err(), strCOMPONENT_NAME, "IGdpLayoutModule_DoLayout", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub



    '''****************************************************************
    '''*	Property:	Graph
    '''*	Module:		GdpShiftLayout
    '''****************************************************************
    Public ReadOnly Property Graph() As i2.Notebook.GraphPack.GmpGraph
        Get
            On Error GoTo ErrHandler

            Graph = mobjGraph

            Exit Property

ErrHandler:
            TheErrorManager.SaveError(Err(), strCOMPONENT_NAME, "Graph(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property


    '''****************************************************************
    '''*	Property:	Layout
    '''*	Module:		GdpShiftLayout
    '''****************************************************************
    Public ReadOnly Property Layout() As GdpLayout
        Get
            On Error GoTo ErrHandler

            Layout = mobjLayout

            Exit Property

ErrHandler:
            TheErrorManager.SaveError(Err(), strCOMPONENT_NAME, "Layout(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property


    '''****************************************************************
    '''*	Property:	BaseEdge
    '''*	Module:		GdpShiftLayout
    '''****************************************************************
    Public Property BaseEdge() As i2.Notebook.GraphPack.GmpEdge
        Get
            On Error GoTo ErrHandler

            BaseEdge = mobjBaseEdge

            Exit Property

ErrHandler:
            TheErrorManager.SaveError(Err(), strCOMPONENT_NAME, "BaseEdge(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get

        Set(ByVal Value As i2.Notebook.GraphPack.GmpEdge)
            On Error GoTo ErrHandler

            mobjBaseEdge = Value

            Exit Property

ErrHandler:
            TheErrorManager.SaveError(Err(), strCOMPONENT_NAME, "BaseEdge(Set)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property


    '''****************************************************************
    '''*	Property:	BaseFlip
    '''*	Module:		GdpShiftLayout
    '''****************************************************************
    Public Property BaseFlip() As Boolean
        Get
            On Error GoTo ErrHandler

            BaseFlip = mblnBaseFlip

            Exit Property

ErrHandler:
            TheErrorManager.SaveError(Err(), strCOMPONENT_NAME, "BaseFlip(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get

        Set(ByVal Value As Boolean)
            On Error GoTo ErrHandler

            mblnBaseFlip = Value

            Exit Property

ErrHandler:
            TheErrorManager.SaveError(Err(), strCOMPONENT_NAME, "BaseFlip(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property


    '''****************************************************************
    '''*	Property:	GridSize
    '''*	Module:		GdpShiftLayout
    '''****************************************************************
    Public Property GridSize() As Integer
        Get
            On Error GoTo ErrHandler

            GridSize = mlngGridSize

            Exit Property

ErrHandler:
            TheErrorManager.SaveError(Err(), strCOMPONENT_NAME, "GridSize(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get

        Set(ByVal Value As Integer)
            On Error GoTo ErrHandler

            mlngGridSize = Value

            Exit Property

ErrHandler:
            TheErrorManager.SaveError(Err(), strCOMPONENT_NAME, "GridSize(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public Property OrderEdges() As Boolean
        Get
            On Error GoTo ErrHandler

            OrderEdges = mblnOrderEdges

            Exit Property

ErrHandler:
            TheErrorManager.SaveError(Err(), strCOMPONENT_NAME, "OrderEdges(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get

        Set(ByVal Value As Boolean)
            On Error GoTo ErrHandler

            mblnOrderEdges = Value

            Exit Property

ErrHandler:
            TheErrorManager.SaveError(Err(), strCOMPONENT_NAME, "OrderEdges(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public Property EmbedNonPlanar() As Boolean
        Get
            On Error GoTo ErrHandler

            EmbedNonPlanar = mblnEmbedNonPlanar

            Exit Property

ErrHandler:
            TheErrorManager.SaveError(Err(), strCOMPONENT_NAME, "EmbedNonPlanar(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get

        Set(ByVal Value As Boolean)
            On Error GoTo ErrHandler

            mblnEmbedNonPlanar = Value

            Exit Property

ErrHandler:
            TheErrorManager.SaveError(Err(), strCOMPONENT_NAME, "EmbedNonPlanar(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public Property InternalCrossings() As Boolean
        Get
            On Error GoTo ErrHandler

            InternalCrossings = mblnInternalCrossings

            Exit Property

ErrHandler:
            TheErrorManager.SaveError(Err(), strCOMPONENT_NAME, "InternalCrossings(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get

        Set(ByVal Value As Boolean)
            On Error GoTo ErrHandler

            mblnInternalCrossings = Value

            Exit Property

ErrHandler:
            TheErrorManager.SaveError(Err(), strCOMPONENT_NAME, "InternalCrossings(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property


    '''****************************************************************
    '''*	Sub:		DoLayout
    '''*	Module:		GdpShiftLayout
    '''****************************************************************
    Public Sub DoLayout(ByRef Graph As i2.Notebook.GraphPack.GmpGraph, ByRef Layout As GdpLayout)
        On Error GoTo ErrHandler

        Dim objObjectEdge As i2.Notebook.GraphPack.GmpEdge

        ' Filled in by MakePlanarisedCopy through ByRef with the base edge as it exists in the
        ' copy graph.
        objObjectEdge = Nothing

        'save layout, graph for 'global' reference
        mobjGraph = Graph
        ' DoSmallLayout and the later steps read these fields, so they must be set before step
        ' (1).
        mobjLayout = Layout

        '(1)
        '	If (Graph.nNodes <= 2), then Theorem 8.2 conditions are satisfied,
        '	so can call SmallLayout() and be done.
        If DoSmallLayout() Then Exit Sub

        Dim objPlaneGraphCopy As GdpPlaneGraphCopy
        Dim objBlobAugmentation As GdpMakeTriangulatedMap
        Dim objTriangLayout As GdpLayout
        Dim objTriangModule As GdpShiftLayoutImpl

        '(2)
        ' Get planarised graph copy
        ' Must ensure base edge is contained in outer face of planar copy.
        ' The base flip status must be preserved in the planar copy.
        objPlaneGraphCopy = MakePlanarisedCopy(objObjectEdge)

        '(3)
        ' Triangulate graph
        objBlobAugmentation = New GdpMakeTriangulatedMap
        ' Augmentation works on the plane copy, so the layout made next covers the augmented
        ' graph.
        objPlaneGraphCopy.AugmentGraph(objBlobAugmentation)

        '(4)
        ' Initialise a new layout for triangulated graph
        objTriangLayout = New GdpLayout
        ' This must follow step (3) so the new layout includes what the augmentation added to the
        ' copy graph.
        objTriangLayout.Initialise(objPlaneGraphCopy.CopyGraph, False)

        '(5)
        ' Apply algorithm
        ' Base edge must be provided; no need to flip it, as the
        ' orientation was preserved from the planar graph copy.
        objTriangModule = New GdpShiftLayoutImpl
        ' This edge was already reversed or not by SelectBaseEdge, so BaseFlip is not passed on.
        objTriangModule.BaseEdge = objObjectEdge
        ' The same grid size is used here and in DoSmallLayout, so small and large charts share a
        ' spacing.
        objTriangModule.GridSize = mlngGridSize
        objTriangModule.DoLayout(objPlaneGraphCopy.CopyGraph, objTriangLayout)

        '(6,7)
        ' Transform layout to original graph
        objPlaneGraphCopy.TransformLayout(mobjLayout, objTriangLayout)

        '	(8)
        ' Compact bends on pseudo-edges
        mobjLayout.CompactAllBends()

        Exit Sub

ErrHandler:
        TheErrorManager.SaveError(Err(), strCOMPONENT_NAME, "DoLayout", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub


    '''****************************************************************
    '''*	Function:	DoSmallLayout
    '''*	Module:		GdpShiftLayout
    '''****************************************************************
    Private Function DoSmallLayout() As Boolean
        On Error GoTo ErrHandler

        ' False lets DoLayout go on to the planar pipeline; only charts of two nodes or fewer
        ' return True.
        DoSmallLayout = False

        ' This branch also catches zero nodes, where only the bends are removed and no node is
        ' placed.
        If mobjGraph.NodeCount <= 2 Then
            DoSmallLayout = True
            ' Nodes are placed directly with no bend handling, so any existing bends are cleared
            ' first.
            mobjLayout.RemoveAllBends()

            'If it is only one node...
            If mobjGraph.NodeCount = 1 Then
                With mobjLayout(mobjGraph.Nodes.First)
                    .x = 0
                    .y = 0
                End With
            ElseIf mobjGraph.NodeCount = 2 Then
                'Choose the current edge to match as closely as possible
                '   the base edge chosen above...
                Dim objEdge As i2.Notebook.GraphPack.GmpEdge
                ' With no base edge set, the first edge of the graph decides which node goes at
                ' the origin.
                If mobjBaseEdge Is Nothing Then
                    objEdge = mobjGraph.Edges.First
                Else
                    objEdge = mobjBaseEdge
                End If
                If objEdge Is Nothing Then
                    ' No edge joins the two nodes: they go one grid step apart in node order.
                    With mobjLayout(mobjGraph.Nodes.First)
                        .x = 0
                        .y = 0
                    End With
                    With mobjLayout(mobjGraph.Nodes.Last)
                        .x = mlngGridSize
                        .y = 0
                    End With
                    Exit Function
                End If
                ' Flipping swaps the two nodes, so the target of the chosen edge sits at (0, 0)
                ' instead.
                If mblnBaseFlip Then
                    objEdge = objEdge.Reversal
                End If
                With mobjLayout(objEdge.Source)
                    .x = 0
                    .y = 0
                End With
                With mobjLayout(objEdge.Target)
                    ' Two nodes end up one grid step apart on the x axis, for example (0, 0) and
                    ' (100, 0).
                    .x = mlngGridSize
                    .y = 0
                End With
            End If

        End If

        Exit Function

ErrHandler:
        TheErrorManager.SaveError(Err(), strCOMPONENT_NAME, "DoSmallLayout", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function


    '''****************************************************************
    '''*	Function:	MakePlanarisedCopy
    '''*	Module:		GdpShiftLayout
    '''****************************************************************
    '''*	Description:
    '''*	Make a copy of the graph that is made planar by
    '''*	dropping non-planarising edges and testing planarity.
    '''*	If the graph itself is non-planar then only planar parts
    '''*	of the graph will appear in the output graph copy.
    '''****************************************************************
    Private Function MakePlanarisedCopy(ByRef objBaseEdgeInCopy As i2.Notebook.GraphPack.GmpEdge) As GdpPlaneGraphCopy
        On Error GoTo ErrHandler

        Dim objPlanarSubGraph As GdpPlanarSubGraph
        Dim objShortestPathInserter As GdpShortestPathInserter
        Dim objPlaneGraphCopy As GdpPlaneGraphCopy
        Dim objPlanarSubGraphEdges As i2.Notebook.GraphPack.GmpEdgeList

        objPlaneGraphCopy = New GdpPlaneGraphCopy

        '	If the graph is non-planar...
        If Not TestPlanarity() Then
            '		Select the largest planar spanning subgraph
            objPlanarSubGraph = New GdpPlanarSubGraph
            ' The same edge list is passed to the copy below and later to the shortest path
            ' inserter.
            objPlanarSubGraphEdges = objPlanarSubGraph.DoPlanarSubGraph(mobjGraph)

            '		The planar spanning subgraph is then embedded using the Embedding
            '		Algorithm, which returns in almost quadratic time one of the maximum
            '		planar spanning subgraphs.
            objPlaneGraphCopy.Initialise(mobjGraph, objPlanarSubGraphEdges)

            '		Embed the edges into faces:
            i2.Notebook.GraphPack.GmpSingletons.TheGraphManager.PlanarHT(objPlaneGraphCopy.CopyGraph, True, Nothing)

            '		Choose base edge for next stage:
            objBaseEdgeInCopy = SelectBaseEdge(objPlaneGraphCopy)

            '		If directed to insert the non-planar edges, insert them in the copy graph.
            '		In keeping with testing-insertion, shortest path is used.
            If mblnEmbedNonPlanar Then

                objShortestPathInserter = New GdpShortestPathInserter
                ' The base edge is chosen before insertion because its reversal marks the outer
                ' face for the inserter.
                If mblnInternalCrossings Then
                    'Ensure the outer face is used for all inserted edges:
                    objShortestPathInserter.OuterEdge = objBaseEdgeInCopy.Reversal
                End If
                ' The inserter runs only on the non-planar branch, so a planar graph gets no
                ' inserted edges.
                objShortestPathInserter.DoCommand(objPlaneGraphCopy, objPlanarSubGraphEdges)

            End If

        Else
            '		Nothing can be gained from MakePlanar algorithm;
            '		choose base edge from graph itself.

            '		Go ahead and make a copy of the graph, just so
            '		that there's something to return.
            objPlaneGraphCopy.Initialise(mobjGraph, Nothing)

            ' The planar branch picks a base edge the same way as the non-planar one, so the flip
            ' rule applies to both.
            objBaseEdgeInCopy = SelectBaseEdge(objPlaneGraphCopy)

        End If

        MakePlanarisedCopy = objPlaneGraphCopy

        Exit Function

ErrHandler:
        TheErrorManager.SaveError(Err(), strCOMPONENT_NAME, "MakePlanarisedCopy", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function


    Private Function TestPlanarity() As Boolean
        On Error GoTo ErrHandler

        TestPlanarity = False

        ' The layout embedding is tried only when OrderEdges is set.
        If mblnOrderEdges Then
            TestPlanarity = mobjLayout.EmbedGraph()
        End If

        ' PlanarHT runs when ordering is off or when the layout embedding returned False, and its
        ' result decides the branch in MakePlanarisedCopy.
        If Not TestPlanarity Then
            TestPlanarity = i2.Notebook.GraphPack.GmpSingletons.TheGraphManager.PlanarHT(mobjGraph, True, Nothing)
        End If

        Exit Function

ErrHandler:
        TheErrorManager.SaveError(Err(), strCOMPONENT_NAME, "TestPlanarity", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function


    '''****************************************************************
    '''*	Function:	SelectBaseEdge
    '''*	Module:		GdpShiftLayout
    '''****************************************************************
    Private Function SelectBaseEdge(ByRef objPlaneGraphCopy As GdpPlaneGraphCopy) As i2.Notebook.GraphPack.GmpEdge
        On Error GoTo ErrHandler

        ' mobjBaseEdge may be Nothing here; in that case the next step picks an edge on the
        ' largest face.
        SelectBaseEdge = FindMaxFaceOnEdge(objPlaneGraphCopy, mobjBaseEdge)

        'if null then we were not given a basefacenode
        '   so lets find a good one!
        If SelectBaseEdge Is Nothing Then
            SelectBaseEdge = FindMaxFace(objPlaneGraphCopy)
        End If

        ' The result is reversed when BaseFlip is False and kept as found when it is True. IIf
        ' evaluates both arguments, so Reversal is read either way.
        SelectBaseEdge = IIf(mblnBaseFlip, SelectBaseEdge, SelectBaseEdge.Reversal)

        Exit Function

ErrHandler:
        TheErrorManager.SaveError(Err(), strCOMPONENT_NAME, "SelectBaseEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

End Class

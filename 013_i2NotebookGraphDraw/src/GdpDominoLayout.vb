Option Strict Off
Option Explicit On

Imports i2.Notebook.GraphPack

''' <summary>
''' Settings made through the properties persist across calls. Each DoLayout call also keeps
''' references to the last graph and layout, exposed read-only by Graph and Layout.
''' </summary>
Public Class GdpDominoLayout


    '=================================================================
    '= Implements components from Notebook.GraphPack component      =
    '=================================================================



    Implements _IGdpLayoutModule


    '=================================================================
    '= Declares code for the class                                  =
    '=================================================================



    '= Member variables =============================================
    Private Const strCOMPONENT_NAME As String = "GdpDominoLayout"
    ' The graph to be laid out.
    Private mobjGraph As GmpGraph
    ' The layout to be updated.
    Private mobjLayout As GdpLayout
    ' The edge to be drawn along the baseline.
    Private mobjBaseEdge As GmpEdge
    ' Layout the face corresponding to the reverse of the base edge.
    Private mblnBaseFlip As Boolean

    ' All the coordinates in the layout are integral multiples of the gird
    ' size. Increase the gird size to extend the space between the nodes,
    Private mlngGridSize As Integer
    ' Flag indicating whether the base edge should be inserted first or whether
    ' the edges should simply be inserted in the order in which they occur in the
    ' layout.
    ' The order of the edges in the layout are the result of the initial planar
    ' embedding. If the layout is corrected for a graph after this embedding, the
    ' order will be wrong and order the edges option need to be set to true. If the planar
    ' embedding was done by the component, the order will not be established and the flag 
    ' should be set to false.
    Private mblnOrderEdges As Boolean
    ' Flag indicating whether non planar graphs should be solved as near planar
    ' graphs. The layout will differ from the layout for the planar segments before the
    ' insertion of the problem edges. The layout will be a reasonable approximation of what
    ' the planar layout would look like.
    ' If the flag is set to false, non planar subgraphs will be removed from the graph. The
    ' original layout for the main group is also removed. The planar layout for the remainder
    ' of the graph is reinstated if necessary after the layout of the remainder of the graph 
    ' has been done.
    Private mblnEmbedNonPlanar As Boolean
    ' Flag indicating whether the edge crossings should be internal or external.
    Private mblnInternalCrossings As Boolean


    '= Component code ===============================================

    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrorHandler

        'initialise member variables
        mobjGraph = Nothing
        mobjBaseEdge = Nothing
        mblnBaseFlip = False
        mobjLayout = Nothing
        mlngGridSize = 100
        mblnOrderEdges = False
        mblnEmbedNonPlanar = True
        mblnInternalCrossings = True

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub New()
        MyBase.New()
        ' Defaults are set here: grid size 100, no base edge, no flip, no edge ordering, and
        ' non-planar graphs embedded with internal crossings.
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()

        On Error GoTo ErrorHandler

        'release references to other components
        mobjBaseEdge = Nothing
        mobjGraph = Nothing
        mobjLayout = Nothing

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        ' Errors during teardown are shown rather than raised again.
        TheErrorManager.DisplaySavedErrAsException()
    End Sub

    ''' <summary>
    ''' The interface entry delegates to the public DoLayout, so both use the settings held by this
    ''' instance. Errors are recorded under the interface name and raised again.
    ''' </summary>
    Private Sub _IGdpLayoutModule_DoLayout(ByRef Graph As Notebook.GraphPack.GmpGraph, ByRef Layout As GdpLayout) Implements _IGdpLayoutModule.DoLayout
        On Error GoTo ErrorHandler
        DoLayout(Graph, Layout)
        Exit Sub

        '-----------------------------------------------------------------
        'method specific error handling

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpLayoutModule_DoLayout", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    '= Component properties code ====================================

    Public ReadOnly Property Graph() As Notebook.GraphPack.GmpGraph
        Get
            On Error GoTo ErrorHandler

            Graph = mobjGraph

            Exit Property

            '--------------------------------------------------------
            'property specific error handling

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get

    End Property

    Public ReadOnly Property Layout() As GdpLayout
        Get
            On Error GoTo ErrorHandler

            Layout = mobjLayout

            Exit Property

            '--------------------------------------------------------
            'property specific error handling

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Layout(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get

    End Property

    ' Set the base edge for the layout. The layout positional information must already
    ' have been set (normally this layout would have been done by use of another algorithm).
    Public Property BaseEdge() As Notebook.GraphPack.GmpEdge
        Get
            On Error GoTo ErrorHandler

            BaseEdge = mobjBaseEdge

            Exit Property

            '--------------------------------------------------------
            'property specific error handling

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BaseEdge(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Notebook.GraphPack.GmpEdge)
            On Error GoTo ErrorHandler

            mobjBaseEdge = Value

            Exit Property

            '--------------------------------------------------------
            'property specific error handling

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BaseEdge(Set)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public Property BaseFlip() As Boolean
        Get
            On Error GoTo ErrorHandler

            BaseFlip = mblnBaseFlip

            Exit Property

            '--------------------------------------------------------
            'property specific error handling

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BaseFlip(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ErrorHandler

            mblnBaseFlip = Value

            Exit Property

            '--------------------------------------------------------
            'property specific error handling

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BaseFlip(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set

    End Property

    ' set/get the size of the grid used to lay out the code
    Public Property GridSize() As Integer
        Get
            On Error GoTo ErrorHandler

            GridSize = mlngGridSize

            Exit Property

            '--------------------------------------------------------
            'property specific error handling

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GridSize(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Integer)
            On Error GoTo ErrorHandler

            ' The value is not range checked. It is passed to the layout implementation and used
            ' as the y offset for two-node graphs.
            mlngGridSize = Value

            Exit Property

            '--------------------------------------------------------
            'property specific error handling

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GridSize(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set

    End Property

    Public Property OrderEdges() As Boolean
        Get
            On Error GoTo ErrorHandler

            OrderEdges = mblnOrderEdges

            Exit Property

            '--------------------------------------------------------
            'property specific error handling

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OrderEdges(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ErrorHandler

            mblnOrderEdges = Value

            Exit Property

            '--------------------------------------------------------
            'property specific error handling

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OrderEdges(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set

    End Property

    ' Set whether non planar graphs should be solved as near planar.
    Public Property EmbedNonPlanar() As Boolean
        Get
            On Error GoTo ErrorHandler

            EmbedNonPlanar = mblnEmbedNonPlanar

            Exit Property

            '--------------------------------------------------------
            'property specific error handling

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EmbedNonPlanar(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ErrorHandler

            mblnEmbedNonPlanar = Value

            Exit Property

            '--------------------------------------------------------
            'property specific error handling

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EmbedNonPlanar(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set

    End Property

    Public Property InternalCrossings() As Boolean
        Get
            On Error GoTo ErrorHandler

            InternalCrossings = mblnInternalCrossings

            Exit Property

            '--------------------------------------------------------
            'property specific error handling

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InternalCrossings(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ErrorHandler

            mblnInternalCrossings = Value

            Exit Property

            '--------------------------------------------------------
            'property specific error handling

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InternalCrossings(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    '= Component methods code =======================================

    ' The main function involved in calculating the point new layout.
    Public Sub DoLayout(ByRef Graph As GmpGraph, ByRef Layout As GdpLayout)
        On Error GoTo ErrorHandler

        Dim objMaxLayout As GdpLayout
        Dim objDominoLayout As GdpDominoLayoutImpl
        Dim objMakeBiConnectedMap As GdpMakeBiConnectedMap
        Dim objOrderSTMap As GmpNodeMap
        Dim objPlanariserCopy As GdpPlaneGraphCopy
        Dim objSourceEdge As GmpEdge = Nothing
        Dim objTargetEdge As GmpEdge = Nothing

        'save a reference to the source graph and layout - these can be
        'Nothing depending on how this layout is being initiated.
        mobjGraph = Graph
        mobjLayout = Layout

        'special case: graph is too small
        If DoSmallLayout Then Exit Sub

        'make a planar copy of the graph
        objPlanariserCopy = MakePlanarisedCopy(objSourceEdge)

        'make the graph biconnected and triconnected by adding virtual edges
        objMakeBiConnectedMap = New GdpMakeBiConnectedMap
        ' Augmentation runs after the source edge is chosen on the copy and before st-ordering.
        objPlanariserCopy.AugmentGraph(objMakeBiConnectedMap)

        'this function creates an order ST_digraph, splits edges if necessary and selects the target edge.
        objOrderSTMap = Make_Reduced_ST_Digraph(objPlanariserCopy, objSourceEdge, objTargetEdge)
        ' create a new layout for the transformed graph
        objMaxLayout = New GdpLayout
        ' The layout is built only after the splits in Make_Reduced_ST_Digraph, so it covers the
        ' nodes those splits add. The parentheses pass CopyGraph as a value, so a ByRef parameter
        ' cannot write back to the property.
        objMaxLayout.Initialise((objPlanariserCopy.CopyGraph), False)
        ' create the Domino Layout Impl component
        objDominoLayout = New GdpDominoLayoutImpl
        objDominoLayout.SourceEdge = objSourceEdge
        objDominoLayout.TargetEdge = objTargetEdge
        objDominoLayout.Order = objOrderSTMap
        objDominoLayout.GridSize = mlngGridSize
        objDominoLayout.DoLayout(objPlanariserCopy.CopyGraph, objMaxLayout)
        'copy maximal layout to the main layout for appropriate edges and orientation.
        objPlanariserCopy.TransformLayout(mobjLayout, objMaxLayout)
        ' Bends are compacted only after the transform, on the caller's layout.
        mobjLayout.CompactAllBends()
        Exit Sub

        '-----------------------------------------------------------------
        'method specific error handling

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoLayout", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ' Test for various cases where the graph is too small to layout.
    ' 2 NodeGraph will be handled locally.
    Private Function DoSmallLayout() As Boolean
        On Error GoTo ErrorHandler

        Dim objEdge As GmpEdge
        Dim objPoint As GmpPoint
        Dim objNode As GmpNode
        Dim intY As Integer

        DoSmallLayout = False

        ' mobjGraph is read here first, so a Nothing graph raises an error that goes through the
        ' handler.
        If mobjGraph.NodeCount <= 2 Then

            ' A graph with no nodes also returns True: bends are removed and nothing is placed.
            DoSmallLayout = True

            'there is no need to make graph biconnected, find source and target
            'edge in the outerface
            mobjLayout.RemoveAllBends()

            Select Case mobjGraph.NodeCount
                Case 1
                    objPoint = mobjLayout(mobjGraph.Nodes.First)
                    objPoint.x = 0
                    objPoint.y = 0
                Case 2
                    If mobjBaseEdge Is Nothing Then
                        objEdge = mobjGraph.Edges.First
                    Else
                        objEdge = mobjBaseEdge
                    End If
                    If objEdge Is Nothing Then
                        ' No edge: the nodes are placed one grid step apart along y.
                        intY = 0
                        For Each objNode In mobjGraph.Nodes
                            objPoint = mobjLayout(objNode)
                            objPoint.x = 0
                            objPoint.y = intY
                            intY = mlngGridSize
                        Next objNode
                        Exit Function
                    End If
                    If mblnBaseFlip Then objEdge = objEdge.Reversal
                    objPoint = mobjLayout(objEdge.Target)
                    objPoint.x = 0
                    objPoint.y = 0
                    objPoint = mobjLayout(objEdge.Source)
                    objPoint.x = 0
                    ' The edge is drawn vertically, with its target at the origin and its source
                    ' one grid step along y. With GridSize 100 the source sits at (0, 100).
                    ' BaseFlip swaps which end is at the origin.
                    objPoint.y = mlngGridSize
            End Select
        End If

        Exit Function

        '-----------------------------------------------------------------
        'method specific error handling

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoSmallLayout", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    'Start with the original graph, embed it, make the embedded sub graph 
    '(split non planar edges if necessary) planar and biconnect the resultant graph. The new
    'source and target node are node and origin of the base edge of the layout (if set) else first node in
    'the node list. The choice of edge to be transformed into spanning tree is made here,
    'planarisation algorithm takes care that it will lead to well-formed st-graph. 
    'Call the SplitMapEdge() function to split the marked edge only if necessary.
    '(i.e, if edge is multiple edge or loop or if target edge is reverse of source edge).
    'Then the object is used to compute st-number by calling SortNodes() function of
    'the directed graph, to ignore loops and add them later to the graph.
    Private Function MakePlanarisedCopy(ByRef objSourceEdge As GmpEdge) As GdpPlaneGraphCopy
        On Error GoTo ErrorHandler

        Dim objPlanariserCopy As New GdpPlaneGraphCopy
        Dim objPlanarSubGraph As GdpPlanarSubGraph
        Dim objSubgraphEdgeList As GmpEdgeList
        Dim objShortestPathInserter As GdpShortestPathInserter

        ' Test to see if the graph is planar, only do a planar subgraph if necesary
        If TestPlanarity() Then
            ' A planar graph is copied with no subgraph edge list.
            objPlanariserCopy.Initialise(mobjGraph, Nothing)
            'there is no need to make graph biconnected, find source and target
            'edge in outerface
            objSourceEdge = SelectSourceEdge(objPlanariserCopy)
        Else

            objPlanarSubGraph = New GdpPlanarSubGraph
            objSubgraphEdgeList = objPlanarSubGraph.DoPlanarSubGraph(mobjGraph)

            objPlanariserCopy.Initialise(mobjGraph, objSubgraphEdgeList)
            ' The copy goes through PlanarHT before SelectSourceEdge walks its face cycles.
            GmpSingletons.TheGraphManager.PlanarHT(objPlanariserCopy.CopyGraph, True, Nothing)

            objSourceEdge = SelectSourceEdge(objPlanariserCopy)


            'do the shortest path insertion
            If mblnEmbedNonPlanar Then
                objShortestPathInserter = New GdpShortestPathInserter
                'see if it is a internal or external graph
                If mblnInternalCrossings Then
                    objShortestPathInserter.OuterEdge = objSourceEdge
                End If
                objShortestPathInserter.DoCommand(objPlanariserCopy, objSubgraphEdgeList)
            End If
        End If

        MakePlanarisedCopy = objPlanariserCopy

        Exit Function

        '-----------------------------------------------------------------
        'method specific error handling

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakePlanarisedCopy", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function TestPlanarity() As Boolean
        On Error GoTo ErrorHandler

        TestPlanarity = False

        'if graph was ordered by the layout then test it by using the layout embedding

        If mblnOrderEdges Then

            ' With OrderEdges set, the layout's own embedding is tried first. If it reports False,
            ' planarity is still tested on the graph itself, so EmbedGraph alone never makes the
            ' result non-planar.
            TestPlanarity = mobjLayout.EmbedGraph

        End If
        'for this new layout should contain the whole graph.
        If Not TestPlanarity Then
            'if graph is not ordered then it should be planarised
            TestPlanarity = GmpSingletons.TheGraphManager.PlanarHT(mobjGraph, True, Nothing)
        End If
        Exit Function

        '-----------------------------------------------------------------
        'method specific error handling

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TestPlanarity", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ' Cannonicaly order the graph. Calculate ST-number. Returns the order adjacency relations
    ' for the STREDUCED graph. In addition to simple ordering of the graph,
    ' the target edge may be marked and divided, the target node may be marked,
    ' loops may be marked, smallest face of a small graph may be catered for.
    ' When a split edge is reversed the order of the reversal edges is wrong.
    '  So we have to reorder the edges.
    Private Function Make_Reduced_ST_Digraph(ByRef objPlaneGraphCopy As GdpPlaneGraphCopy, ByRef objSourceEdge As GmpEdge, ByRef objTargetEdge As GmpEdge) As GmpNodeMap
        On Error GoTo ErrorHandler

        Dim objEdgeList As GmpEdgeList
        Dim dblOrder As Double
        Dim objEdge As GmpEdge
        Dim objNewEdge As GmpEdge
        Dim objNode As GmpNode
        Dim objOrderSTMap As GmpNodeMap

        'select target edge
        objTargetEdge = SelectTargetEdge(objPlaneGraphCopy, objSourceEdge)

        objOrderSTMap = New GmpNodeMap

        'compute st_order for the graph given with the input as the property objSourceEdge(Base edge):st(1).
        'objEdge:st(2) Figure 6.3(a) (in diagram) will be same as the output object objOrderSTMap (which are
        'ordered at every step of the algorithm).
        GmpSingletons.TheGraphManager.BiPolarOrder(objPlaneGraphCopy.CopyGraph, objSourceEdge.Source, objTargetEdge.Target, objOrderSTMap)

        objEdgeList = New GmpEdgeList

        ' Transitive edges are collected first and split in a second loop, because splitting adds
        ' to the CopyGraph whose Edges are enumerated here.
        For Each objEdge In objPlaneGraphCopy.CopyGraph.Edges
            If IsTransitiveEdge(objEdge, objOrderSTMap) Then
                objEdgeList.InsertLast(objEdge)
            End If
        Next objEdge

        'set dblOrder = ((Set order(edge.source) + set order(edge.target))/2
        For Each objEdge In objEdgeList
            ' The inserted node takes the midpoint of its endpoints' st-numbers, so it falls
            ' between them in the order. Orders 3 and 5 give 4, and 3 and 4 give 3.5, which is why
            ' the value is a Double. Both orders are read before the edge is split.
            dblOrder = CDbl(objOrderSTMap(objEdge.Source) + objOrderSTMap(objEdge.Target)) / 2
            objNewEdge = objPlaneGraphCopy.SplitMapEdge(objEdge)
            objNode = objNewEdge.Source
            objOrderSTMap(objNode) = dblOrder
            ' BiPolarOrder has already run, so only the reference needs updating. The caller hands
            ' objTargetEdge to the layout implementation, so it must refer to the new edge rather
            ' than the one that was split.
            If objEdge Is objTargetEdge Then
                objTargetEdge = objNewEdge
            End If
        Next objEdge

        Make_Reduced_ST_Digraph = objOrderSTMap

        Exit Function

        '-----------------------------------------------------------------
        'method specific error handling

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Make_Reduced_ST_Digraph", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function


    'Returns true for an edge which has been marked as transitive.
    Private Function IsTransitiveEdge(ByRef objEdge As GmpEdge, ByRef objOrderST As GmpNodeMap) As Boolean
        On Error GoTo ErrorHandler


        'for a given edge GmpEdge=Objedge the target will be GmpEdge.target = objTNode and source is computed as
        'GmpEdge.source=objSNode. Now the edge is tested against the following conditions:
        'source order is lessthan (source order, target order). And if the target order is grater than the source order
        'value then for every node in the adjacency list of this target node the condition (which evaluates the corr order
        'edge) GmpNode.order>=objSNode.order, is checked. The function will loop for all the connected GmpNodes
        'untill it reaches the target node. Then the function returns the edge as transitive edge.

        Dim objEdgeList As New GmpNodeList
        Dim objNodeQueue As New GmpNodeQueue
        Dim objNode As GmpNode
        Dim objEdgeNode As GmpEdge
        Dim objOppositeNode As GmpNode

        ' An edge whose source is numbered above its target points downward and is never
        ' transitive. Equal numbers still go into the search.
        If objOrderST(objEdge.Source) > objOrderST(objEdge.Target) Then

            IsTransitiveEdge = False

        Else
            objNodeQueue.Push(objEdge.Source)

            While objNodeQueue.Count > 0

                objNode = objNodeQueue.Pop

                'push all outgoing edge of objnode onto objNodeQueue
                For Each objEdgeNode In objNode.AdjEdges

                    ' The edge under test is skipped so that it cannot prove its own transitivity.
                    If Not objEdgeNode Is objEdge Then

                        objOppositeNode = objEdgeNode.Opposite(objNode)
                        ' Only neighbours with a strictly higher st-number are followed, so every
                        ' walked path rises and the search cannot loop. Reaching objEdge.Target by
                        ' such a path makes objEdge transitive.
                        If objOrderST(objOppositeNode) > objOrderST(objNode) Then

                            If Not objEdgeList.Contains(objOppositeNode) Then

                                If objOppositeNode Is objEdge.Target Then
                                    IsTransitiveEdge = True
                                    Exit Function
                                End If
                                objNodeQueue.Push(objOppositeNode)

                            End If
                        End If

                    End If

                Next objEdgeNode

                ' This is reset on each pass, so the function returns False once the queue empties
                ' without reaching the target.
                IsTransitiveEdge = False
            End While
        End If

        Exit Function

        '-----------------------------------------------------------------
        'method specific error handling

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsTransitiveEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ' Returns a source edge for the spanning tree decompositon.
    ' If the base edge is specified, then the face on the base edge is used.
    ' Otherwise a face is choosen by FindMaxFace and, around it, the edge whose
    ' source node has the larger node degree is taken.
    ' Taking the face around a large node assures that dangling parts of the graph are cut off first.
    Private Function SelectSourceEdge(ByRef objPlaneGraphCopy As GdpPlaneGraphCopy) As GmpEdge
        On Error GoTo ErrorHandler

        Dim objEdge As GmpEdge
        Dim intNodeDegree As Integer
        Dim intNodeCount As Integer
        Dim objTempEdge As GmpEdge
        Dim objSourceEdge As GmpEdge = Nothing


        'select source edge on the face of the base edge
        objEdge = FindMaxFaceOnEdge(objPlaneGraphCopy, mobjBaseEdge)
        ' A Nothing result from FindMaxFaceOnEdge falls back to the face from FindMaxFace.
        If objEdge Is Nothing Then
            objEdge = FindMaxFace(objPlaneGraphCopy)
            'take the edge around the face whose source has the largest degree
            intNodeCount = 0
            objTempEdge = objEdge
            ' This walks the face cycle of objEdge exactly once, stopping when it comes back to
            ' objEdge.
            Do
                intNodeDegree = objTempEdge.Source.Degree
                ' The comparison is strict, so among sources of equal degree the first edge met
                ' from objEdge wins. intNodeCount starts at 0, so any source of degree 1 or more
                ' can be taken.
                If intNodeDegree > intNodeCount Then
                    objSourceEdge = objTempEdge
                    intNodeCount = intNodeDegree
                End If
                objTempEdge = objTempEdge.FaceCycleSucc
            Loop Until objTempEdge Is objEdge
            objEdge = objSourceEdge
        End If

        ' Return the selected source edge.
        SelectSourceEdge = IIf(mblnBaseFlip, objEdge.Reversal, objEdge)

        Exit Function

        '-----------------------------------------------------------------
        'method specific error handling

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SelectSourceEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ' The target edge is the edge in outer face corresponding to the 
    ' base edge. It is the edge halfway round the face cycle of the source edge.
    Private Function SelectTargetEdge(ByRef objPlaneGraphCopy As GdpPlaneGraphCopy, ByRef objSourceEdge As GmpEdge) As GmpEdge
        On Error GoTo ErrorHandler

        Dim intAcc As Integer
        Dim intFaceLength As Integer
        Dim objEdge As GmpEdge

        'walk the face that contains the source edge and return the edge
        'halfway round the face cycle.
        intAcc = 0
        SelectTargetEdge = Nothing
        ' CInt rounds halves to even, so odd faces round either way: a face of 5 edges gives 2, of
        ' 7 gives 4, and of 6 gives 3. A face of 1 edge gives 0, which intAcc never equals after
        ' its first increment, so Nothing is returned.
        intFaceLength = CInt(FaceCycleLength(objSourceEdge) / 2)

        objEdge = objSourceEdge
        Do
            intAcc = intAcc + 1
            ' intAcc counts the source edge as 1, so the returned edge lies intFaceLength - 1
            ' steps along the face cycle. For a face of 6 edges that is two FaceCycleSucc steps
            ' from the source edge, and for a face of 2 edges it is the source edge itself.
            If intAcc = intFaceLength Then
                SelectTargetEdge = objEdge
                Exit Do
            End If
            objEdge = objEdge.FaceCycleSucc
        Loop Until objEdge Is objSourceEdge

        Exit Function

        '-----------------------------------------------------------------
        'method specific error handling

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SelectTargetEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

End Class

' Turns a ranked graph into a layered hierarchy for drawing. Each original node's copy goes into
' the layer of its rank, and any in-copy edge whose source rank is not below its target rank is
' reversed in the copy. An edge spanning several ranks is split into a chain with one dummy node
' per rank in between. Rank and lock flags are kept in arrays indexed by copy node Index, and each
' rank owns one layer object. Initialise must run first: it builds the layers, then creates the
' crossing counter, which is handed this object and serves the crossing functions; afterwards
' callers can save, restore or shuffle node order in every layer.
Option Strict Off
Option Explicit On

Imports i2.Notebook.GraphPack

Public Class GdpHierarchy
    '=========================================================================
    '
    ' File:      GdpHierarchy.cls
    '
    ' Summary:  Class to organise the internal representation of a hierarchical graph
    '
    '=========================================================================

    Private Const strCOMPONENT_NAME  As String = "GdpHierarchy"


    ''' <summary>
    ''' Original graph taken from the copy; its nodes and edges drive the build, and Clear only
    ''' releases anything while this is set.
    ''' </summary>
    Private mobjGraph As GmpGraph
    Private mobjGraphCopy As GdpGraphCopy
    ''' <summary>
    ''' Indexed by copy node Index, including dummy nodes; a node never placed in a layer keeps rank
    ''' 0, which the Layer property maps to Nothing.
    ''' </summary>
    Private mlngNodeRankArray() As Integer ' note: rank is non-zero based
    ''' <summary>
    ''' Same indexing and size as the rank array; the build sets entries from 1 upward to False, and
    ''' within this class only the NodeLock setter changes them.
    ''' </summary>
    Private mblnNodeLockArray() As Boolean ' note: rank is non-zero based
    ''' <summary>
    ''' Layers run from 1 to this value; it is reset to 0 on user abort, so every per-rank loop in
    ''' this class then does nothing.
    ''' </summary>
    Private mlngMaxRank As Integer ' note: rank is non-zero based
    ''' <summary>
    ''' Holds one layer per rank from 1 to mlngMaxRank; element 0 is never filled.
    ''' </summary>
    Private mobjLayerArray() As GdpLayer
    ''' <summary>
    ''' Set by SetMaxDimensions: the most nodes held by any single layer.
    ''' </summary>
    Private mlngMaxLayerNodes As Integer
    ''' <summary>
    ''' Set by SetMaxDimensions: the largest total out-degree of any single layer.
    ''' </summary>
    Private mlngMaxLayerEdges As Integer
    Private mobjCrossingCounter As GdpCrossingCounter

    ''' <summary>
    ''' NodeRanks maps original nodes to ranks of 1 or more. Returns False without an error when the
    ''' user aborts during the layer build; other errors are saved and re-raised.
    ''' </summary>
    Public Function Initialise(ByRef GraphCopy As GdpGraphCopy, ByRef NodeRanks As GmpNodeMap) As Boolean

        On Error GoTo ErrorHandler

        Initialise = False

        mobjGraph = GraphCopy.OriginalGraph
        mobjGraphCopy = GraphCopy

        ' On abort the crossing counter is never created, so the crossing functions must not be
        ' called after a False result.
        If Not BuildHierarchyLayers(NodeRanks) Then
            Exit Function
        End If

        ' Created only after the layers exist, because its Initialise is given this object and can
        ' read the layers through it.
        mobjCrossingCounter = New GdpCrossingCounter
        mobjCrossingCounter.Initialise(Me)
        Initialise = True

        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise", False)
        TheErrorManager.ReRaiseSavedErr(False)
        Initialise = False
    End Function

    ''' <summary>
    ''' Releases the layers, arrays, crossing counter and graph references. It does nothing if
    ''' Initialise never stored a graph, so calling it twice is harmless.
    ''' </summary>
    Public Sub Clear()
        On Error GoTo ErrorHandler

        Dim Rank As Integer

        If mobjGraph Is Nothing = False Then

            For Rank = 1 To mlngMaxRank
                mobjLayerArray(Rank) = Nothing
            Next Rank

            mobjLayerArray = Nothing
            mlngNodeRankArray = Nothing
            mblnNodeLockArray = Nothing
            mobjCrossingCounter = Nothing
            mobjGraphCopy = Nothing
            mobjGraph = Nothing
        End If

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrorHandler

        mobjGraph = Nothing
        mobjGraphCopy = Nothing
        mobjCrossingCounter = Nothing

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Runs Clear; unlike the other handlers, its error handler shows the saved error rather than
    ''' re-raising it.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        On Error GoTo ErrorHandler

        Clear()

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        TheErrorManager.DisplaySavedErrAsException()
    End Sub

    ''' <summary>
    ''' Counts dummy nodes and the highest rank in a first pass, sizes the arrays, places node
    ''' copies in per-rank lists, then splits long edges. From those lists it builds one layer per
    ''' rank.
    ''' </summary>
    Private Function BuildHierarchyLayers(ByRef objNodeRanks As GmpNodeMap) As Boolean
        On Error GoTo ErrorHandler

        ' This is the main hierarchy routine - the others are helper routines for this routine.

        Dim Rank As Integer
        Dim MaxIndex As Integer
        Dim EdgeRank As Integer
        Dim RankBank As Integer
        Dim TargetRank As Integer
        Dim SourceRank As Integer
        Dim DummyCount As Integer
        Dim GraphEdge As GmpEdge
        Dim GraphNodeList() As GmpNodeList
        Dim GraphNode As GmpNode
        Dim GraphNode1 As GmpNode
        Dim GraphNode2 As GmpNode
        Dim CopyNode2 As GmpNode
        Dim CopyEdge As GmpEdge
        Dim CopyNode As GmpNode

        BuildHierarchyLayers = False

        ' On the first pass, calculate the number of dummy nodes
        ' that will be needed

        mlngMaxRank = 0

        DummyCount = 0

        ' For each edge
        For Each GraphEdge In mobjGraph.Edges
            ' Edges not held by the copy are skipped here and in the splitting pass, so they add
            ' no dummies and do not raise the maximum rank.
            If mobjGraphCopy.ContainsEdge(GraphEdge) Then
                GraphNode1 = GraphEdge.Source
                SourceRank = objNodeRanks.Item(GraphNode1)
                GraphNode2 = GraphEdge.Target
                TargetRank = objNodeRanks.Item(GraphNode2)

                If SourceRank < TargetRank Then
                    ' One dummy is needed per rank strictly between the ends; for ranks 2 and 5
                    ' this adds 2, for the dummies on ranks 3 and 4.
                    DummyCount = DummyCount + TargetRank - SourceRank - 1
                    mlngMaxRank = IIf(TargetRank > mlngMaxRank, TargetRank, mlngMaxRank)
                ElseIf SourceRank > TargetRank Then
                    DummyCount = DummyCount + SourceRank - TargetRank - 1
                    mlngMaxRank = IIf(SourceRank > mlngMaxRank, SourceRank, mlngMaxRank)
                Else
                    ' Same-rank edges add no dummies but can still raise the maximum rank. Nodes
                    ' without edges are also checked after this loop.
                    mlngMaxRank = IIf(SourceRank > mlngMaxRank, SourceRank, mlngMaxRank)
                End If
            End If
        Next

        ' Needed so a node with no in-copy edges still sets the maximum rank if it is the highest.
        For Each GraphNode In mobjGraph.Nodes
            Rank = objNodeRanks.Item(GraphNode)
            mlngMaxRank = IIf(Rank > mlngMaxRank, Rank, mlngMaxRank)
        Next

        ' Dummy nodes go into the same rank and lock arrays, so each dummy counted above needs a
        ' slot beyond the copy's NodeIndex.
        MaxIndex = mobjGraphCopy.CopyGraph.NodeIndex + DummyCount

        ReDim mlngNodeRankArray(MaxIndex)
        ReDim mblnNodeLockArray(MaxIndex)

        ' Resets entries starting at 1; entry 0 is left at its default.
        For Rank = 1 To MaxIndex
            mlngNodeRankArray(Rank) = 0
            mblnNodeLockArray(Rank) = False
        Next Rank

        ' Initialise the layer pointer array
        ReDim GraphNodeList(mlngMaxRank)

        For Rank = 1 To mlngMaxRank
            GraphNodeList(Rank) = New GmpNodeList
        Next Rank

        ' Copy the nodes into the required layer
        For Each GraphNode In mobjGraph.Nodes
            ' On abort the layers are never built and mlngMaxRank becomes 0.
            If CheckForUserAbort() Then
                GoTo UserAbort
            End If

            Rank = objNodeRanks.Item(GraphNode)
            CopyNode = mobjGraphCopy.CopyNode(GraphNode)
            ' Ranks are stored by the copy node's Index, since the layers and later lookups work
            ' with copy nodes, not originals.
            mlngNodeRankArray(CopyNode.Index) = Rank
            ' Nodes enter each layer in graph iteration order, which becomes the layer's starting
            ' order.
            GraphNodeList(Rank).InsertLast(CopyNode)
        Next

        ' Iterate through the edges constructing the dummy nodes

        For Each GraphEdge In mobjGraph.Edges

            If CheckForUserAbort() Then
                GoTo UserAbort
            End If

            If mobjGraphCopy.ContainsEdge(GraphEdge) Then
                GraphNode1 = GraphEdge.Source
                SourceRank = objNodeRanks.Item(GraphNode1)
                GraphNode2 = GraphEdge.Target
                TargetRank = objNodeRanks.Item(GraphNode2)

                ' Dummies fill the ranks strictly between source and target.
                If SourceRank < TargetRank Then
                    EdgeRank = SourceRank + 1
                    RankBank = TargetRank - 1
                Else
                    ' Equal ranks also take this branch and are reversed, but then the dummy range
                    ' is empty. For source rank 5 and target rank 2, the edge is reversed and
                    ' dummies go on ranks 3 and 4.
                    mobjGraphCopy.ReverseEdge(GraphEdge)
                    EdgeRank = TargetRank + 1
                    RankBank = SourceRank - 1
                End If

                ' Starts from the first copy edge of the chain that represents this original edge.
                CopyEdge = mobjGraphCopy.CopyChain(GraphEdge).First

                For Rank = EdgeRank To RankBank
                    ' Each split returns an edge whose source is the new dummy, and the next split
                    ' works on that edge. For ranks 3 to 4, the first dummy lands on rank 3 and
                    ' the second on rank 4, in chain order.
                    CopyEdge = mobjGraphCopy.SplitEdge(CopyEdge)
                    CopyNode2 = CopyEdge.Source
                    mlngNodeRankArray(CopyNode2.Index) = Rank
                    ' Dummies are appended after the real nodes already in that rank's list.
                    GraphNodeList(Rank).InsertLast(CopyNode2)
                Next

            End If
        Next

        ' Construct the hierarchy layer objects

        ReDim mobjLayerArray(mlngMaxRank)
        ' Each layer is given this hierarchy, its node list and its rank.
        For Rank = 1 To mlngMaxRank
            mobjLayerArray(Rank) = New GdpLayer
            mobjLayerArray(Rank).Initialise(Me, GraphNodeList(Rank), Rank)
        Next Rank

        ' Must follow layer construction, because it reads each layer's Length and nodes.
        SetMaxDimensions()

        BuildHierarchyLayers = True

        Exit Function

' Returns False with no error raised, leaving the rank and lock arrays filled but no layers.
UserAbort:
        mlngMaxRank = 0
        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BuildHierarchyLayers", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Finds the widest layer by node count and by edge count, where a layer's edge count sums its
    ''' nodes' out-degrees. Nodes with out-degrees 2, 0 and 3 give 5.
    ''' </summary>
    Private Sub SetMaxDimensions()
        On Error GoTo ErrorHandler

        Dim LayerEdgeCount As Integer
        Dim NodeId As Integer
        Dim NodeCount As Integer
        Dim Rank As Integer
        Dim CurrentLayer As GdpLayer
        Dim CurrentNode As GmpNode

        mlngMaxLayerNodes = 0
        mlngMaxLayerEdges = 0

        For Rank = 1 To mlngMaxRank
            CurrentLayer = mobjLayerArray(Rank)
            NodeCount = CurrentLayer.Length

            If NodeCount > mlngMaxLayerNodes Then mlngMaxLayerNodes = NodeCount

            LayerEdgeCount = 0
            For NodeId = 1 To NodeCount
                CurrentNode = CurrentLayer.Node(NodeId)
                LayerEdgeCount = LayerEdgeCount + CurrentNode.OutDegree
            Next NodeId

            If LayerEdgeCount > mlngMaxLayerEdges Then mlngMaxLayerEdges = LayerEdgeCount
        Next Rank

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SetMaxDimensions", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Default property: Upward maps to Downward, and any other value maps to Upward.
    ''' </summary>
    Default Public ReadOnly Property OppositeDirection(ByVal Direction As GdpPublicEnums.GdpHierarchyDirection) As GdpPublicEnums.GdpHierarchyDirection
        Get
            On Error GoTo ErrorHandler

            OppositeDirection = IIf(Direction = GdpPublicEnums.GdpHierarchyDirection.Upward, GdpPublicEnums.GdpHierarchyDirection.Downward, GdpPublicEnums.GdpHierarchyDirection.Upward)

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OppositeDirection(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property GraphCopy() As GdpGraphCopy
        Get
            On Error GoTo ErrorHandler

            GraphCopy = mobjGraphCopy

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GraphCopy(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property MaxLayerNodes() As Integer
        Get
            On Error GoTo ErrorHandler

            MaxLayerNodes = mlngMaxLayerNodes

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MaxLayerNodes(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property MaxLayerEdges() As Integer
        Get
            On Error GoTo ErrorHandler

            MaxLayerEdges = mlngMaxLayerEdges

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MaxLayerEdges(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property MaxRank() As Integer
        Get
            On Error GoTo ErrorHandler

            MaxRank = mlngMaxRank

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MaxRank(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property Layer(ByVal Rank As Integer) As GdpLayer
        Get
            On Error GoTo ErrorHandler

            ' Ranks outside 1 to mlngMaxRank return Nothing instead of raising an error, which
            ' covers rank 0 and the aborted state.
            If Rank < 1 Or Rank > mlngMaxRank Then
                Layer = Nothing
            Else
                Layer = mobjLayerArray(Rank)
            End If

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Layer(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property NodeLayer(ByVal Node As GmpNode) As GdpLayer
        Get
            On Error GoTo ErrorHandler

            ' A node whose stored rank is 0 yields Nothing through the Layer range check.
            NodeLayer = Layer(NodeRank(Node))

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeLayer(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property NodeRank(ByVal Node As GmpNode) As Integer
        Get
            On Error GoTo ErrorHandler

            ' Takes a copy node; an Index beyond the array's bounds raises an error, which is
            ' saved and re-raised.
            NodeRank = mlngNodeRankArray(Node.Index)

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeRank(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property NodePos(ByVal Node As GmpNode) As Integer
        Get
            On Error GoTo ErrorHandler

            ' Fails if the node's layer is Nothing, because it calls NodePos on that layer.
            NodePos = NodeLayer(Node).NodePos(Node)

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodePos(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    ''' <summary>
    ''' Flags are stored per copy node Index; this class only stores them and never reads them
    ''' itself.
    ''' </summary>
    Public Property NodeLock(ByVal Node As GmpNode) As Boolean
        Get
            On Error GoTo ErrorHandler

            NodeLock = mblnNodeLockArray(Node.Index)

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeLock(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ErrorHandler

            mblnNodeLockArray(Node.Index) = Value

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeLock(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public Function CrossCount() As Integer
        On Error GoTo ErrorHandler

        ' This and the following crossing functions only forward to the crossing counter, so each
        ' needs a successful Initialise first.
        CrossCount = mobjCrossingCounter.CrossCount()

        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CrossCount", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Function CrossCount2(ByRef Layer As GdpLayer, ByVal AdjDir As GdpPublicEnums.GdpHierarchyDirection) As Integer
        On Error GoTo ErrorHandler

        CrossCount2 = mobjCrossingCounter.CrossCount2(Layer, AdjDir)

        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CrossCount2", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Function CrossDelta2(ByRef Layer As GdpLayer, ByRef Pos As Integer, ByVal AdjDir As GdpPublicEnums.GdpHierarchyDirection) As Integer
        On Error GoTo ErrorHandler

        ' Pos is passed on by reference, so the counter may change the caller's variable.
        CrossDelta2 = mobjCrossingCounter.CrossDelta2(Layer, Pos, AdjDir)

        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CrossDelta2", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Function CrossCount3(ByRef Layer As GdpLayer) As Integer
        On Error GoTo ErrorHandler

        CrossCount3 = mobjCrossingCounter.CrossCount3(Layer)

        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CrossCount3", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Function CrossDelta3(ByRef Layer As GdpLayer, ByRef Pos As Integer) As Integer
        On Error GoTo ErrorHandler

        CrossDelta3 = mobjCrossingCounter.CrossDelta3(Layer, Pos)

        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CrossDelta3", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Records each node's 1-based position within its layer, keyed by node. If the map passed in
    ''' is Nothing, a new one is created and handed back through the ByRef argument; otherwise
    ''' existing entries are overwritten.
    ''' </summary>
    Public Sub StoreNodePos(ByRef OldNodePos As GmpNodeMap)
        On Error GoTo ErrorHandler

        Dim Rank As Integer
        Dim NodeId As Integer
        Dim NodeCount As Integer
        Dim LayerObj As GdpLayer
        Dim GraphNode As GmpNode

        If OldNodePos Is Nothing Then
            OldNodePos = New GmpNodeMap
        End If

        For Rank = 1 To mlngMaxRank
            LayerObj = mobjLayerArray(Rank)

            NodeCount = LayerObj.Length

            For NodeId = 1 To NodeCount
                GraphNode = LayerObj.Node(NodeId)
                OldNodePos.Item(GraphNode) = NodeId
            Next NodeId
        Next Rank

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "StoreNodePos", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Asks each layer to reorder itself from a map of the kind StoreNodePos fills, so a saved
    ''' ordering can be brought back after trying others.
    ''' </summary>
    Public Sub RestoreNodePos(ByRef NewNodePos As GmpNodeMap)
        On Error GoTo ErrorHandler

        Dim Rank As Integer
        Dim LayerObj As GdpLayer

        For Rank = 1 To mlngMaxRank
            LayerObj = mobjLayerArray(Rank)

            LayerObj.SetNodePos(NewNodePos)
        Next Rank

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RestoreNodePos", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Shuffles the node order in every layer independently; ranks and layer membership are not
    ''' changed.
    ''' </summary>
    Public Sub Shuffle()
        On Error GoTo ErrorHandler

        Dim Rank As Integer
        Dim LayerObj As GdpLayer

        For Rank = 1 To mlngMaxRank
            LayerObj = mobjLayerArray(Rank)

            LayerObj.Shuffle()
        Next Rank

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Shuffle", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub
End Class

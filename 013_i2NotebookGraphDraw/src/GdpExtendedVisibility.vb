' Computes a visibility layout for a graph whose nodes carry ordered lists of upward ("above") and
' downward ("below") edges and whose edges have reversals and face-cycle successors. Each node
' becomes a horizontal segment from X1 to X2 at height Y1 to Y2, and each edge becomes a vertical
' segment at X from Y1 to Y2. DoExtendedVisibility finds the source and sink nodes and assigns Y
' by longest paths upward through the graph. It then builds a dual graph of faces and assigns X by
' longest paths through that dual. The dual is discarded at the end, while the coordinate arrays
' stay readable through the indexed properties until the object is terminated.
Option Strict Off
Option Explicit On

Imports i2.Notebook.GraphPack

Public Class GdpExtendedVisibility
    ''' <summary>
    ''' Passed to the error manager so saved errors name this class.
    ''' </summary>
    Private Const strCOMPONENT_NAME As String = "GdpExtendedVisibility"
    ''' <summary>
    ''' Graph from the latest DoExtendedVisibility call; the coordinate arrays are sized from it.
    ''' </summary>
    Private mobjGraph As GmpGraph
    ''' <summary>
    ''' Minimum horizontal gap, used as the weight of every face-to-face dual edge.
    ''' </summary>
    Private mdblDeltaX As Double
    ''' <summary>
    ''' Minimum vertical gap added between a node's top and the bottom of any node above it.
    ''' </summary>
    Private mdblDeltaY As Double
    ''' <summary>
    ''' Optional per-node widths and heights; when Nothing, NodeWidth and NodeHeight return 0.
    ''' </summary>
    Private mobjNodeWidths As GmpNodeMap
    Private mobjNodeHeights As GmpNodeMap
    ''' <summary>
    ''' Per-node edge lists: edges leaving upward and edges arriving from below, in embedding order.
    ''' </summary>
    Private mobjAboveTable As GmpNodeMap
    Private mobjBelowTable As GmpNodeMap
    ''' <summary>
    ''' Node with no below edges and node with no above edges; if several qualify, the last one
    ''' enumerated wins.
    ''' </summary>
    Private mobjNodeS As GmpNode
    Private mobjNodeT As GmpNode
    ''' <summary>
    ''' Per-node coordinates indexed by Node.Index, filled by DoExtendedVisibility.
    ''' </summary>
    Private mdblNodeX1() As Double
    Private mdblNodeX2() As Double
    Private mdblNodeY1() As Double
    Private mdblNodeY2() As Double
    ''' <summary>
    ''' Per-edge coordinates indexed by Edge.Index; both halves of a reversal pair are written.
    ''' </summary>
    Private mdblEdgeX() As Double
    Private mdblEdgeY1() As Double
    Private mdblEdgeY2() As Double

    ''' <summary>
    ''' True only while DoSimpleVisibility is running; it suppresses the node-width dual edges.
    ''' </summary>
    Private mblnSimpleMode As Boolean
    ''' <summary>
    ''' Face graph and its two outer-face nodes; these exist only between MakeDualGraph and
    ''' ReleaseDualGraph.
    ''' </summary>
    Private mobjDualGraph As GmpGraph
    Private mobjDualNodeS As GmpNode
    Private mobjDualNodeT As GmpNode
    ''' <summary>
    ''' Maps each edge to the dual node of the face that edge lies on.
    ''' </summary>
    Private mobjDualNodeOfEdge As GmpEdgeMap
    ''' <summary>
    ''' Maps each dual edge to the minimum X distance it enforces.
    ''' </summary>
    Private mobjDualEdgeWeights As GmpEdgeMap

    Public ReadOnly Property Graph() As GmpGraph
        Get
            On Error GoTo ErrorHandler

            Graph = mobjGraph

            Exit Property

ErrorHandler:
            ' Every member follows this pattern: save the error under the component and member
            ' names, then re-raise it to the caller.
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property DeltaX() As Double
        Get
            On Error GoTo ErrorHandler

            DeltaX = mdblDeltaX

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DeltaX(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property DeltaY() As Double
        Get
            On Error GoTo ErrorHandler

            DeltaY = mdblDeltaY

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DeltaY(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    ''' <summary>
    ''' Default indexed property; returning 0 when no height map was given is how simple mode gets
    ''' zero-height nodes.
    ''' </summary>
    Default Public ReadOnly Property NodeHeight(ByVal Node As GmpNode) As Double
        Get
            On Error GoTo ErrorHandler

            If mobjNodeHeights Is Nothing Then
                NodeHeight = 0
            Else
                NodeHeight = mobjNodeHeights.Item(Node)
            End If

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeHeight(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property NodeWidth(ByVal Node As GmpNode) As Double
        Get
            On Error GoTo ErrorHandler

            If mobjNodeWidths Is Nothing Then
                NodeWidth = 0
            Else
                NodeWidth = mobjNodeWidths.Item(Node)
            End If

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeWidth(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    ''' <summary>
    ''' Reads the array filled by the last run; before any run the array is unallocated and the
    ''' access raises through the handler.
    ''' </summary>
    Public ReadOnly Property NodeX1(ByVal Node As GmpNode) As Double
        Get
            On Error GoTo ErrorHandler

            NodeX1 = mdblNodeX1(Node.Index)

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeX1(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property NodeX2(ByVal Node As GmpNode) As Double
        Get
            On Error GoTo ErrorHandler

            NodeX2 = mdblNodeX2(Node.Index)

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeX2(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property NodeY1(ByVal Node As GmpNode) As Double
        Get
            On Error GoTo ErrorHandler

            NodeY1 = mdblNodeY1(Node.Index)

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeY1(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property NodeY2(ByVal Node As GmpNode) As Double
        Get
            On Error GoTo ErrorHandler

            NodeY2 = mdblNodeY2(Node.Index)

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeY2(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    ''' <summary>
    ''' Each edge's X is shared with its reversal, because both are written from the same face
    ''' value.
    ''' </summary>
    Public ReadOnly Property EdgeX(ByVal Edge As GmpEdge) As Double
        Get
            On Error GoTo ErrorHandler

            EdgeX = mdblEdgeX(Edge.Index)

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EdgeX(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property EdgeY1(ByVal Edge As GmpEdge) As Double
        Get
            On Error GoTo ErrorHandler

            EdgeY1 = mdblEdgeY1(Edge.Index)

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EdgeY1(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property EdgeY2(ByVal Edge As GmpEdge) As Double
        Get
            On Error GoTo ErrorHandler

            EdgeY2 = mdblEdgeY2(Edge.Index)

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EdgeY2(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    ''' <summary>
    ''' Both gaps start at 80, but DoExtendedVisibility overwrites them with its arguments, and
    ''' DoSimpleVisibility defaults them to 1.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrorHandler

        mblnSimpleMode = False
        mobjGraph = Nothing
        mdblDeltaX = 80#
        mdblDeltaY = 80#
        mobjNodeWidths = Nothing
        mobjNodeHeights = Nothing
        mobjAboveTable = Nothing
        mobjBelowTable = Nothing
        mobjNodeS = Nothing
        mobjNodeT = Nothing
        mobjDualGraph = Nothing
        mobjDualNodeS = Nothing
        mobjDualNodeT = Nothing
        mobjDualNodeOfEdge = Nothing
        mobjDualEdgeWeights = Nothing

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub New()
        MyBase.New()
        ' Runs the initializer so the defaults are set before any call.
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        On Error GoTo ErrorHandler

        ' The work arrays are only erased when a graph was assigned, because only then were they
        ' allocated.
        If Not (mobjGraph Is Nothing) Then
            ReleaseWorkArrays()
            mobjGraph = Nothing
        End If
        mobjNodeWidths = Nothing
        mobjNodeHeights = Nothing
        mobjAboveTable = Nothing
        mobjBelowTable = Nothing
        mobjNodeS = Nothing
        mobjNodeT = Nothing
        ReleaseDualGraph()

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        ' During termination the error is displayed rather than re-raised.
        TheErrorManager.DisplaySavedErrAsException()
    End Sub

    Private Sub AllocateWorkArrays()
        On Error GoTo ErrorHandler

        ' ReDim takes an upper bound, so each array holds NodeIndex + 1 slots, indexed 0 through
        ' NodeIndex.
        ReDim mdblNodeX1(mobjGraph.NodeIndex)
        ReDim mdblNodeX2(mobjGraph.NodeIndex)
        ReDim mdblNodeY1(mobjGraph.NodeIndex)
        ReDim mdblNodeY2(mobjGraph.NodeIndex)
        ReDim mdblEdgeX(mobjGraph.EdgeIndex)
        ReDim mdblEdgeY1(mobjGraph.EdgeIndex)
        ReDim mdblEdgeY2(mobjGraph.EdgeIndex)

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AllocateWorkArrays", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Private Sub ReleaseWorkArrays()
        On Error GoTo ErrorHandler

        ' Erase returns the dynamic arrays to the unallocated state.
        Erase mdblNodeX1
        Erase mdblNodeX2
        Erase mdblNodeY1
        Erase mdblNodeY2
        Erase mdblEdgeX
        Erase mdblEdgeY1
        Erase mdblEdgeY2

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReleaseWorkArrays", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub DoSimpleVisibility(ByRef Graph As GmpGraph, ByRef AboveTable As GmpNodeMap, ByRef BelowTable As GmpNodeMap,
       Optional ByRef DeltaX As Double = 1.0#, Optional ByRef DeltaY As Double = 1.0#)
        On Error GoTo ErrorHandler

        ' Simple mode passes Nothing for both size maps, so nodes are points and no width edges
        ' are added to the dual.
        mblnSimpleMode = True

        DoExtendedVisibility(Graph, AboveTable, BelowTable, Nothing, Nothing, DeltaX, DeltaY)
        mblnSimpleMode = False

        Exit Sub

ErrorHandler:
        ' The flag is cleared on failure too; otherwise a later extended run would silently skip
        ' width edges.
        mblnSimpleMode = False
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoSimpleVisibility", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub DoExtendedVisibility(ByRef Graph As GmpGraph, ByRef AboveTable As GmpNodeMap, ByRef BelowTable As GmpNodeMap,
        ByRef NodeWidths As GmpNodeMap, ByRef NodeHeights As GmpNodeMap, ByRef DeltaX As Double,
        ByRef DeltaY As Double)
        On Error GoTo ErrorHandler

        Dim dblA As Double
        Dim dblA2 As Double
        Dim lngI As Integer
        Dim objAboveList As GmpEdgeList
        Dim objBelowList As GmpEdgeList
        Dim objAPLs As GmpNodeMap
        Dim objNPLs As GmpNodeMap
        Dim objEdge As GmpEdge
        Dim objNode As GmpNode

        ' The arguments are stored in fields because the helper methods read them instead of
        ' taking parameters.
        mobjGraph = Graph
        mobjAboveTable = AboveTable
        mobjBelowTable = BelowTable
        mdblDeltaX = DeltaX
        mdblDeltaY = DeltaY
        mobjNodeWidths = NodeWidths
        mobjNodeHeights = NodeHeights

        ' A node with no below edges becomes S and one with no above edges becomes T;
        ' MakeDualGraph walks the outer face between them.
        For Each objNode In mobjGraph.Nodes
            objBelowList = mobjBelowTable.Item(objNode)
            If objBelowList.Count = 0 Then mobjNodeS = objNode
            objAboveList = mobjAboveTable.Item(objNode)
            If objAboveList.Count = 0 Then mobjNodeT = objNode
        Next objNode

        ' Must follow the graph assignment, since the sizes come from mobjGraph.
        AllocateWorkArrays()

        ' Y comes first and is independent of the dual graph.
        objAPLs = LongestPathLengths()

        For Each objNode In mobjGraph.Nodes
            dblA = objAPLs.Item(objNode)
            ' A node spans from its longest-path value to that value plus its height.
            dblA2 = dblA + NodeHeight(objNode)
            mdblNodeY1(objNode.Index) = dblA
            mdblNodeY2(objNode.Index) = dblA2
            objAboveList = mobjAboveTable.Item(objNode)
            ' Above edges start at the node's top, and their reversals end there; below edges
            ' start at its bottom. Each half therefore gets its own source end in Y1 and the other
            ' end in Y2, provided every reversal sits in the other endpoint's opposite list.
            For Each objEdge In objAboveList
                mdblEdgeY1(objEdge.Index) = dblA2
                mdblEdgeY2(objEdge.Reversal.Index) = dblA2
            Next objEdge
            objBelowList = mobjBelowTable.Item(objNode)
            For Each objEdge In objBelowList
                mdblEdgeY1(objEdge.Index) = dblA
                mdblEdgeY2(objEdge.Reversal.Index) = dblA
            Next objEdge
        Next objNode

        ' The dual must be built after S and T are known, because the outer face is split between
        ' them.
        MakeDualGraph()

        objNPLs = LongestDualPathLengths()

        For Each objNode In mobjGraph.Nodes
            lngI = objNode.Index
            ' A node's left end is the X distance of the face to its left; its right end is the
            ' distance of the face to its right, minus one gap.
            mdblNodeX1(lngI) = objNPLs.Item(LeftDualOfNode(objNode))
            ' Example: with the left face at 0, a width of 40 and a DeltaX of 80, the width edge
            ' pushes the right face to at least 80, so X2 is at least 0.
            mdblNodeX2(lngI) = objNPLs.Item(RightDualOfNode(objNode)) - mdblDeltaX
            objAboveList = mobjAboveTable.Item(objNode)
            ' Only above edges are visited; their reversals receive the same X, which covers each
            ' pair once.
            For Each objEdge In objAboveList
                lngI = objEdge.Index
                mdblEdgeX(lngI) = objNPLs.Item(DualOfEdge(objEdge))
                mdblEdgeX(objEdge.Reversal.Index) = mdblEdgeX(lngI)
            Next objEdge
        Next objNode

        ' The dual is freed here, so LeftDualOfNode, RightDualOfNode and DualOfEdge only work
        ' during a run.
        ReleaseDualGraph()

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoExtendedVisibility", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Private Function LongestPathLengths() As GmpNodeMap
        On Error GoTo ErrorHandler

        Dim dblA As Double
        Dim dblA2 As Double
        Dim dblB As Double
        Dim lngDeg As Integer
        Dim objAboveList As GmpEdgeList
        Dim objDegs As GmpNodeMap
        Dim objBelowList As GmpEdgeList
        Dim objQueue As GmpNodeQueue
        Dim objEdge As GmpEdge
        Dim objNode1 As GmpNode
        Dim objNode2 As GmpNode

        ' Longest-path layering over the upward edges, processed in topological order with Kahn's
        ' queue; every node starts at 0.
        LongestPathLengths = New GmpNodeMap
        objDegs = New GmpNodeMap
        objQueue = New GmpNodeQueue
        ' A node's in-degree is the size of its below list, and nodes without any below edges seed
        ' the queue.
        For Each objNode1 In mobjGraph.Nodes
            objBelowList = mobjBelowTable.Item(objNode1)
            lngDeg = objBelowList.Count
            objDegs.Item(objNode1) = lngDeg
            LongestPathLengths.Item(objNode1) = 0.0#
            If lngDeg = 0 Then objQueue.Push(objNode1)
        Next objNode1
        ' A node is popped only after all its lower neighbours are done, so its value is final
        ' when it propagates. Nodes on a cycle never reach degree 0 and keep whatever value they
        ' have.
        While objQueue.Count > 0
            objNode1 = objQueue.Pop
            dblA = LongestPathLengths.Item(objNode1)
            ' Example: a node at 80 with height 20 and DeltaY 80 pushes each node above it to at
            ' least 180.
            dblA2 = dblA + NodeHeight(objNode1) + mdblDeltaY
            objAboveList = mobjAboveTable.Item(objNode1)
            For Each objEdge In objAboveList
                objNode2 = objEdge.Target
                dblB = LongestPathLengths.Item(objNode2)
                If dblA2 > dblB Then
                    LongestPathLengths.Item(objNode2) = dblA2
                End If
                ' Each above edge must count against its target's below list, or the target is
                ' never queued.
                objDegs.Item(objNode2) = objDegs.Item(objNode2) - 1
                If objDegs.Item(objNode2) = 0 Then objQueue.Push(objNode2)
            Next objEdge
        End While

        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LongestPathLengths", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Sub MakeDualGraph()
        On Error GoTo ErrorHandler

        Dim objAList As GmpEdgeList
        Dim objBList As GmpEdgeList
        Dim objActive As GmpEdgeMap
        Dim objDualEdge As GmpEdge
        Dim objEdge As GmpEdge
        Dim objEdge1 As GmpEdge
        Dim objDualNode1 As GmpNode
        Dim objDualNode2 As GmpNode
        Dim objNode As GmpNode

        ' Dual edges carry weights, so the weight map is rebuilt along with the graph.
        mobjDualGraph = New GmpGraph
        mobjDualNodeOfEdge = New GmpEdgeMap
        mobjDualEdgeWeights = New GmpEdgeMap

        ' Marks edges already assigned to a face; InitGraph sets up an entry for every edge of the
        ' original graph.
        objActive = New GmpEdgeMap
        objActive.InitGraph(mobjGraph, False)

        ' The outer face is split in two. Starting from S's first above edge, face successors are
        ' followed until an edge leaving T, and those edges form the dual S side.
        mobjDualNodeS = mobjDualGraph.CreateNode(Nothing)
        objAList = mobjAboveTable.Item(mobjNodeS)
        objEdge = objAList.First
        Do Until objEdge.Source Is mobjNodeT
            mobjDualNodeOfEdge.Item(objEdge) = mobjDualNodeS
            objActive.Item(objEdge) = True
            objEdge = objEdge.FaceCycleSucc
        Loop

        ' Starting from T's last below edge, the walk continues until an edge leaving S, and those
        ' edges form the dual T side.
        mobjDualNodeT = mobjDualGraph.CreateNode(Nothing)
        objBList = mobjBelowTable.Item(mobjNodeT)
        objEdge = objBList.Last
        ' Both walks assume S and T lie on a common outer face cycle; otherwise the loop would run
        ' off that cycle.
        Do Until objEdge.Source Is mobjNodeS
            mobjDualNodeOfEdge.Item(objEdge) = mobjDualNodeT
            objActive.Item(objEdge) = True
            objEdge = objEdge.FaceCycleSucc
        Loop

        ' Every edge not yet marked starts a new face; its whole FaceCycleSucc cycle gets one new
        ' dual node.
        For Each objEdge1 In mobjGraph.Edges
            If Not objActive.Item(objEdge1) Then
                objDualNode1 = mobjDualGraph.CreateNode(Nothing)
                objEdge = objEdge1
                Do
                    mobjDualNodeOfEdge.Item(objEdge) = objDualNode1
                    objActive.Item(objEdge) = True
                    objEdge = objEdge.FaceCycleSucc
                Loop Until objEdge Is objEdge1
            End If
        Next objEdge1

        ' Each upward edge adds a dual edge from the face of the edge to the face of its reversal,
        ' forcing those faces at least DeltaX apart in X.
        For Each objNode In mobjGraph.Nodes
            objAList = mobjAboveTable.Item(objNode)
            For Each objEdge In objAList
                objDualNode1 = mobjDualNodeOfEdge.Item(objEdge)
                objDualNode2 = mobjDualNodeOfEdge.Item(objEdge.Reversal)
                objDualEdge = mobjDualGraph.CreateEdge(objDualNode1, objDualNode2, Nothing)
                mobjDualEdgeWeights.Item(objDualEdge) = mdblDeltaX
            Next objEdge
            ' In extended mode, an extra edge from the node's left face to its right face reserves
            ' its width plus half a gap.
            If Not mblnSimpleMode Then
                objDualNode1 = LeftDualOfNode(objNode)
                objDualNode2 = RightDualOfNode(objNode)
                objDualEdge = mobjDualGraph.CreateEdge(objDualNode1, objDualNode2, Nothing)
                mobjDualEdgeWeights.Item(objDualEdge) = NodeWidth(objNode) + 0.5 * mdblDeltaX
            End If
        Next objNode

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeDualGraph", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Private Sub ReleaseDualGraph()
        On Error GoTo ErrorHandler

        ' Clear is called before the reference is dropped, so the dual's nodes and edges are
        ' released explicitly.
        If Not (mobjDualGraph Is Nothing) Then
            mobjDualGraph.Clear()
            mobjDualGraph = Nothing
        End If
        mobjDualNodeS = Nothing
        mobjDualNodeT = Nothing
        mobjDualNodeOfEdge = Nothing
        mobjDualEdgeWeights = Nothing

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReleaseDualGraph", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Kahn's longest path over the dual. Faces with no incoming dual edge start at 0. A dual
    ''' cycle would leave its faces at 0.
    ''' </summary>
    Private Function LongestDualPathLengths() As GmpNodeMap
        On Error GoTo ErrorHandler

        Dim dblA As Double
        Dim dblA2 As Double
        Dim dblB As Double
        Dim lngI As Integer
        Dim objNPLs As GmpNodeMap
        Dim objInDegs As GmpNodeMap
        Dim objDualEdge As GmpEdge
        Dim objQueue As GmpNodeQueue
        Dim objDualNode1 As GmpNode
        Dim objDualNode2 As GmpNode

        objNPLs = New GmpNodeMap
        objInDegs = New GmpNodeMap
        objQueue = New GmpNodeQueue
        ' Seeds with dual nodes of in-degree 0, typically the dual S side of the outer face.
        For Each objDualNode1 In mobjDualGraph.Nodes
            lngI = objDualNode1.InDegree
            objInDegs.Item(objDualNode1) = lngI
            objNPLs.Item(objDualNode1) = 0.0#
            If lngI = 0 Then objQueue.Push(objDualNode1)
        Next objDualNode1
        While objQueue.Count > 0
            objDualNode1 = objQueue.Pop
            dblA = objNPLs.Item(objDualNode1)
            For Each objDualEdge In objDualNode1.OutEdges
                ' The X distance of a face is the heaviest weighted path reaching it.
                dblA2 = dblA + mobjDualEdgeWeights.Item(objDualEdge)
                objDualNode2 = objDualEdge.Target
                dblB = objNPLs.Item(objDualNode2)
                If dblA2 > dblB Then objNPLs.Item(objDualNode2) = dblA2
                objInDegs.Item(objDualNode2) = objInDegs.Item(objDualNode2) - 1
                If objInDegs.Item(objDualNode2) = 0 Then objQueue.Push(objDualNode2)
            Next objDualEdge
        End While
        ' Unlike LongestPathLengths, the map is built locally and assigned only after the queue
        ' drains.
        LongestDualPathLengths = objNPLs

        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LongestDualPathLengths", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function DualOfEdge(ByRef objEdge As GmpEdge) As GmpNode
        On Error GoTo ErrorHandler

        DualOfEdge = mobjDualNodeOfEdge.Item(objEdge)

        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DualOfEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function LeftDualOfNode(ByRef objNode As GmpNode) As GmpNode
        On Error GoTo ErrorHandler

        ' T has no above edges, so its left face is taken to be the dual S side of the outer face.
        If objNode Is mobjNodeT Then
            LeftDualOfNode = mobjDualNodeS
        Else
            ' The face of the node's first above edge lies to its left.
            LeftDualOfNode = DualOfEdge(CType(mobjAboveTable.Item(objNode), GmpEdgeList).First)
        End If

        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LeftDualOfNode", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function RightDualOfNode(ByRef objNode As GmpNode) As GmpNode
        On Error GoTo ErrorHandler

        Dim objAList As GmpEdgeList

        ' T's right face is taken to be the dual T side of the outer face.
        If objNode Is mobjNodeT Then
            RightDualOfNode = mobjDualNodeT
        Else
            objAList = mobjAboveTable.Item(objNode)
            ' The face of the reversal of the node's last above edge lies to its right.
            RightDualOfNode = DualOfEdge(objAList.Last.Reversal)
        End If

        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RightDualOfNode", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

End Class

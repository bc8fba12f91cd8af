' Splits a graph into its biconnected components (blocks), runs a separate GdpPlanarSubGraph2 pass
' on each block, and gathers the edges each pass hands back into one list. DoPlanarSubGraph is the
' entry point: it stores the graph, calls MakeBlockList to copy each block into its own new
' GmpGraph, sorts the blocks, and then splits the MaxRunTime budget among them in proportion to
' node count. Time a block does not use is passed on to the blocks after it. Alpha, MaxIter,
' RandomSeed and MaxRunTime are copied into every per-block solver, so they must be set before the
' call. RunTime, Graph, NonPlanarEdges and SubEdges are read afterwards, and DoSubGraph gives the
' same work through _IGdpSubGraphModule.
Option Strict Off
Option Explicit On

Imports i2.Notebook.GraphPack

Public Class GdpPlanarSubGraph
    Implements _IGdpSubGraphModule

    '*************************************************************************************************************************
    '* DEPENDENCIES     NONE
    '*************************************************************************************************************************

    Const strCOMPONENT_NAME As String = "GdpPlanarSubGraph"

    '+-------------------------------------------------------+
    '| Private members of class GdpPlanarSubGraph                  |
    '+-------------------------------------------------------+

    Private mobjGraph As GmpGraph

    ''' <summary>
    ''' Result list, built anew on each DoPlanarSubGraph call and Nothing until the first call; it
    ''' holds the EdgeProp values of the block edges, not the block edges themselves.
    ''' </summary>
    Private mobjNonPlanarEdges As GmpEdgeList

    ''' <summary>
    ''' Passed unchanged to every per-block solver; it defaults to 0 and is never read anywhere else
    ''' in this class.
    ''' </summary>
    Private mdblAlpha As Double

    ''' <summary>
    ''' Copied to every per-block solver as its MaxIter; the default is 64.
    ''' </summary>
    Private mlngMaxIter As Integer

    ''' <summary>
    ''' The same seed goes to every block's solver, so each block starts from the same seed rather
    ''' than a varied one.
    ''' </summary>
    Private mlngRandomSeed As Integer

    ''' <summary>
    ''' Total time budget in seconds for one DoPlanarSubGraph call, shared out across all blocks;
    ''' the default is 60.
    ''' </summary>
    Private mdblMaxRunTime As Double '(secs)

    ''' <summary>
    ''' Sum of the RunTime reported by each block's solver in the last call; it is reset to 0 at the
    ''' start of each call.
    ''' </summary>
    Private mdblRunTime As Double    '(secs)

    '+-------------------------------------------------------+
    '| Standard public object methods of class GdpPlanarSubGraph   |
    '+-------------------------------------------------------+


    'UPGRADE_NOTE: Class_Initialize was upgraded to Class_Initialize_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Private Sub Class_Initialize_Renamed()
        ' Sets the defaults used until a caller changes them; any error is saved under this
        ' component's name and raised again to the caller.
        On Error GoTo L0
        'UPGRADE_NOTE: Object mobjGraph may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mobjGraph = Nothing
        'UPGRADE_NOTE: Object mobjNonPlanarEdges may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mobjNonPlanarEdges = Nothing
        mdblAlpha = 0
        mlngMaxIter = 64
        mlngRandomSeed = 0
        mdblMaxRunTime = 60
        mdblRunTime = 0

        Exit Sub
L0:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
        'UPGRADE_NOTE: Resume was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    End Sub

    ''' <summary>
    ''' Runs the initialization so that the defaults are in place before any property is read or
    ''' DoPlanarSubGraph runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    'UPGRADE_NOTE: Class_Terminate was upgraded to Class_Terminate_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Private Sub Class_Terminate_Renamed()
        On Error GoTo L0
        'UPGRADE_NOTE: Object mobjGraph may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mobjGraph = Nothing
        'UPGRADE_NOTE: Object mobjNonPlanarEdges may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mobjNonPlanarEdges = Nothing

        Exit Sub
L0:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        MGlobals.TheErrorManager.DisplaySavedErrAsException()
        'UPGRADE_NOTE: Resume was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    End Sub

    '+-------------------------------------------------------+
    '| Public properties of class GdpPlanarSubGraph                |
    '+-------------------------------------------------------+


    Public ReadOnly Property Graph() As GmpGraph
        Get
            On Error GoTo L0
            ' The graph from the most recent DoPlanarSubGraph call, or Nothing if it has not been
            ' called yet.
            Graph = mobjGraph

            Exit Property
L0:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
            'UPGRADE_NOTE: Resume was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        End Get
    End Property


    Public ReadOnly Property NonPlanarEdges() As GmpEdgeList
        Get
            On Error GoTo L0
            ' The same list object that DoPlanarSubGraph returned; a later call replaces it rather
            ' than adding to it.
            NonPlanarEdges = mobjNonPlanarEdges

            Exit Property
L0:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NonPlanarEdges(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
            'UPGRADE_NOTE: Resume was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        End Get
    End Property


    Public Property Alpha() As Double
        Get
            On Error GoTo L0
            Alpha = mdblAlpha

            Exit Property
L0:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Alpha(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
            'UPGRADE_NOTE: Resume was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        End Get
        Set(ByVal Value As Double)
            On Error GoTo L0
            ' Not validated; the value only takes effect on the next DoPlanarSubGraph call.
            mdblAlpha = Value

            Exit Property
L0:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Alpha(Let)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
            'UPGRADE_NOTE: Resume was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        End Set
    End Property


    Public Property MaxIter() As Integer
        Get
            On Error GoTo L0
            MaxIter = mlngMaxIter

            Exit Property
L0:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MaxIter(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
            'UPGRADE_NOTE: Resume was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        End Get
        Set(ByVal Value As Integer)
            On Error GoTo L0
            ' Not range-checked; the value is handed to each block's solver on the next call.
            mlngMaxIter = Value

            Exit Property
L0:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MaxIter(Let)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
            'UPGRADE_NOTE: Resume was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        End Set
    End Property


    Public Property RandomSeed() As Integer
        Get
            On Error GoTo L0
            RandomSeed = mlngRandomSeed

            Exit Property
L0:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RandomSeed(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
            'UPGRADE_NOTE: Resume was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        End Get
        Set(ByVal Value As Integer)
            On Error GoTo L0
            mlngRandomSeed = Value

            Exit Property
L0:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RandomSeed(Let)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
            'UPGRADE_NOTE: Resume was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        End Set
    End Property


    Public Property MaxRunTime() As Double
        Get
            On Error GoTo L0
            MaxRunTime = mdblMaxRunTime

            Exit Property
L0:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MaxRunTime(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
            'UPGRADE_NOTE: Resume was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        End Get
        Set(ByVal Value As Double)
            On Error GoTo L0
            ' Seconds; the value is only read at the start of DoPlanarSubGraph, where it becomes
            ' the remaining budget that blocks draw from.
            mdblMaxRunTime = Value

            Exit Property
L0:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MaxRunTime(Let)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
            'UPGRADE_NOTE: Resume was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        End Set
    End Property


    Public ReadOnly Property RunTime() As Double
        Get
            On Error GoTo L0
            ' The actual time used, summed across blocks; because a block's own time is added even
            ' when it overran its share, this total is not capped at MaxRunTime.
            RunTime = mdblRunTime

            Exit Property
L0:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RunTime(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
            'UPGRADE_NOTE: Resume was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        End Get
    End Property

    '+-------------------------------------------------------+
    '| Public procedures of class GdpPlanarSubGraph               |
    '+-------------------------------------------------------+

    Public Function DoPlanarSubGraph(ByRef Graph As GmpGraph) As GmpEdgeList
        On Error GoTo L0
        Dim dblBlockRunTime As Double
        Dim dblBlockMaxRunTime As Double
        Dim dblPSGMaxRunTime As Double
        Dim dblBlockCost As Double
        Dim dblTotalCost As Double
        Dim objBlock As GmpGraph
        Dim objBlocks As GmpGraphList
        Dim objEdge As GmpEdge
        Dim PSG As GdpPlanarSubGraph2
        Dim BlocksNPE As GmpEdgeList = Nothing

        ' Must be stored before MakeBlockList, which reads the graph from this field rather than
        ' from a parameter.
        mobjGraph = Graph
        ' A new list per call keeps results from earlier calls from mixing into this one.
        mobjNonPlanarEdges = New GmpEdgeList

        objBlocks = MakeBlockList()

        ' The order matters because leftover time flows forward, so blocks handled later can
        ' receive more than their proportional share.
        MPlanarSubGraph.SortBlocksByEdgeDensity(objBlocks, False)

        mdblRunTime = 0
        dblPSGMaxRunTime = mdblMaxRunTime
        dblTotalCost = 0
        ' Cost is the node count, and a node shared by several blocks is counted once in each of
        ' them; for example, blocks of 10, 5 and 5 nodes give a total cost of 20.
        For Each objBlock In objBlocks
            dblTotalCost = dblTotalCost + objBlock.NodeCount
        Next objBlock

        Do While objBlocks.Count > 0
            objBlock = objBlocks.PopFirst
            PSG = New GdpPlanarSubGraph2
            dblBlockCost = objBlock.NodeCount
            ' The share is the remaining budget times this block's fraction of the remaining cost;
            ' with 60 s and blocks of 10, 5 and 5 nodes, the first gets 60*10/20 = 30 s. The last
            ' block's fraction is 1, so it gets everything that is left.
            dblBlockMaxRunTime = dblPSGMaxRunTime * (dblBlockCost / dblTotalCost)
            PSG.MaxRunTime = dblBlockMaxRunTime
            PSG.RandomSeed = mlngRandomSeed
            PSG.Alpha = mdblAlpha
            PSG.MaxIter = mlngMaxIter
            PSG.Embed = False

            ' The solver returns this block's edge list through BlocksNPE, and those edges belong
            ' to objBlock, not to the caller's graph.
            PSG.DoPlanarSubGraph(objBlock, BlocksNPE)
            For Each objEdge In BlocksNPE
                ' MakeBlockList passed the caller's edge as the third argument when it created
                ' each block edge; EdgeProp is read here so the result is in those terms.
                mobjNonPlanarEdges.InsertLast(objBlock.EdgeProp(objEdge))
            Next objEdge

            dblBlockRunTime = PSG.RunTime
            mdblRunTime = mdblRunTime + dblBlockRunTime
            ' Charges the time actually used, but no more than the block's share. Continuing the
            ' example, if the first block uses 12 s the budget drops to 48 and the next block gets
            ' 48*5/10 = 24 s. If it had used 40 s, only 30 s would be charged.
            If dblBlockRunTime < dblBlockMaxRunTime Then
                dblPSGMaxRunTime = dblPSGMaxRunTime - dblBlockRunTime
            Else
                dblPSGMaxRunTime = dblPSGMaxRunTime - dblBlockMaxRunTime
            End If
            ' Removing this block's cost keeps the next ratio relative to the blocks still
            ' waiting, so the shares of those blocks add up to the budget that remains.
            dblTotalCost = dblTotalCost - dblBlockCost

            ' The block was already popped from the list and its edges have been translated, so
            ' its contents are no longer needed.
            objBlock.Clear()
        Loop

        DoPlanarSubGraph = mobjNonPlanarEdges

        Exit Function
L0:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoPlanarSubGraph", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
        'UPGRADE_NOTE: Resume was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    End Function

    ''' <summary>
    ''' Builds one new graph per biconnected component of mobjGraph. Each component's edges and
    ''' their endpoints are copied in, and each new node and edge is created from the original
    ''' object, which is passed to CreateNode or CreateEdge.
    ''' </summary>
    Private Function MakeBlockList() As GmpGraphList
        On Error GoTo L0
        Dim i As Integer
        Dim j As Integer
        Dim Map As New GmpEdgeMap
        Dim BiCompCount As Integer
        Dim BiCompArray() As GmpGraph
        Dim objEdge As GmpEdge
        Dim objReversalEdge As GmpEdge
        Dim commonedge As GmpEdge
        Dim objBlock As GmpGraph
        Dim BlockList As GmpGraphList
        Dim NodeMap As GmpNodeMap
        Dim objNode1 As GmpNode
        Dim objNode2 As GmpNode
        Dim objNode As GmpNode
        Dim EdgeList As GmpEdgeList
        Dim commonnode As GmpNode
        Dim objReversalNode As GmpNode
        Dim reversaledge As GmpEdge

        'Find block map
        BiCompCount = GmpSingletons.TheGraphManager.BiConnectedComponents(mobjGraph, Map, Nothing)

        'Make block array
        ReDim BiCompArray(BiCompCount)
        For i = 1 To BiCompCount
            BiCompArray(i) = New GmpGraph
            ' While the blocks are being built, each block's GraphProp is a map from original
            ' nodes to that block's own copies; it is cleared before the blocks are returned.
            BiCompArray(i).GraphProp = New GmpNodeMap
        Next i

        ' Edges are stored as directed pairs linked by Reversal; popping one edge and removing its
        ' partner means each undirected edge is copied exactly once.
        EdgeList = mobjGraph.Edges.List
        Do While EdgeList.Count > 0
            objEdge = EdgeList.PopFirst
            objReversalEdge = objEdge.Reversal
            EdgeList.Remove(objReversalEdge)
            objBlock = BiCompArray(CInt(Map.Item(objEdge)))
            NodeMap = objBlock.GraphProp
            commonnode = objEdge.Source
            ' The lookup is per block, so a node in several blocks (a cut vertex) gets one copy in
            ' each of those blocks but never two copies within the same block.
            If NodeMap.Contains(commonnode) Then
                objNode1 = NodeMap.Item(commonnode)
            Else
                objNode1 = objBlock.CreateNode(commonnode)
                NodeMap.Item(commonnode) = objNode1
            End If
            objReversalNode = objEdge.Target
            If NodeMap.Contains(objReversalNode) Then
                objNode2 = NodeMap.Item(objReversalNode)
            Else
                objNode2 = objBlock.CreateNode(objReversalNode)
                NodeMap.Item(objReversalNode) = objNode2
            End If
            ' Both directions are recreated and linked with SetReversal, so each block keeps the
            ' same paired-edge structure that the edge loop above relies on in the original graph.
            commonedge = objBlock.CreateEdge(objNode1, objNode2, objEdge)
            reversaledge = objBlock.CreateEdge(objNode2, objNode1, objReversalEdge)
            objBlock.SetReversal(commonedge, reversaledge)
        Loop

        'Add vertices with no edges that will have been missed by above
        j = BiCompCount
        ' Nodes with no edges were never reached by the edge loop. Each one is given its own
        ' block, filling slots from the highest index downward, so those top slots are treated as
        ' the components that received no edges.
        For Each objNode In mobjGraph.Nodes
            If objNode.UEdges.Count = 0 Then
                objBlock = BiCompArray(j)
                objBlock.CreateNode(objNode)
                j = j - 1
            End If
        Next objNode

        BlockList = New GmpGraphList
        For i = 1 To BiCompCount
            objBlock = BiCompArray(i)
            ' Dropping the node map and the array reference leaves each returned block reachable
            ' only through BlockList.
            objBlock.GraphProp = Nothing
            BlockList.InsertLast(objBlock)
            BiCompArray(i) = Nothing
        Next i

        MakeBlockList = BlockList

        Exit Function
L0:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeBlockList", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
        'UPGRADE_NOTE: Resume was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    End Function
    '+-------------------------------------------------------+
    '| Private procedures of class GdpPlanarSubGraph              |
    '+-------------------------------------------------------+


    Private ReadOnly Property _IGdpSubGraphModule_Graph() As GmpGraph
        Get
            On Error GoTo L0
            _IGdpSubGraphModule_Graph = mobjGraph

            Exit Property
L0:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpSubGraphModule_Graph(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
            'UPGRADE_NOTE: Resume was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        End Get
    End Property

    Public ReadOnly Property SubEdges() As GmpEdgeList
        Get
            On Error GoTo L0
            ' Returns the same list as NonPlanarEdges, under the name the sub-graph interface
            ' uses.
            SubEdges = mobjNonPlanarEdges

            Exit Property
L0:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpSubGraphModule_SubEdges(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
            'UPGRADE_NOTE: Resume was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        End Get
    End Property

    ''' <summary>
    ''' Fulfils _IGdpSubGraphModule by running DoPlanarSubGraph, so the properties set on this
    ''' object still control the work.
    ''' </summary>
    Public Function DoSubGraph(ByRef Graph As GmpGraph) As GmpEdgeList Implements _IGdpSubGraphModule.DoSubGraph
        On Error GoTo L0
        Return Me.DoPlanarSubGraph(Graph)

        Exit Function
L0:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpSubGraphModule_DoSubGraph", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
        'UPGRADE_NOTE: Resume was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    End Function
End Class

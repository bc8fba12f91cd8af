' Represents the skeleton of one SPQR tree node as its own small graph, and maps each skeleton
' node and edge back to the original graph or to the tree. The owner calls Initialise first, then
' AddRealEdge and AddVirtualEdge, then PostInitialise. During construction a temporary node map
' reuses one skeleton node per original node. PostInitialise turns that map into an array indexed
' by skeleton node. Each added edge creates a forward and reversal pair that share one flag and
' one link, and the twin properties follow virtual edges across tree edges into neighbouring
' skeletons, which BuildRealEdgeEmbedNums uses to number real edges recursively.
Option Strict Off
Option Explicit On
'===============================================================================
Public Class GmpSkeleton
    '---------------------------------------------------------------------------
    ' GmpSkeleton
    '---------------------------------------------------------------------------

    Private Const strCOMPONENT_NAME As String = "GmpSkeleton"

    '---------------------------------------------------------------------------
    ' Instance data
    '---------------------------------------------------------------------------
    Private mobjOwner As GmpSPQRTree
    ''' <summary>
    ''' Tree node of the owner's SPQR tree whose skeleton this is; used to look up its type and to
    ''' find the opposite end of tree edges.
    ''' </summary>
    Private mobjTreeNode As GmpNode
    Private mobjGraph As GmpGraph
    Private mobjReferenceEdge As GmpEdge

    ' Work arrays.
    Private mobjOriginalNode() As GmpNode
    ''' <summary>
    ''' Indexed by skeleton edge index; True marks a virtual edge. Both edges of a reversal pair
    ''' always hold the same value.
    ''' </summary>
    Private mblnIsVirtual() As Boolean
    ''' <summary>
    ''' Dual-purpose link indexed by skeleton edge index: the original graph edge for a real edge,
    ''' or the SPQR tree edge for a virtual one. The matching mblnIsVirtual entry says which meaning
    ''' applies.
    ''' </summary>
    Private mobjRealOrTreeEdge() As GmpEdge
    ''' <summary>
    ''' Original node to skeleton node map, used only while edges are being added; PostInitialise
    ''' converts it and sets it to Nothing.
    ''' </summary>
    Private mobjTempNodeMap As GmpNodeMap

    '---------------------------------------------------------------------------
    ' Properties
    '---------------------------------------------------------------------------
    Public ReadOnly Property Owner() As GmpSPQRTree
        Get
            ' Every member follows this pattern: any error is saved under this component and
            ' member name, then raised again to the caller.
            On Error GoTo ErrLabel

            Owner = mobjOwner

            Exit Property
ErrLabel:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Owner(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property TreeNode() As GmpNode
        Get
            On Error GoTo ErrLabel

            TreeNode = mobjTreeNode

            Exit Property
ErrLabel:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TreeNode(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property TreeNodeType() As GmpSPQRTree.GmpSPQRNodeType
        Get
            On Error GoTo ErrLabel

            ' Indexing the owner with this tree node yields the node type; it is looked up on each
            ' call rather than cached.
            TreeNodeType = mobjOwner(mobjTreeNode)

            Exit Property
ErrLabel:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TreeNodeType(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    ''' <summary>
    ''' May stay Nothing; Poles fails until it is set.
    ''' </summary>
    Public Property ReferenceEdge() As GmpEdge
        Get
            On Error GoTo ErrLabel

            ReferenceEdge = mobjReferenceEdge

            Exit Property
ErrLabel:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReferenceEdge(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As GmpEdge)
            On Error GoTo ErrLabel

            mobjReferenceEdge = Value

            Exit Property
ErrLabel:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReferenceEdge(Set)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public ReadOnly Property Graph() As GmpGraph
        Get
            On Error GoTo ErrLabel

            Graph = mobjGraph

            Exit Property
ErrLabel:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    ''' <summary>
    ''' Valid only after PostInitialise, since the array is built there from the temporary node map.
    ''' </summary>
    Default Public ReadOnly Property OriginalNode(ByVal Node As GmpNode) As GmpNode
        Get
            On Error GoTo ErrLabel

            OriginalNode = mobjOriginalNode(Node.Index)

            Exit Property
ErrLabel:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OriginalNode(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property IsVirtual(ByVal Edge As GmpEdge) As Boolean
        Get
            On Error GoTo ErrLabel

            IsVirtual = mblnIsVirtual(Edge.Index)

            Exit Property
ErrLabel:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsVirtual(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property RealEdge(ByVal Edge As GmpEdge) As GmpEdge
        Get
            On Error GoTo ErrLabel

            ' The same array entry means different things depending on the flag, so each real or
            ' tree view checks the flag and returns Nothing for the other kind.
            If mblnIsVirtual(Edge.Index) Then
                RealEdge = Nothing
            Else
                RealEdge = mobjRealOrTreeEdge(Edge.Index)
            End If

            Exit Property
ErrLabel:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RealEdge(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property TreeEdge(ByVal Edge As GmpEdge) As GmpEdge
        Get
            On Error GoTo ErrLabel

            If mblnIsVirtual(Edge.Index) Then
                TreeEdge = mobjRealOrTreeEdge(Edge.Index)
            Else
                TreeEdge = Nothing
            End If

            Exit Property
ErrLabel:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TreeEdge(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property TwinEdge(ByVal Edge As GmpEdge) As GmpEdge
        Get
            On Error GoTo ErrLabel

            Dim objRealEdge As GmpEdge
            Dim objSkeletonEdge As GmpEdge

            ' For a virtual edge the stored link is the tree edge, despite the local variable's
            ' name.
            If mblnIsVirtual(Edge.Index) Then
                objRealEdge = mobjRealOrTreeEdge(Edge.Index)

                ' Get corresponding edge in the twin skeleton.
                If mobjTreeNode Is objRealEdge.Source Then
                    objSkeletonEdge = mobjOwner.SkeletonEdgeTarget(objRealEdge)
                Else
                    objSkeletonEdge = mobjOwner.SkeletonEdgeSource(objRealEdge)
                End If

                ' Edges come in reversal pairs. If the argument is the pair member with the higher
                ' index, the reversal of the twin's stored edge is returned, so the result matches
                ' the argument's direction within its own pair.
                If Edge.Index > Edge.Reversal.Index Then
                    TwinEdge = objSkeletonEdge.Reversal
                Else
                    TwinEdge = objSkeletonEdge
                End If
            Else
                TwinEdge = Nothing
            End If

            Exit Property
ErrLabel:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TwinEdge(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property TwinSkeleton(ByVal Edge As GmpEdge) As GmpSkeleton
        Get
            On Error GoTo ErrLabel

            Dim objRealEdge As GmpEdge
            Dim objNode As GmpNode

            If mblnIsVirtual(Edge.Index) Then
                objRealEdge = mobjRealOrTreeEdge(Edge.Index)
                ' The neighbouring tree node is the other end of the tree edge from this
                ' skeleton's own tree node.
                objNode = objRealEdge.Opposite(mobjTreeNode)
                TwinSkeleton = mobjOwner.Skeleton(objNode)
            Else
                TwinSkeleton = Nothing
            End If

            Exit Property
ErrLabel:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TwinSkeleton(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property TwinTreeNode(ByVal Edge As GmpEdge) As GmpNode
        Get
            On Error GoTo ErrLabel

            Dim objRealEdge As GmpEdge

            If mblnIsVirtual(Edge.Index) Then
                objRealEdge = mobjRealOrTreeEdge(Edge.Index)
                TwinTreeNode = objRealEdge.Opposite(mobjTreeNode)
            Else
                TwinTreeNode = Nothing
            End If

            Exit Property
ErrLabel:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TwinTreeNode(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    '---------------------------------------------------------------------------
    ' Methods
    '---------------------------------------------------------------------------

    Public Sub Poles(ByRef Pole1 As GmpNode, ByRef Pole2 As GmpNode)
        '-----------------------------------------------------------------------
        ' Return the end vertices of the reference edge.
        '-----------------------------------------------------------------------
        On Error GoTo ErrLabel

        ' Raises an error if no reference edge has been set, because Source is then read from
        ' Nothing.
        Pole1 = mobjReferenceEdge.Source
        Pole2 = mobjReferenceEdge.Target

        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Poles", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrLabel

        mobjOwner = Nothing
        mobjTreeNode = Nothing
        mobjReferenceEdge = Nothing
        mobjGraph = Nothing

        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Must be called before any edge is added. It creates a fresh empty skeleton graph and sizes
    ''' the edge arrays.
    ''' </summary>
    Friend Sub Initialise(ByRef objOwner As GmpSPQRTree, ByRef objTreeNode As GmpNode, ByRef lngCompSize As Integer)
        On Error GoTo ErrLabel

        mobjOwner = objOwner
        mobjTreeNode = objTreeNode
        mobjReferenceEdge = Nothing
        mobjGraph = New GmpGraph

        ' Allocate edge work arrays.
        AllocateEdgeWorkArrays(2 * lngCompSize)

        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Must be called after all edges are added. The temporary node map is released here, so adding
    ''' edges afterwards fails.
    ''' </summary>
    Friend Sub PostInitialise()
        On Error GoTo ErrLabel

        ' Allocate node work arrays.
        AllocateNodeWorkArrays()

        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PostInitialise", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Private Sub AllocateEdgeWorkArrays(ByRef lngMaxEdges As Integer)
        On Error GoTo ErrLabel

        ' ReDim gives indices 0 to lngMaxEdges; the arrays are used directly by skeleton edge
        ' index.
        ReDim mblnIsVirtual(lngMaxEdges)
        ReDim mobjRealOrTreeEdge(lngMaxEdges)
        ' Created here rather than in PostInitialise, so the map exists while edges are being
        ' added.
        mobjTempNodeMap = New GmpNodeMap

        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AllocateEdgeWorkArrays", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Private Sub AllocateNodeWorkArrays()
        On Error GoTo ErrLabel

        Dim objOriginalNode As GmpNode
        Dim lngNodeCount As Integer
        Dim objGraphNode As GmpNode

        lngNodeCount = mobjTempNodeMap.Count
        ' Sized by the number of mapped nodes, which equals the number of skeleton nodes because
        ' FindOrCreateNode creates exactly one skeleton node per map entry.
        ReDim mobjOriginalNode(lngNodeCount)

        ' Create a mapping from skeleton nodes to original tree nodes.
        For Each objOriginalNode In mobjTempNodeMap
            objGraphNode = mobjTempNodeMap(objOriginalNode)
            ' Inverts the map: the array is keyed by skeleton node index and holds the original
            ' node.
            mobjOriginalNode(objGraphNode.Index) = objOriginalNode
        Next objOriginalNode

        mobjTempNodeMap = Nothing

        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AllocateNodeWorkArrays", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Private Function FindOrCreateNode(ByRef objNode As GmpNode) As GmpNode
        On Error GoTo ErrLabel

        Dim objSkeletonNode As GmpNode

        ' Reuses an existing skeleton node for a repeated original node. For example, adding (u,v)
        ' then (v,w) yields three skeleton nodes, not four.
        If mobjTempNodeMap.Contains(objNode) Then
            FindOrCreateNode = mobjTempNodeMap(objNode)
        Else
            objSkeletonNode = mobjGraph.CreateNode
            mobjTempNodeMap(objNode) = objSkeletonNode
            FindOrCreateNode = objSkeletonNode
        End If

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FindOrCreateNode", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Friend Function AddRealEdge(ByRef objEdge As GmpEdge) As GmpEdge
        On Error GoTo ErrLabel

        Dim objSourceNode As GmpNode
        Dim objTargetNode As GmpNode
        Dim objNewEdge As GmpEdge
        Dim objReversalEdge As GmpEdge
        Dim lngNewEdgeIndex As Integer
        Dim lngRevEdgeIndex As Integer

        ' Search for matching nodes in the skeleton.
        objSourceNode = FindOrCreateNode(objEdge.Source)
        objTargetNode = FindOrCreateNode(objEdge.Target)

        ' Create two _new_ edges joining the skeleton nodes.
        objNewEdge = mobjGraph.CreateEdge(objSourceNode, objTargetNode)
        objReversalEdge = mobjGraph.CreateEdge(objTargetNode, objSourceNode)
        ' The two edges are registered as each other's reversal, which TwinEdge, Swap and
        ' BuildRealEdgeEmbedNums rely on.
        mobjGraph.SetReversal(objNewEdge, objReversalEdge)

        ' Get new edges' indices.
        lngNewEdgeIndex = objNewEdge.Index
        lngRevEdgeIndex = objReversalEdge.Index

        ' Mark edges as real.
        mblnIsVirtual(lngNewEdgeIndex) = False
        mblnIsVirtual(lngRevEdgeIndex) = False

        ' Store link back to original tree edge.
        mobjRealOrTreeEdge(lngNewEdgeIndex) = objEdge
        mobjRealOrTreeEdge(lngRevEdgeIndex) = objEdge

        ' Only the forward edge is returned; its pair is reachable through Reversal.
        AddRealEdge = objNewEdge

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AddRealEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' The endpoints are passed separately because the tree edge joins tree nodes, not graph nodes.
    ''' objNodeA and objNodeB go through the same node map as real edges.
    ''' </summary>
    Friend Function AddVirtualEdge(ByRef objTreeEdge As GmpEdge, ByRef objNodeA As GmpNode, ByRef objNodeB As GmpNode) As GmpEdge
        On Error GoTo ErrLabel

        Dim objSourceNode As GmpNode
        Dim objTargetNode As GmpNode
        Dim objNewEdge As GmpEdge
        Dim objReversalEdge As GmpEdge
        Dim lngNewEdgeIndex As Integer
        Dim lngRevEdgeIndex As Integer

        ' Find or create skeleton nodes.
        objSourceNode = FindOrCreateNode(objNodeA)
        objTargetNode = FindOrCreateNode(objNodeB)

        ' Create two _new_ edges joining the skeleton nodes.
        objNewEdge = mobjGraph.CreateEdge(objSourceNode, objTargetNode)
        objReversalEdge = mobjGraph.CreateEdge(objTargetNode, objSourceNode)
        mobjGraph.SetReversal(objNewEdge, objReversalEdge)

        ' Get new edges' indices.
        lngNewEdgeIndex = objNewEdge.Index
        lngRevEdgeIndex = objReversalEdge.Index

        ' Mark edges as virtual.
        mblnIsVirtual(lngNewEdgeIndex) = True
        mblnIsVirtual(lngRevEdgeIndex) = True

        ' Store link back to original tree edge.
        mobjRealOrTreeEdge(lngNewEdgeIndex) = objTreeEdge
        mobjRealOrTreeEdge(lngRevEdgeIndex) = objTreeEdge

        AddVirtualEdge = objNewEdge

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AddVirtualEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Sub Class_Terminate_Renamed()
        On Error GoTo ErrLabel

        ReleaseWorkArrays()
        mobjOwner = Nothing
        mobjTreeNode = Nothing
        mobjReferenceEdge = Nothing
        mobjGraph = Nothing

        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        TheErrorManager.DisplaySavedErrAsException()
    End Sub

    Private Sub ReleaseWorkArrays()
        On Error GoTo ErrLabel

        Dim lngCount As Integer
        Dim i As Integer

        ' Release work arrays.
        lngCount = mobjGraph.NodeCount
        For i = 1 To lngCount
            mobjOriginalNode(i) = Nothing
        Next
        mobjOriginalNode = Nothing
        mobjTempNodeMap = Nothing

        lngCount = mobjGraph.EdgeCount
        For i = 1 To lngCount
            mobjRealOrTreeEdge(i) = Nothing
        Next
        mblnIsVirtual = Nothing
        mobjRealOrTreeEdge = Nothing

        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReleaseWorkArrays", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Friend Sub Reverse()
        On Error GoTo ErrLabel

        If (TreeNodeType = GmpSPQRTree.GmpSPQRNodeType.R_Node) Then
            ' Nothing further to do.
        End If

        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Reverse", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Acts only on P-node skeletons. In all other node types the call does nothing.
    ''' </summary>
    Friend Sub Swap(ByRef objEdge1 As GmpEdge, ByRef objEdge2 As GmpEdge)
        On Error GoTo ErrLabel

        Dim objSourceNode As GmpNode
        Dim objTargetNode As GmpNode
        Dim objPrecedingEdgeOne As GmpEdge
        Dim objPrecedingEdgeTwo As GmpEdge
        Dim objFollowingEdgeOne As GmpEdge
        Dim objFollowingEdgeTwo As GmpEdge
        Dim objOtherEdge As GmpEdge
        Dim objOtherReversal As GmpEdge

        If (TreeNodeType = GmpSPQRTree.GmpSPQRNodeType.P_Node) Then
            objSourceNode = objEdge1.Source
            objTargetNode = objEdge1.Target

            ' All four neighbouring positions are captured before anything moves, because each
            ' MoveEdge2 call changes the cyclic order that CyclicSucc reads.
            objPrecedingEdgeOne = objEdge1
            objFollowingEdgeOne = objSourceNode.AdjEdges.CyclicSucc(objPrecedingEdgeOne)
            objPrecedingEdgeTwo = objPrecedingEdgeOne.Reversal
            objFollowingEdgeTwo = objTargetNode.AdjEdges.CyclicSucc(objPrecedingEdgeTwo)
            ' Orients edge 2 so that it leaves the same node as edge 1. Its reversal then pairs
            ' with edge 1's reversal at the other end.
            If objSourceNode Is objEdge2.Source Then
                objOtherEdge = objEdge2
            Else
                objOtherEdge = objEdge2.Reversal
            End If
            objOtherReversal = objOtherEdge.Reversal

            ' Swap e1 and e2.
            mobjGraph.MoveEdge2(objPrecedingEdgeOne, objOtherEdge, objTargetNode, GmpGraphManager.GmpListPos.After)
            mobjGraph.MoveEdge2(objOtherEdge, objFollowingEdgeOne, objTargetNode, GmpGraphManager.GmpListPos.Before)
            mobjGraph.MoveEdge2(objPrecedingEdgeTwo, objOtherReversal, objSourceNode, GmpGraphManager.GmpListPos.After)
            mobjGraph.MoveEdge2(objOtherReversal, objFollowingEdgeTwo, objSourceNode, GmpGraphManager.GmpListPos.Before)
        End If

        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Swap", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Walks the cyclic adjacency order at the source of objFirstEdge. Each real edge gets the next
    ''' number in objEdgeNums, and each virtual edge is followed recursively into its neighbouring
    ''' skeleton. lngCount is ByRef, so numbering continues across skeletons; for example, entering
    ''' with 3, a real edge gets 4, and a twin skeleton reached next with two real edges assigns 5
    ''' and 6.
    ''' </summary>
    Friend Sub BuildRealEdgeEmbedNums(ByRef objFirstEdge As GmpEdge, ByRef lngCount As Integer, ByRef objEdgeNums As GmpEdgeMap)
        On Error GoTo ErrLabel

        Dim objEdgeList As GmpEdges
        Dim objEdge As GmpEdge
        Dim objTwinSkeleton As GmpSkeleton

        objEdgeList = objFirstEdge.Source.AdjEdges
        objEdge = objFirstEdge
        Do
            If IsVirtual(objEdge) Then
                ' The starting edge, when virtual, is the one the walk entered through. Skipping
                ' it stops the walk from going back into the skeleton it came from.
                If objEdge Is objFirstEdge Then
                Else
                    objTwinSkeleton = Me.TwinSkeleton(objEdge)
                    ' The twin edge lies at the shared pole in the neighbouring skeleton, so its
                    ' own walk starts there and skips the way back.
                    objTwinSkeleton.BuildRealEdgeEmbedNums(Me.TwinEdge(objEdge), lngCount, objEdgeNums)
                End If
            Else
                lngCount = lngCount + 1
                ' Numbers are keyed by the original graph edge, not the skeleton edge.
                objEdgeNums(Me.RealEdge(objEdge)) = lngCount
            End If
            objEdge = objEdgeList.CyclicSucc(objEdge)
        Loop Until objEdge Is objFirstEdge

        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BuildRealEdgeEmbedNums", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Friend Sub EmbedSkeletonGraph()
        On Error GoTo ErrLabel

        ' S-node skeletons are left in their construction order; every other type is passed to
        ' PlanarHT with True and no third argument.
        If (Me.TreeNodeType <> GmpSPQRTree.GmpSPQRNodeType.S_Node) Then
            MPlanarHT.PlanarHT(mobjGraph, True, Nothing)
        End If

        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EmbedSkeletonGraph", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

End Class
'===============================================================================

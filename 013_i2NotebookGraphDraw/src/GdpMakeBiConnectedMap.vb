' Adds edges to a graph so that neighbours separated by an articulation node become directly
' joined, and records the added edges in a list supplied by the caller. DoCommand is the entry
' point, called directly or through the augmentation interface. It stores the graph and list in
' fields, clears the list and, for graphs of two or more nodes, runs DoReadBiConnect. That routine
' gets block numbers and articulation nodes from the graph manager, groups edges by block in an
' edge partition, and orders the articulation nodes with a depth-first numbering. It then walks
' each articulation node's adjacencies, adding paired edges where neighbouring edges lie in
' different partition classes. ModifiedRead must be set before DoCommand, because it switches on
' an embedding check and the removal of earlier added edges that a later edge replaces.
Imports i2.Notebook.GraphPack

Public Class GdpMakeBiConnectedMap
    Implements _IGdpAugmentationModule

    Private Const strCOMPONENT_NAME As String = "GdpMakeBiConnectedMap"

    ''' <summary>
    ''' Set by DoCommand and edited in place: new edges are created in it and, in modified mode,
    ''' some are deleted again.
    ''' </summary>
    Private mobjGraph As GmpGraph
    ''' <summary>
    ''' Caller's list that receives every created edge together with its reversal; it is cleared at
    ''' the start of each DoCommand.
    ''' </summary>
    Private mobjNewEdges As GmpEdgeList

    ''' <summary>
    ''' When True, DoReadBiConnect runs CheckEmbedding and deletes earlier added edges that a newer
    ''' bridging edge supersedes.
    ''' </summary>
    Private mblnModifiedRead As Boolean

    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrLabel

        mobjGraph = Nothing
        mobjNewEdges = Nothing
        mblnModifiedRead = False

        Exit Sub

Errlabel:
        ' Each routine follows the same pattern: it saves the error under the component name and
        ' routine label, then re-raises it to the caller.
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    Public Sub New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        On Error GoTo ErrLabel

        mobjGraph = Nothing
        mobjNewEdges = Nothing

        Exit Sub

Errlabel:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        ' Unlike the other handlers, the terminate handler displays the saved error instead of
        ' re-raising it.
        MGlobals.TheErrorManager().DisplaySavedErrAsException()
    End Sub

    Public Property ModifiedRead() As Boolean
        Get
            On Error GoTo Errlabel

            ModifiedRead = mblnModifiedRead

            Exit Property

Errlabel:
            MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "ModifiedRead(Get)", False)
            MGlobals.TheErrorManager().ReRaiseSavedErr(False)
        End Get
        Set(ByVal vdata As Boolean)
            On Error GoTo Errlabel

            mblnModifiedRead = vdata

            Exit Property

Errlabel:
            MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "ModifiedRead(Let)", False)
            MGlobals.TheErrorManager().ReRaiseSavedErr(False)
        End Set
    End Property

    ''' <summary>
    ''' Returns whatever graph the last DoCommand stored, or Nothing before the first call.
    ''' </summary>
    Public ReadOnly Property Graph() As GmpGraph
        Get
            On Error GoTo Errlabel

            Graph = mobjGraph

            Exit Property

Errlabel:
            MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
            MGlobals.TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property NewEdges() As GmpEdgeList
        Get
            On Error GoTo Errlabel

            NewEdges = mobjNewEdges

            Exit Property

Errlabel:
            MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "NewEdges(Get)", False)
            MGlobals.TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property


    ''' <summary>
    ''' Interface-side views of the same two fields, so results read through either interface match.
    ''' </summary>
    Private ReadOnly Property _IGdpAugmentationModule_Graph() As GmpGraph
        Get
            On Error GoTo Errlabel

            _IGdpAugmentationModule_Graph = mobjGraph

            Exit Property

Errlabel:
            MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "IGdpAugmentationModule_Graph(Get)", False)
            MGlobals.TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property

    Private ReadOnly Property _IGdpAugmentationModule_NewEdges() As GmpEdgeList
        Get
            On Error GoTo Errlabel

            _IGdpAugmentationModule_NewEdges = mobjNewEdges

            Exit Property

Errlabel:
            MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "IGdpAugmentationModule_NewEdges(Get)", False)
            MGlobals.TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property

    Public Sub DoCommand(ByRef Graph As GmpGraph, ByRef NewEdges As GmpEdgeList)
        On Error GoTo Errlabel

        mobjGraph = Graph
        mobjNewEdges = NewEdges

        ' Clearing first means that after the call the list holds only this run's edges, even when
        ' the node-count guard skips the augmentation.
        mobjNewEdges.Clear()

        ' A graph of zero or one node has no edges to bridge, so it is left unchanged.
        If mobjGraph.NodeCount > 1 Then
            DoReadBiConnect()
        End If

        Exit Sub

Errlabel:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "DoCommand", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    Private Sub _IGdpAugmentationModule_DoCommand(ByRef Graph As GmpGraph, ByRef NewEdges As GmpEdgeList) Implements _IGdpAugmentationModule.DoCommand
        On Error GoTo Errlabel

        DoCommand(Graph, NewEdges)

        Exit Sub

Errlabel:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "IGdpAugmentationModule_DoCommand", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    Private Sub DoReadBiConnect()
        On Error GoTo Errlabel

        Dim lngLastBlockNum As Integer
        Dim lngBlockNum As Integer
        Dim objNode As GmpNode
        Dim objBlockNum As New GmpEdgeMap
        Dim objArtics As New GmpNodeList
        Dim lngNumBlocks As Integer
        Dim objDfsNum As GmpNodeMap
        Dim objEdgeIter1 As GmpEdge
        Dim objEdgeIter2 As GmpEdge
        Dim objEdge As GmpEdge
        Dim objEdgeRev As GmpEdge
        Dim objEdgePartition As GmpEdgePartition

        ' Fills objBlockNum with a block number for each edge and objArtics with the articulation
        ' nodes, and returns the block count used by CheckEmbedding.
        lngNumBlocks = GmpSingletons.TheGraphManager().BiConnectedComponents(mobjGraph, objBlockNum, objArtics)

        '/* Sort the Artics list so that they are traversed in DFS order */

        '/* order the edge adjacencies of the articulation nodes lexicographically by
        '   the keys being the eventual block numbers of the edges which will be modified,
        '   so that a key equality implies an edge equivalence which will be bridging two
        '   or more blocks */
        objBlockNum.Sort(Nothing, False)

        '/* Check that the blocks are contiguously numbered and that each articulation
        ' * node has edges with increasing block numbers. */
        If mblnModifiedRead Then
            ' The message is only a warning; the augmentation continues whatever the check
            ' returns.
            If Not CheckEmbedding(lngNumBlocks, objBlockNum, objArtics) Then
                MsgBox("Bugger!!  Non-contiguous block ordering")
            End If
        End If

        '/* Do a serial pass through the edges of each articulation node. Whenever you
        '   encounter a block boundary, create a doubled-up edge connecting the
        '   previous edge's target to this edge's source. Then make edge equivalences
        '   based on the block numbers. Note that all pairs of edges in the same block
        '   will be combined into a single block */

        objEdgePartition = New GmpEdgePartition()

        objEdgeIter1 = Nothing

        ' Block numbers are assumed non-zero, so the first edge always opens a new run instead of
        ' being united with Nothing.
        lngLastBlockNum = 0
        ' Each edge is united with the first edge of the current run of equal block numbers, so
        ' edges of one block must be consecutive in iteration order. For example, blocks 1,1,2 for
        ' e1,e2,e3 give classes {e1,e2} and {e3}.
        For Each objEdgeIter2 In objBlockNum
            Call objEdgePartition.MakeBlock(objEdgeIter2)
            lngBlockNum = CType(objBlockNum(objEdgeIter2), Integer)

            If lngLastBlockNum = lngBlockNum Then
                objEdgePartition.UnionBlocks(objEdgeIter1, objEdgeIter2)
            Else
                objEdgeIter1 = objEdgeIter2
                lngLastBlockNum = lngBlockNum
            End If
        Next

        objDfsNum = New GmpNodeMap()

        ' Every node starts at 0, which DoReadDfs reads as unvisited.
        Call objDfsNum.InitGraph(mobjGraph, 0)
        ' The walk starts from the first node only, so nodes it cannot reach keep the number 0.
        DoReadDfs(mobjGraph.Nodes.First, 0, objDfsNum)

        Call objArtics.Order(objDfsNum, False)

        For Each objNode In objArtics

            objEdgeIter1 = objNode.AdjEdges.First

            ' Visits each adjacent pair (first,second) … (second-last,last) around the node. The
            ' list does not wrap, so the last and first edges are never paired.
            Do

                objEdgeIter2 = objNode.AdjEdges.Succ(objEdgeIter1)

                ' Only pairs in different classes are bridged; the unions below merge those
                ' classes, so later pairs across the same two blocks add nothing.
                If Not objEdgePartition.SameBlock(objEdgeIter1, objEdgeIter2) Then
                    ' Creates a pair of edges joining the far ends of the two adjacent edges. One
                    ' edge is placed before the reversal of the first edge and the other after the
                    ' reversal of the second, so they sit next to the existing edges in the
                    ' neighbours' adjacency orders.
                    objEdge = mobjGraph.CreateEdge2(objEdgeIter1.Reversal, _
                        objEdgeIter2.Target, GmpGraphManager.GmpListPos.Before, Nothing)
                    objEdgeRev = mobjGraph.CreateEdge2(objEdgeIter2.Reversal, _
                        objEdgeIter1.Target, GmpGraphManager.GmpListPos.After, Nothing)
                    mobjGraph.SetReversal(objEdge, objEdgeRev)

                    mobjNewEdges.InsertLast(objEdge)
                    mobjNewEdges.InsertLast(objEdgeRev)

                    Call objEdgePartition.MakeBlock(objEdge)
                    Call objEdgePartition.MakeBlock(objEdgeRev)

                    ' Putting both new edges and both original edges into one class records that
                    ' the two blocks are now joined at this node.
                    Call objEdgePartition.UnionBlocks(objEdge, objEdgeRev)
                    Call objEdgePartition.UnionBlocks(objEdge, objEdgeIter1)
                    Call objEdgePartition.UnionBlocks(objEdgeRev, objEdgeIter2)

                    If mblnModifiedRead Then
                        ' An adjacent edge that was itself added earlier is replaced by the new
                        ' bridge. It is removed from the list and the graph together with its
                        ' reversal.
                        If mobjNewEdges.Contains(objEdgeIter1) Then
                            Call mobjNewEdges.Remove(objEdgeIter1)
                            Call mobjNewEdges.Remove(objEdgeIter1.Reversal)
                            Call mobjGraph.DeleteEdge(objEdgeIter1.Reversal)
                            Call mobjGraph.DeleteEdge(objEdgeIter1)
                            objEdgeIter1 = Nothing
                        End If
                        If mobjNewEdges.Contains(objEdgeIter2) Then
                            Call mobjNewEdges.Remove(objEdgeIter2)
                            Call mobjNewEdges.Remove(objEdgeIter2.Reversal)
                            Call mobjGraph.DeleteEdge(objEdgeIter2.Reversal)
                            Call mobjGraph.DeleteEdge(objEdgeIter2)
                            ' If the second edge was deleted, the walk resumes from the first
                            ' edge, or from the node's first adjacency if that edge was also
                            ' deleted, so the next pair still starts from an existing edge.
                            objEdgeIter2 = objEdgeIter1 'to maintain block invariant
                            If objEdgeIter2 Is Nothing Then objEdgeIter2 = objNode.AdjEdges.First
                        End If
                    End If

                End If

                objEdgeIter1 = objEdgeIter2

            Loop Until (objEdgeIter1 Is objNode.AdjEdges.Last)
        Next

        Exit Sub

Errlabel:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "DoReadBiConnect", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Returns True only if, around every articulation node, each block's edges form one contiguous
    ''' run in cyclic adjacency order. An early Exit Function leaves the default result, False.
    ''' </summary>
    Private Function CheckEmbedding(ByRef lngNumBlocks As Integer, _
     ByRef objBlockNum As GmpEdgeMap, _
     ByRef objArtics As GmpNodeList) As Boolean
        On Error GoTo Errlabel

        Dim i As Integer
        Dim objEdgeIter As GmpEdge
        Dim alngBlockChange() As Integer
        Dim alngBlock As Integer
        Dim alngOtherBlock As Integer
        Dim objNode As GmpNode

        ' Indices 1 to lngNumBlocks hold one change counter per block number.
        ReDim alngBlockChange(lngNumBlocks)

        For i = 1 To lngNumBlocks
            alngBlockChange(i) = 0
        Next i

        For Each objNode In objArtics

            ' Starting from the last edge's block makes the walk cyclic. For example, blocks
            ' 1,2,1,2 start at 2 and leave block 2 twice, which fails, while 1,1,2,2 leaves each
            ' block only once.
            alngBlock = CType(objBlockNum(objNode.AdjEdges.Last), Integer)

            For Each objEdgeIter In objNode.AdjEdges
                alngOtherBlock = CType(objBlockNum(objEdgeIter), Integer)
                If alngOtherBlock <> alngBlock Then
                    alngBlockChange(alngBlock) = alngBlockChange(alngBlock) + 1
                    ' Leaving the same block twice means its edges are split around this node.
                    If alngBlockChange(alngBlock) > 1 Then _
                     Exit Function
                    alngBlock = alngOtherBlock
                End If
            Next

            ' Resets only the counters this node touched, so the next articulation node starts
            ' from zero without clearing the whole array.
            For Each objEdgeIter In objNode.AdjEdges
                alngOtherBlock = CType(objBlockNum(objEdgeIter), Integer)
                alngBlockChange(alngOtherBlock) = 0
            Next
        Next

        CheckEmbedding = True
        Exit Function

Errlabel:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "CheckEmbedding", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
        Exit Function
    End Function

    ''' <summary>
    ''' Assigns preorder numbers from 1 upward. lngCount is passed ByRef so numbering continues
    ''' across sibling subtrees instead of restarting.
    ''' </summary>
    Private Sub DoReadDfs(ByRef objNode As GmpNode, _
             ByRef lngCount As Integer, _
             ByRef objDfsNum As GmpNodeMap)
        On Error GoTo Errlabel

        Dim objEdge As GmpEdge

        ' A non-zero number marks a visited node, which stops the recursion on cycles and on the
        ' reversal edge back to the parent.
        If objDfsNum(objNode) = 0 Then
            lngCount = lngCount + 1
            objDfsNum(objNode) = lngCount

            For Each objEdge In objNode.AdjEdges
                Call DoReadDfs(objEdge.Target, lngCount, objDfsNum)
            Next
        End If

        Exit Sub

Errlabel:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "DoReadDfs", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
        Exit Sub
    End Sub

End Class

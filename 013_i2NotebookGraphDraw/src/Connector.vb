Option Strict Off
Option Explicit On

Imports i2.Notebook.GraphPack
Imports Interop.cyriRo

Public Class GdpBlockEmbedder
    'Try and embed an embedded graph with blocks in such a way that
    'all inter-block edges can be drawn at obtuse angles to the outer face
    '**************************************************************
    '
    'Private Constants
    '
    Private Const strCOMPONENT_NAME As String = "GdpBlockEmbedder"
    '
    'End of Private Constants
    '
    '**************************************************************

    '**************************************************************
    '
    'Private members
    '
    Private mobjGraph As GmpGraph  'The graph
    Private mobjBaseEdge As GmpEdge  'Optional specified base edge
    Private mblnBaseFlip As Boolean  'Flip the base edge?
    Private mobjCompareNodes As CustomCompare  'Optional specified compare nodes function
    Private mblnCompareDirect As Boolean  'Compare direct?
    Private mobjOuterEdge As GmpEdge  'The outer edge
    Private mobjAngleSpecs As GmpEdgeMap  'For each inter-block edge specify angle label
    Private mobjInsertionEdges As GmpEdgeList  'Edges that need to be inserted and de-inserted
    Private mobjExclusionEdges As GmpEdgeList  'Edges that need to be hidden
    Private mobjBarrierEdges As GmpEdgeList  'Edges that block insertion
    '
    'End of Private members
    '
    '**************************************************************


    '*****************************************************************
    '
    'Initialisation and clean-up subroutines
    '

    Private Sub Class_Initialize_Renamed()
        '
        'Initialise the class
        '
        On Error GoTo ErrLabel
        mobjGraph = Nothing
        mobjBaseEdge = Nothing
        mblnBaseFlip = False
        mobjCompareNodes = Nothing
        ' This matches the default of CompareDirect in SetCompareNodesFn.
        mblnCompareDirect = True
        mobjInsertionEdges = Nothing
        mobjExclusionEdges = Nothing
        mobjBarrierEdges = Nothing
        mobjAngleSpecs = Nothing
        mobjOuterEdge = Nothing
        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub
    Public Sub New()
        'Construct the class
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Terminate_Renamed()
        '
        'Tidy up the class
        '
        On Error GoTo ErrLabel
        'Dereference the graph
        mobjGraph = Nothing
        'Dereference the base edge
        mobjBaseEdge = Nothing
        'Dereference the insertion edges
        mobjInsertionEdges = Nothing
        'Dereference the exclusion edges
        mobjExclusionEdges = Nothing
        'Dereference the barrier edges
        mobjBarrierEdges = Nothing
        'Dereference the angle specs map
        mobjAngleSpecs = Nothing
        'Dereference the outer edge
        mobjOuterEdge = Nothing
        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        TheErrorManager.DisplaySavedErrAsException()
    End Sub
    Protected Overrides Sub Finalize()
        '
        'Tidy up the class
        '
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub
    '
    'End of Initialisation and clean-up subroutines
    '
    '*****************************************************************


    '*****************************************************************
    '
    'Public Properties
    '
    Public ReadOnly Property Graph() As GmpGraph
        '
        'Get the graph we're working with
        '
        Get
            On Error GoTo ErrLabel
            Graph = mobjGraph
            Exit Property
ErrLabel:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property
    Public ReadOnly Property BaseEdge() As GmpEdge
        '
        'Get the base edge
        '
        Get
            On Error GoTo ErrLabel
            BaseEdge = mobjBaseEdge
            Exit Property
ErrLabel:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BaseEdge(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property
    Public ReadOnly Property BaseFlip() As Boolean
        '
        'Do we flip the base edge?
        '
        Get
            On Error GoTo ErrLabel
            BaseFlip = mblnBaseFlip
            Exit Property
ErrLabel:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BaseFlip(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property
    Public ReadOnly Property OuterEdge() As GmpEdge
        '
        'Get the outer edge
        '
        Get
            On Error GoTo ErrLabel
            OuterEdge = mobjOuterEdge
            Exit Property
ErrLabel:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OuterEdge(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property
    Public ReadOnly Property InsertionEdges() As GmpEdgeList
        '
        'Get all the edges to be inserted
        '
        Get
            On Error GoTo ErrLabel
            ' Each DoBlockEmbedding replaces the lists with new ones, so a list fetched earlier
            ' keeps the previous run's edges. Before the first run this is Nothing.
            InsertionEdges = mobjInsertionEdges
            Exit Property
ErrLabel:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertionEdges(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property
    Public ReadOnly Property ExclusionEdges() As GmpEdgeList
        '
        'Get all the edges (including those which cross) to be hidden
        'except those inside blocks
        '
        Get
            On Error GoTo ErrLabel
            ' Holds every non-planar edge of every block; InsertionEdges is a subset of it.
            ExclusionEdges = mobjExclusionEdges
            Exit Property
ErrLabel:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ExclusionEdges(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property
    Public ReadOnly Property BarrierEdges() As GmpEdgeList
        '
        'Get all the edges that are incident to the outer face and
        'so may not be inserted
        '
        Get
            On Error GoTo ErrLabel
            BarrierEdges = mobjBarrierEdges
            Exit Property
ErrLabel:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BarrierEdges(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property
    Public ReadOnly Property AngleSpecs() As GmpEdgeMap
        '
        'Get the angle specifications for each inter-block edge
        '
        Get
            On Error GoTo ErrLabel
            ' Holds only edges at articulations with three or more blocks, all Small. Other edges
            ' have no entry.
            AngleSpecs = mobjAngleSpecs
            Exit Property
ErrLabel:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AngleSpecs(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property
    '
    'End of Public Properties
    '
    '*****************************************************************


    '*****************************************************************
    '
    'Public methods
    '
    Public Sub GetCompareNodesFn(ByRef CompareNodesFn As CustomCompare, ByRef CompareDirect As Boolean)
        '
        'Get the comparison function
        '
        On Error GoTo ErrLabel
        CompareNodesFn = mobjCompareNodes
        CompareDirect = mblnCompareDirect
        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GetCompareNodesFn", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub
    Public Sub SetCompareNodesFn(ByRef CompareNodesFn As CustomCompare, Optional ByRef CompareDirect As Boolean = True)
        '
        'Optionally set comparison function
        '
        On Error GoTo ErrLabel
        ' This takes effect at the next DoBlockEmbedding, where blocks are sorted. Nothing is
        ' accepted and is also the initial value.
        mobjCompareNodes = CompareNodesFn
        mblnCompareDirect = CompareDirect
        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SetCompareNodesFn", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub
    ''' <summary>
    ''' Returns False on a user abort or when a block cannot be embedded. BaseEdge may be Nothing;
    ''' then the root block's maximal face is used.
    ''' </summary>
    Public Function DoBlockEmbedding(ByRef Graph As GmpGraph, ByRef BaseEdge As GmpEdge, ByRef BaseFlip As Boolean) As Boolean
        '
        'Block embed the graph
        '
        'Graph is the graph to be embedded
        'BaseEdge is the edge whose minimal face is to be the outer face of Graph
        'The comparison function set by SetCompareNodesFn is used to decide if a
        '   neighbouring block of an articulation node should be inserted in the face
        '   before/after an block with a common neighbour
        'BaseFlip if True means to take the reversal of BaseEdge before defining the
        '   minimum face
        '
        On Error GoTo ErrLabel
        Dim lngEmbedCount As Integer  'The edge embedding number
        Dim objEmbedBlockTree As GmpBlockArticTree  'The block-articulation tree
        Dim objEmbedArtic As GmpArtic  'Used in sorting the blocks according to their global best ordering
        Dim objEmbedEdgeMap As GmpEdgeMap  'Map to be used in ordering the edges of objGraph
        Dim objEmbedEdge As GmpEdge  'Used in creating the embed edge map

        DoBlockEmbedding = False

        'Save the parameters
        mobjGraph = Graph
        mobjBaseEdge = BaseEdge
        mblnBaseFlip = BaseFlip

        'Create and initialise the block-articulation tree
        objEmbedBlockTree = New GmpBlockArticTree
        objEmbedBlockTree.Initialise(mobjGraph)

        'Set the root block
        If Not mobjBaseEdge Is Nothing Then
            ' With no base edge, RootBlock stays as Initialise left it.
            objEmbedBlockTree.RootBlock = objEmbedBlockTree.EdgeBlock(mobjBaseEdge)
        End If

        'Sort the blocks according to their articulation nodes based on supplied comparison function
        For Each objEmbedArtic In objEmbedBlockTree.Artics
            'Check that the user does not want to abort
            If CheckForUserAbort() Then Exit Function
            ' Sorting is finished at every articulation before the walk below. That walk visits
            ' each articulation's Blocks in turn, so sibling subtrees are numbered in that order.
            Call SortArticBlocks(objEmbedArtic, mobjCompareNodes, mblnCompareDirect, True)
        Next objEmbedArtic

        'Now create the insertion and exclusion edge lists
        mobjInsertionEdges = New GmpEdgeList
        mobjExclusionEdges = New GmpEdgeList
        mobjBarrierEdges = New GmpEdgeList
        objEmbedEdgeMap = New GmpEdgeMap
        'Start off the edge embedding number
        lngEmbedCount = 0
        'Now scan through the block-art tree embedding its blocks
        If Not EmbedBlockArticTree(objEmbedBlockTree.RootBlock, Nothing, objEmbedEdgeMap, lngEmbedCount) Then Exit Function

        ' Non-planar edges were deleted from their block graphs, so the block walk never numbered
        ' them. Numbering them here ranks every one after all block edges. Example: 40 block edges
        ' numbered 1 to 40 and 3 excluded edges get 41, 42 and 43.
        For Each objEmbedEdge In mobjExclusionEdges
            lngEmbedCount = lngEmbedCount + 1
            objEmbedEdgeMap(objEmbedEdge) = lngEmbedCount
        Next objEmbedEdge

        'Now order the edges of mobjGraph
        Call mobjGraph.OrderEdges(objEmbedEdgeMap, False)

        'Now get the angle specification for each edge
        mobjAngleSpecs = InterBlockEdgeAngles(objEmbedBlockTree)

        DoBlockEmbedding = True
        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoBlockEmbedding", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function
    '
    'End of Public methods
    '
    '*****************************************************************

    '*****************************************************************
    '
    'Private methods
    '
    Private Sub SortArticBlocks(ByVal objArtic As GmpArtic, ByVal objCompareNodes As CustomCompare, ByVal blnCompareDirect As Boolean, ByVal blnReverse As Boolean)
        '
        'Orders the blocks of an articulation node by the comparison function: each block
        'is represented by its least node among the articulation's neighbours in the block.
        'Nodes are compared themselves when blnCompareDirect, else through the nodes they
        'copy (their node data). Without a comparison function the order stays as it is.
        '
        Dim objKeys As New Dictionary(Of GmpBlock, GmpNode)
        Dim objBlock As GmpBlock
        Dim objEdge As GmpEdge
        Dim objNode As GmpNode
        Dim fnCompare As CustomCompare = objCompareNodes

        If objCompareNodes Is Nothing Then Exit Sub
        If Not blnCompareDirect Then fnCompare = Function(varA As Object, varB As Object) objCompareNodes(mobjGraph(CType(varA, GmpNode)), mobjGraph(CType(varB, GmpNode)))
        For Each objBlock In objArtic.Blocks
            objKeys(objBlock) = Nothing
            For Each objEdge In objBlock.Edges
                If objEdge.Source Is objArtic.Node Or objEdge.Target Is objArtic.Node Then
                    objNode = objEdge.Opposite(objArtic.Node)
                    If objKeys(objBlock) Is Nothing OrElse fnCompare(objNode, objKeys(objBlock)) < 0 Then objKeys(objBlock) = objNode
                End If
            Next objEdge
        Next objBlock
        objArtic.SortBlocks(Function(varBlockA As Object, varBlockB As Object) fnCompare(objKeys(varBlockA), objKeys(varBlockB)), blnReverse)
    End Sub
    Private Function EmbedBlockArticTree(ByRef objCurrBlock As GmpBlock, ByRef objPrevArtic As GmpArtic, ByRef objEdgeEmbedMap As GmpEdgeMap, ByRef lngEdgeCount As Integer) As Boolean
        '
        'Recursively embeds the blocks associated with the block-articulation tree rooted
        'at objCurrBlock.  The block-articulation tree is rerooted so that the articulation node
        'for the parent block lies in the outer face.  If the parent block provided is Nothing then
        'the outer face of objCurrBlock is the outer face of the parent graph.
        '
        'objCurrBlock is the root of the block-art tree about which we shall now start embedding
        'objPrevArtic is the parent articulation of objCurrBlock or Nothing if objCurrBlock is the
        '   root of the graph
        'objEdgeEmbedMap is the map used to order the edges
        'lngEdgeCount is the latest edge count
        '
        On Error GoTo ErrLabel
        Dim objBlockArtic As GmpArtic  'The articulation node in current block's block-artic tree
        Dim objBlock As GmpBlock  'Used in recursive embedding process
        Dim objEdgeList As GmpEdgeList  'Non-planar edges
        Dim objOuterFace As GmpEdgeList  'Outer face if block
        Dim objBlockGraph As GmpGraph  'Block as a separate graph
        Dim objTreeEdge As GmpEdge  'Edge in block-artic tree
        Dim objReversal As GmpEdge  'Reversal of objEdge
        Dim objEmbedEdge As GmpEdge  'Edge of objGraph
        Dim objTreeNode As GmpNode
        Dim objGraphNode As GmpNode
        Dim objTreeNodes As GmpNodeList
        Dim blnFound As Boolean

        'Initialisation
        objEdgeList = Nothing
        objBlockGraph = Nothing

        EmbedBlockArticTree = False

        ' This is a post-order walk: every child subtree is embedded and numbered before this
        ' block, so a parent's edges always rank above its descendants'. Skipping objPrevArtic and
        ' objCurrBlock stops the walk from climbing back to the parent and recursing without end.
        For Each objBlockArtic In objCurrBlock.Artics
            If Not objBlockArtic Is objPrevArtic Then
                'Recursively expand the child edge
                For Each objBlock In objBlockArtic.Blocks
                    If Not objBlock Is objCurrBlock Then
                        If Not EmbedBlockArticTree(objBlock, objBlockArtic, objEdgeEmbedMap, lngEdgeCount) Then GoTo CleanUp
                    End If
                Next objBlock
            End If
        Next objBlockArtic

        'Make a graph out of objCurrBlock
        objBlockGraph = objCurrBlock.MakeGraph
        'Now try to embed this block
        If Not EmbedBlockMpsg(objBlockGraph, objEdgeList) Then GoTo CleanUp
        'Check that the user does not want to abort
        If CheckForUserAbort() Then GoTo CleanUp

        objOuterFace = FindOuterFaceOnBlock(objBlockGraph, objPrevArtic)
        'Check that the user does not want to abort
        If CheckForUserAbort() Then GoTo CleanUp

        'Right, now we know that the block is embedded as much as possible
        'so that tree edges which couldn't be inserted into a descendent
        'face are lying on the outer face and, of those on the outer face,
        'tree edges incident to the articulation node of objCurrBlock and the
        'parent block of objCurrBlock (if it exists) can be drawn in
        'the angle which they historically would have been assigned to
        'We also know that tree edges lying on the outer face which are incident on
        'articulation nodes other than objPrevArtic can go in the face
        'just before the minimal face which contains the articulation node

        'Collect the nodes of the outer face and find out if any of them occurs more than once
        blnFound = False
        ' Face cycle sources are compared to detect a node met twice. Example: sources A, B, C, B
        ' repeat B, and then no edge of objEdgeList goes on the insertion list.
        objTreeNodes = New GmpNodeList
        For Each objEmbedEdge In objOuterFace
            objGraphNode = objEmbedEdge.Source
            If objTreeNodes.Contains(objGraphNode) Then
                blnFound = True
            Else
                objTreeNodes.InsertLast(objGraphNode)
            End If
        Next objEmbedEdge
        If blnFound Then
            'One node occurs at least twice so no tree edge can be inserted
            'Flag all tree edges for exclusion and do nothing
            For Each objEmbedEdge In objEdgeList
                mobjExclusionEdges.InsertLast(objEmbedEdge)
            Next objEmbedEdge
        Else
            'Determine which edges can be inserted
            For Each objEmbedEdge In objEdgeList
                'Insert it and delete it
                mobjInsertionEdges.InsertLast(objEmbedEdge)
                mobjExclusionEdges.InsertLast(objEmbedEdge)
            Next objEmbedEdge
            'Flag outer edges with barrier edges because they
            'are incident to the outer face and so would block
            'the insertion of any tree edge
            For Each objEmbedEdge In objOuterFace
                ' Barrier edges are recorded only for blocks whose outer face repeats no node.
                mobjBarrierEdges.InsertLast(objEmbedEdge)
            Next objEmbedEdge
        End If

        'Now give every edge of the block its place in the edge order
        For Each objTreeNode In objBlockGraph.Nodes
            'Find the graph node for objTreeNode
            objGraphNode = DirectCast(objBlockGraph.NodeProp(objTreeNode), GmpNode)
            objBlockArtic = objCurrBlock.NodeArtic(objGraphNode)
            ' NodeArtic gives Nothing for nodes that are not articulations of objCurrBlock. Their
            ' edges are numbered in plain AdjEdges order.
            If objBlockArtic Is Nothing Then
                'Not an articulation node
                'Number all its adjacent edges
                For Each objTreeEdge In objTreeNode.AdjEdges
                    lngEdgeCount = lngEdgeCount + 1
                    objEmbedEdge = DirectCast(objBlockGraph.EdgeProp(objTreeEdge), GmpEdge)
                    ' lngEdgeCount is shared ByRef across the whole recursion, so numbers keep
                    ' rising from block to block and never restart.
                    objEdgeEmbedMap(objEmbedEdge) = lngEdgeCount
                Next objTreeEdge
            Else
                If objTreeNodes.Contains(objGraphNode) Then
                    'If node is objPrevArtic then the map for all adjacent edges means
                    'that any edge incident to objBlockArtic and on objOuterFace but
                    'not on the minimal face will not be placed inside a block
                    'If node is not objPrevArtic then the edges on the outer face and
                    'on the minimal face pointing into a block are inserted just before
                    'the minimal face.  This also allows us to deal with any edges on the
                    'outer face which are incident on objBlockArtic and which we may have missed
                    'because of a "barrier" when trying to insert as before
                    If objBlockArtic Is objPrevArtic Then
                        'We only know that any edge incident on the outer face
                        'at objBlockArtic and pointing into a block is "higher"
                        'than edges pointing out of a block incident on the
                        'minimal face.  However, it's preferable to order edges
                        'which are incident on the minimal face at objBlockArtic
                        'so that they are just above the base edge...
                        'First find the edge which is on both the outer face and
                        'the minimal face
                        objTreeEdge = FindOuterEdgeOnNode(objTreeNode, objOuterFace)
                        'Now we need to rotate the embedding from the reversal of
                        'objTreeEdge counter-clockwise 360 degrees prior to the
                        'outer face
                        objReversal = objTreeEdge.FaceCyclePred.Reversal
                        'Now rotate until we hit the reversal of objTreeEdge
                        objTreeEdge = objReversal
                        ' The turn starts at the reversal of the face-cycle predecessor and stops
                        ' on returning to it, so each adjacent edge is numbered once. The loop
                        ' only ends if that reversal is in objTreeNode.AdjEdges.
                        Do
                            lngEdgeCount = lngEdgeCount + 1
                            objEmbedEdge = DirectCast(objBlockGraph.EdgeProp(objTreeEdge), GmpEdge)
                            objEdgeEmbedMap(objEmbedEdge) = lngEdgeCount
                            objTreeEdge = objTreeNode.AdjEdges.CyclicSucc(objTreeEdge)
                        Loop Until objTreeEdge Is objReversal
                    Else
                        'Any edge in the minimal face at objBlockArtic cannot
                        'intersect any edge outside that minimal face
                        'or outside the block. Granted any tree edges on that
                        'minimal face and on the parent block would have been
                        'inserted before the edges which pointed outwards
                        'but any tree edges at objBlockArtic outside of
                        'the minimal face and on the parent block would
                        'do because if one lies in the parent outer face
                        'and their all the way round at the same node,
                        'then they cannot intersect any edge inside a block
                        objTreeEdge = FindOuterEdgeOnNode(objTreeNode, objOuterFace)
                        'Now we need to rotate the embedding from the reversal of
                        'objTreeEdge counter-clockwise 360 degrees prior to the
                        'outer face
                        objReversal = objTreeEdge.FaceCyclePred.Reversal
                        'Now rotate until we hit the reversal of objTreeEdge
                        objTreeEdge = objReversal
                        Do
                            lngEdgeCount = lngEdgeCount + 1
                            objEmbedEdge = DirectCast(objBlockGraph.EdgeProp(objTreeEdge), GmpEdge)
                            objEdgeEmbedMap(objEmbedEdge) = lngEdgeCount
                            objTreeEdge = objTreeNode.AdjEdges.CyclicSucc(objTreeEdge)
                        Loop Until objTreeEdge Is objReversal
                    End If
                Else
                    'The articulation node is not on the outer face, so rotate
                    'from its maximal face instead
                    objTreeEdge = MaxFaceOnNode(objTreeNode)
                    objReversal = objTreeEdge.FaceCyclePred.Reversal
                    'Now rotate until we hit the reversal of objTreeEdge
                    objTreeEdge = objReversal
                    ' This is the same full turn as above, started from MaxFaceOnNode instead of
                    ' the outer face.
                    Do
                        lngEdgeCount = lngEdgeCount + 1
                        objEmbedEdge = DirectCast(objBlockGraph.EdgeProp(objTreeEdge), GmpEdge)
                        objEdgeEmbedMap(objEmbedEdge) = lngEdgeCount
                        objTreeEdge = objTreeNode.AdjEdges.CyclicSucc(objTreeEdge)
                    Loop Until objTreeEdge Is objReversal
                End If
            End If
        Next objTreeNode

        EmbedBlockArticTree = True
CleanUp:
        'Dereference the block graph
        If Not (objBlockGraph Is Nothing) Then Call objBlockGraph.Clear()
        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EmbedBlockArticTree", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function
    Private Function EmbedBlockMpsg(ByRef objBlockGraph As GmpGraph, ByRef objNonPlanarEdges As GmpEdgeList) As Boolean
        '
        'Tries to embed the graph objBlockGraph
        '
        'objBlockGraph is the graph to be embedded
        'objNonPlanarEdges lists output - the edges which lie in the graph but couldn't
        'be drawn on a planar embedding
        '
        On Error GoTo ErrLabel
        Dim objPlanarSubGraph2 As GdpPlanarSubGraph2
        Dim objThisEdge As GmpEdge
        Dim objEmbedEdge As GmpEdge
        Dim objNonPlanarList As GmpEdgeList = Nothing

        EmbedBlockMpsg = False

        'Create the planarity tester
        objPlanarSubGraph2 = New GdpPlanarSubGraph2
        ' Embed is switched on before the test because later steps walk face cycles of this graph
        ' (FaceCycleSucc, FaceCyclePred).
        objPlanarSubGraph2.Embed = True

        'Do the planarity test
        If Not objPlanarSubGraph2.DoPlanarSubGraph(objBlockGraph, objNonPlanarList) Then Exit Function

        'Retrieve the non-planar edges
        objNonPlanarEdges = New GmpEdgeList
        For Each objThisEdge In objNonPlanarList
            ' EdgeProp is read before DeleteEdge, while the block edge still exists. The output
            ' holds graph edges, not block edges.
            objEmbedEdge = DirectCast(objBlockGraph.EdgeProp(objThisEdge), GmpEdge)
            objNonPlanarEdges.InsertLast(objEmbedEdge)
            Call objBlockGraph.DeleteEdge(objThisEdge)
        Next objThisEdge

        EmbedBlockMpsg = True
        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EmbedBlockMpsg", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function
    Private Function FindOuterFaceOnBlock(ByRef objBlockGraph As GmpGraph, ByRef objPrevArtic As GmpArtic) As GmpEdgeList
        '
        'Finds the outer face on a block, in such a way that any tree edge in the
        'face incident on the parent articulation node may be drawn at an obtuse angle
        '
        'objBlockGraph is the gmpSubGraph we are working with
        'objPrevArtic is the parent articulation node or Nothing if there isn't one
        'FindOuterFaceOnBlock is the returned outer face
        '
        'Assumptions: Either objPrevArtic is Nothing or gmpBlockGraph embodies a block
        'in a gmpEmbeddedGraph which also has the articulation node, which is also pointed
        'to by objPrevArtic
        '
        On Error GoTo ErrLabel
        Dim objBlockNode As GmpNode
        Dim objEdgeOnOuterFace As GmpEdge
        Dim objTreeEdge As GmpEdge
        Dim objGraphEdge As GmpEdge
        Dim objTreeNode As GmpNode
        Dim objEmbedNode As GmpNode
        Dim objOuterFace As GmpEdgeList
        Dim objBlockEdge As GmpEdge

        'Initialisation
        objEdgeOnOuterFace = Nothing

        'If there is no parent articulation node then find which edge on the outer face
        'is the reversal of the supplied base edge (if one exists)
        If objPrevArtic Is Nothing Then
            For Each objTreeEdge In objBlockGraph.Edges
                objGraphEdge = DirectCast(objBlockGraph.EdgeProp(objTreeEdge), GmpEdge)
                ' This matches only when the base edge belongs to this block. The branch runs only
                ' for the root block, whose objPrevArtic is Nothing.
                If objGraphEdge Is mobjBaseEdge Then
                    objEdgeOnOuterFace = objTreeEdge
                    Exit For
                End If
            Next objTreeEdge
            If objEdgeOnOuterFace Is Nothing Then
                'No outer edge, so just take maximal face
                objEdgeOnOuterFace = MaxFaceOnGraph(objBlockGraph)
            Else
                'Base face, unless reversing makes the face larger
                If FaceCycleLength(objEdgeOnOuterFace) < FaceCycleLength(objEdgeOnOuterFace.Reversal) Then
                    'flip
                    objEdgeOnOuterFace = objEdgeOnOuterFace.Reversal
                End If
            End If
            'Now if mblnBaseFlip = True then we need to flip the face
            If mblnBaseFlip Then objEdgeOnOuterFace = objEdgeOnOuterFace.Reversal
            'dereference
            mobjOuterEdge = DirectCast(objBlockGraph.EdgeProp(objEdgeOnOuterFace), GmpEdge)
        Else
            'Do have a predecessor articulation node, so we find the face within the block
            'which contains the articulation node
            'First get the corresponding node in objBlockGraph
            objEmbedNode = objPrevArtic.Node
            'Now loop thru the nodes of the block graph
            For Each objBlockNode In objBlockGraph.Nodes
                objTreeNode = DirectCast(objBlockGraph.NodeProp(objBlockNode), GmpNode)
                If objTreeNode Is objEmbedNode Then
                    'Find the maximal face on the block graph which contains objEmbedNode
                    'It's important that we take the maximal face on the node because
                    'ordering the adjacency list in counter-clockwise order subject to
                    'the constraint that articulated child edges come close to the articulation
                    'nodes then ensures that if the face on objBlockGraph containing their parent
                    'articulation node has been labelled small, then it contains all those child edges
                    'on blocks which had to be de-inserted
                    'Related to the above argument (in the reverse direction) is
                    'the observation that no tree edge in the face or non-tree edge incident to the
                    'articulation node can lie in the inner face
                    objEdgeOnOuterFace = MaxFaceOnNode(objBlockNode)
                    Exit For
                End If
            Next objBlockNode
        End If

        'Now create a list of graph edges
        objOuterFace = New GmpEdgeList
        objBlockEdge = objEdgeOnOuterFace
        ' This makes one pass round the face cycle, starting at objEdgeOnOuterFace. The loop ends
        ' only when the cycle returns to that edge.
        Do
            objGraphEdge = DirectCast(objBlockGraph.EdgeProp(objBlockEdge), GmpEdge)
            objOuterFace.InsertLast(objGraphEdge)
            objBlockEdge = objBlockEdge.FaceCycleSucc
        Loop Until objBlockEdge Is objEdgeOnOuterFace


        FindOuterFaceOnBlock = objOuterFace
        '
        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FindOuterFaceOnBlock", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function
    Private Function FindOuterEdgeOnNode(ByRef objBlockNode As GmpNode, ByRef objOuterEdges As GmpEdgeList) As GmpEdge
        '
        'Finds the edge incident to objBlockNode in subGraphs networkGraph such that edgeProperty(edge) is in objOuterEdges
        '
        On Error GoTo ErrLabel
        Dim objThisEdge As GmpEdge
        Dim objTestEdge As GmpEdge
        Dim objTreeGraph As GmpGraph

        'Initialisation
        objTreeGraph = objBlockNode.Graph

        'Now loop thru the edges incident to objBlockNode
        For Each objTestEdge In objBlockNode.AdjEdges
            'Test whether edgeProperty(objTestEdge) is in objOuterEdges
            objThisEdge = DirectCast(objTreeGraph.EdgeProp(objTestEdge), GmpEdge)
            ' Returns the first matching edge in AdjEdges order, or Nothing when no adjacent edge
            ' lies on the face. Callers dereference the result at once.
            If objOuterEdges.Contains(objThisEdge) Then
                'Found the edge on the outer face
                FindOuterEdgeOnNode = objTestEdge
                Exit Function
            End If
        Next objTestEdge

        'Outer edge not found
        FindOuterEdgeOnNode = Nothing

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FindOuterEdgeOnNode", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function
    Private Function InterBlockEdgeAngles(ByRef objBAT As GmpBlockArticTree) As GmpEdgeMap
        '
        'Specifies whether the angle draw label small or large should be attached
        'to each "inter-block" edge, namely those which don't eventually lie inside a block
        'IE. those who aren't bridges
        '
        'objBAT is the block-articulation tree corresponding to the embedding which has been
        '   produced
        'InterBlockEdgeAngles is the returned edge angle specifications
        '
        On Error GoTo ErrLabel
        Dim objAdjEdgeList As GmpEdges  'Loop thru the edges adjacent to objArtic->Node
        Dim objTestFirstBlock As GmpBlock  'At any one time these refer to the block
        Dim objTestSecondBlock As GmpBlock  '  connecting consecutive edges
        Dim objTestParentBlock As GmpBlock  'The parent block
        Dim objAdjEdge As GmpEdge  'An adjacent edge
        Dim objPrevAdjEdge As GmpEdge  'The previous adjacent edge to objAdjEdge
        Dim objArtic As GmpArtic
        Dim objInterBlockEdges As GmpEdgeList
        Dim objInterBlockEdge As GmpEdge
        Dim objEdgeMap As GmpEdgeMap


        'Show only the inter-block edges and all their endpoints
        mobjGraph.HideEdges(mobjExclusionEdges)

        'Create the object
        objInterBlockEdges = New GmpEdgeList

        'Now loop thru all the articulation nodes of objBAT in the shown graph
        For Each objArtic In objBAT.Artics

            ' When ParentBlock is one of only two blocks, every change of block touches it, so
            ' nothing could be recorded.
            If objArtic.BlockCount >= 3 Then
                'Now scan thru the edges adjacent to the node calculating the number of
                'adjacent inter-block edges between two blocks of objArtic while making
                'sure that not both blocks are equal to the parent block

                'Get the parent block
                objTestParentBlock = objArtic.ParentBlock

                'Get the adjacent edges
                objAdjEdgeList = objArtic.Node.AdjEdges

                'Loop thru all edges if the previous edge isn't in the same block as
                'the current edge then get the common block between the two-edge pair
                objAdjEdge = objAdjEdgeList.First
                objTestFirstBlock = objBAT.EdgeBlock(objAdjEdge)
                ' This makes one full turn of the cyclic adjacency from First. An edge is recorded
                ' when the next edge lies in another block and neither block is the parent.
                ' Example: blocks P, A, A, B, P around the node record only the third edge, the
                ' one between A and B.
                Do
                    objPrevAdjEdge = objAdjEdgeList.CyclicSucc(objAdjEdge)
                    objTestSecondBlock = objBAT.EdgeBlock(objPrevAdjEdge)
                    If Not (objTestFirstBlock Is objTestSecondBlock) Then
                        If (Not (objTestFirstBlock Is objTestParentBlock)) And Not (objTestSecondBlock Is objTestParentBlock) Then
                            objInterBlockEdges.InsertLast(objAdjEdge)
                        End If
                    End If
                    'Go on to the next edge
                    objAdjEdge = objPrevAdjEdge
                    objTestFirstBlock = objTestSecondBlock
                Loop Until objAdjEdge Is objAdjEdgeList.First
            End If
        Next objArtic

        'Create the angle map
        objEdgeMap = New GmpEdgeMap

        'Now throw these edges into the map as small
        For Each objInterBlockEdge In objInterBlockEdges
            'Set the small property
            objEdgeMap(objInterBlockEdge) = GdpPublicEnums.GdpAngleLabel.Small
        Next objInterBlockEdge

        'Set the inter-block edges back to hidden
        mobjGraph.RestoreEdges(mobjExclusionEdges)

        'Set the function result
        InterBlockEdgeAngles = objEdgeMap

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InterBlockEdgeAngles", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function
    '
    'End of Private methods
    '
    '*****************************************************************

End Class

''' <summary>
''' These are thin wrappers over MChartFunctions. Each saves any error under this component name and
''' re-raises it.
''' </summary>
Public Class GdpChartManager
    '
    '*********************************************************
    '
    'Private Constants
    '
    Private Const strCOMPONENT_NAME As String = "GdpChartManager"
    '
    'End of Private Constants
    '
    '*********************************************************

    '*********************************************************
    '
    'Retrieve only methods
    '
    Public Function GetViewportRect(ByRef Chart As LNChart) As GmpRect
        '
        'Returns the viewport area
        '
        'Chart is the LNChart
        'GetViewportRect is the returned coordinates of the viewport
        '
        On Error GoTo ErrLabel

        GetViewportRect = MChartFunctions.GetViewportRect(Chart)

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GetViewportRect", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function
    Public Sub GetEndExtent(ByRef ChartEnd As LNEnd, ByRef Width1 As Double, ByRef Width2 As Double, ByRef Height1 As Double, ByRef Height2 As Double)
        '
        'Get the height and width of the glyph for the supplied end
        '
        'ChartEnd is the end for which we shall get the extent
        'Width1 is the distance from thr root glyph-point of the glyph to the left
        '   hand side of the maximum extent of the glyph - same for other terms if
        '   you change left to right, down to up, etc.
        '
        'Does not depend on the value of CustomGlyphScale.  However, directed glyphs
        'are always pointed to the right hand side, not the left as in gel editors etc.
        '
        On Error GoTo ErrLabel

        Call MChartFunctions.GetEndExtent(ChartEnd, Width1, Width2, Height1, Height2)

        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GetEndExtent", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub
    Public Sub ArrangeLinkLabels(ByRef Chart As LNChart)
        '
        'Arrange the link labels in the form (for undirected charts) |--------|
        '                                                            *********se
        'or (for directed charts) >-------s>
        '                           **********
        '
        'to minimise intersections between link labels
        '
        'Chart is the chart to be arranged
        '
        On Error GoTo ErrLabel

        Call MChartFunctions.ArrangeLinkLabels(Chart)

        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ArrangeLinkLabels", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub
    '
    'End of Retrieve only methods
    '
    '*********************************************************

End Class

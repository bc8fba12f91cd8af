Option Strict Off
Option Explicit On


Imports Microsoft.VisualBasic.Compatibility
Imports i2.Notebook.GraphPack
''' <summary>
''' Each map array is indexed by the Index of a node or edge: the maps named "InG" by indices in the
''' original graph, those named "InH" by indices in the copy. Nothing in a map marks a dummy node or
''' edge, or a deleted edge. A procedure that fails saves the error and raises it again.
''' </summary>
Public Class GdpGraphCopy
    '    Name:       GdpGraphCopy
    '
    '    Description:Implements the GdpGraphCopy class. This makes a copy of a
    '                GmpGraph where each edge is copied as a chain of edges
    '                (with the necessary dummy nodes).

    Private Const strCOMPONENT_NAME As String = "GdpGraphCopy"

    Private mobjGraphG As GmpGraph    'The original graph
    Private mobjGraphH As GmpGraph    'The copied graph

    Private mobjNodeInG_To_NodeInH() As GmpNode     'Map from node in G to node in H
    Private mobjNodeInH_To_NodeInG() As GmpNode     'Map from node in H to node in G
    Private mobjEdgeInG_To_ChainInH() As GmpEdgeList 'Map from edge in G to chain in H
    Private mobjEdgeInH_To_ChainInH() As GmpEdgeList 'Map from edge in H to chain in H
    Private mobjEdgeInH_To_EdgeInG() As GmpEdge      'Map from edge in H to edge in G
    Private mblnReversedChainInH() As Boolean    'Map from edge in G to flag (indicating whether chain in H has reversed orientation)
    '
    'This action copies the original Graph to the copied Graph.  The ExcludeEdges
    'argument is an optional actual argument containing a GmpEdgeList of those
    'original Graph edges that should not be copied at all.
    '
    Public Sub Initialise(ByRef Graph As GmpGraph, Optional ByRef ExcludeEdges As GmpEdgeList = Nothing)
        On Error GoTo SubSystemError

        Dim objChain As GmpEdgeList
        Dim objOldEdge As GmpEdge
        Dim objNewEdge As GmpEdge
        Dim objOldNode As GmpNode
        Dim objNewNode As GmpNode

        'copy the graph (in a default way)
        mobjGraphG = Graph
        ' The original graph must be stored before copying, because CheckArraySizeG reads its
        ' EdgeIndex and NodeIndex.
        mobjGraphH = mobjGraphG.Copy()

        'initialise (or resize) the private arrays
        Me.CheckArraySizeG()
        Me.CheckArraySizeH()

        'so each node in the copy must be mapped to its
        'equivalent node in the original
        For Each objNewNode In mobjGraphH.Nodes
            ' The copy's node property is read as the matching node in the original graph.
            objOldNode = mobjGraphH.NodeProp(objNewNode)
            mobjNodeInG_To_NodeInH(objOldNode.Index) = objNewNode
            mobjNodeInH_To_NodeInG(objNewNode.Index) = objOldNode
        Next

        'then make each edge in the copy a chain of one edge and enter it
        'into the edge maps.
        For Each objNewEdge In mobjGraphH.Edges
            objOldEdge = mobjGraphH.EdgeProp(objNewEdge)
            objChain = New GmpEdgeList
            objChain.InsertLast(objNewEdge)
            mobjEdgeInG_To_ChainInH(objOldEdge.Index) = objChain
            mobjEdgeInH_To_ChainInH(objNewEdge.Index) = objChain
            mobjEdgeInH_To_EdgeInG(objNewEdge.Index) = objOldEdge
            ' Every chain starts in its original direction.
            mblnReversedChainInH(objOldEdge.Index) = False
        Next

        'and remove edges that have not to be copied.
        If Not ExcludeEdges Is Nothing Then
            For Each objOldEdge In ExcludeEdges
                ' The chain object stays in the map but is emptied, so ContainsEdge reports False
                ' for an excluded edge while CopyChain still returns a list.
                objChain = mobjEdgeInG_To_ChainInH(objOldEdge.Index)
                ' The edge is read before Clear empties the chain, and its map entries are reset
                ' before DeleteEdge removes it from the copy.
                objNewEdge = objChain.First
                Call objChain.Clear()
                mobjEdgeInH_To_ChainInH(objNewEdge.Index) = Nothing
                mobjEdgeInH_To_EdgeInG(objNewEdge.Index) = Nothing
                Call mobjGraphH.DeleteEdge(objNewEdge)
            Next
        End If

        Exit Sub
SubSystemError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    'This action checks that the arrays used to store information
    'about the original Graph have enough size to accommodate
    'lngIncEdges more Edges and lngIncNodes more nodes and if not, it resizes
    'them to accommodate those number of Edges and nodes.
    Private Sub CheckArraySizeG(Optional ByRef lngIncEdges As Integer = 0, Optional ByRef lngIncNodes As Integer = 0)
        On Error GoTo SubSystemError

        Dim lngOldSize As Integer
        Dim lngNewSize As Integer

        ' The arrays must hold indices up to EdgeIndex plus the expected increase. They grow with
        ' 500 spare slots so that repeated splits do not resize on every call. For example, with
        ' UBound 1, EdgeIndex 10 and one more edge, the new upper bound is 511.
        lngOldSize = UBound(mobjEdgeInG_To_ChainInH)
        lngNewSize = mobjGraphG.EdgeIndex + lngIncEdges

        If lngNewSize > lngOldSize Then
            lngNewSize = lngNewSize + 500
            ReDim Preserve mobjEdgeInG_To_ChainInH(lngNewSize)
            ' The reversal flags are indexed by original edge, so they grow with the original
            ' graph's arrays.
            ReDim Preserve mblnReversedChainInH(lngNewSize)
        End If

        lngOldSize = UBound(mobjNodeInG_To_NodeInH)
        lngNewSize = mobjGraphG.NodeIndex + lngIncNodes

        If lngNewSize > lngOldSize Then
            lngNewSize = lngNewSize + 500
            ReDim Preserve mobjNodeInG_To_NodeInH(lngNewSize)
        End If

        Exit Sub
SubSystemError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CheckArraySizeG", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    'This action checks that the arrays used to store information
    'about the Copy Graph have enough size to accommodate
    'lngIncEdges more Edges and lngIncNodes more nodes and if not, it resizes
    'them to accommodate those number of Edges and nodes.
    Private Sub CheckArraySizeH(Optional ByRef lngIncEdges As Integer = 0, Optional ByRef lngIncNodes As Integer = 0)
        On Error GoTo SubSystemError

        Dim lngOldSize As Integer
        Dim lngNewSize As Integer

        lngOldSize = UBound(mobjEdgeInH_To_ChainInH)
        lngNewSize = mobjGraphH.EdgeIndex + lngIncEdges

        If lngNewSize > lngOldSize Then
            ' The same 500-slot growth as CheckArraySizeG, applied to the copy's edge and node
            ' arrays.
            lngNewSize = lngNewSize + 500
            ReDim Preserve mobjEdgeInH_To_ChainInH(lngNewSize)
            ReDim Preserve mobjEdgeInH_To_EdgeInG(lngNewSize)
        End If

        lngOldSize = UBound(mobjNodeInH_To_NodeInG)
        lngNewSize = mobjGraphH.NodeIndex + lngIncNodes

        If lngNewSize > lngOldSize Then
            lngNewSize = lngNewSize + 500
            ReDim Preserve mobjNodeInH_To_NodeInG(lngNewSize)
        End If

        Exit Sub
SubSystemError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CheckArraySizeH", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Private Sub Class_Initialize_Renamed()
        On Error GoTo SubSystemError

        mobjGraphG = Nothing
        mobjGraphH = Nothing
        ' A first bound of 1 lets UBound and ReDim Preserve work before Initialise runs.
        ReDim mblnReversedChainInH(1)
        ReDim mobjEdgeInG_To_ChainInH(1)
        ReDim mobjNodeInG_To_NodeInH(1)
        ReDim mobjEdgeInH_To_ChainInH(1)
        ReDim mobjEdgeInH_To_EdgeInG(1)
        ReDim mobjNodeInH_To_NodeInG(1)

        Exit Sub
SubSystemError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        On Error GoTo SubSystemError

        mobjGraphG = Nothing

        ' This runs from Finalize, so an error here is displayed rather than raised again.
        If Not mobjGraphH Is Nothing Then mobjGraphH.Clear()
        mobjGraphH = Nothing

        Exit Sub
SubSystemError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        TheErrorManager.DisplaySavedErrAsException()
    End Sub

    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub

    '
    '    This returns the original graph from which the copy was made.
    '
    Public ReadOnly Property OriginalGraph() As GmpGraph
        Get
            On Error GoTo SubSystemError

            OriginalGraph = mobjGraphG

            Exit Property
SubSystemError:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OriginalGraph(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    '
    '    This returns the node in the original that corresponds to a node in the copy.
    '
    Default Public ReadOnly Property OriginalNode(ByVal Node As GmpNode) As GmpNode
        Get
            On Error GoTo SubSystemError

            ' This is the class's default property. It returns Nothing for a dummy node.
            OriginalNode = mobjNodeInH_To_NodeInG(Node.Index)

            Exit Property
SubSystemError:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OriginalNode(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    '
    '    This returns the edge in the original that corresponds to a edge in the copy.
    '
    Public ReadOnly Property OriginalEdge(ByVal Edge As GmpEdge) As GmpEdge
        Get
            On Error GoTo SubSystemError

            OriginalEdge = mobjEdgeInH_To_EdgeInG(Edge.Index)

            Exit Property
SubSystemError:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OriginalEdge(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    '
    '    This returns the graph that is a copy the original
    '
    Public ReadOnly Property CopyGraph() As GmpGraph
        Get
            On Error GoTo SubSystemError

            CopyGraph = mobjGraphH

            Exit Property
SubSystemError:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CopyGraph(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    '
    '    This returns the node in the copy that corresponds to
    '    a node in the original.
    '
    Public ReadOnly Property CopyNode(ByVal NodeInOriginal As GmpNode) As GmpNode
        Get
            On Error GoTo SubSystemError

            CopyNode = mobjNodeInG_To_NodeInH(NodeInOriginal.Index)

            Exit Property
SubSystemError:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CopyNode(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    '
    '    This returns TRUE if the copy contains the edge that
    '    corresponds to the given edge in the original graph.
    '
    Public ReadOnly Property ContainsEdge(ByVal EdgeInOriginal As GmpEdge) As Boolean
        Get
            On Error GoTo SubSystemError

            ' This relies on CopyChain returning a list, which is true for every edge of the
            ' original graph that existed when Initialise ran.
            ContainsEdge = (Me.CopyChain(EdgeInOriginal).Count > 0)

            Exit Property
SubSystemError:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ContainsEdge(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    '
    '    This returns the chain of edges in the copy graph
    '    that corresponds to a single edge in the original graph.
    '
    Public ReadOnly Property CopyChain(ByVal EdgeInOriginal As GmpEdge) As GmpEdgeList
        Get
            On Error GoTo SubSystemError

            CopyChain = mobjEdgeInG_To_ChainInH(EdgeInOriginal.Index)

            Exit Property
SubSystemError:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CopyChain(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    '
    '    This returns TRUE if an edge in the original graph is now reversed.
    '
    Public ReadOnly Property IsReversed(ByVal EdgeInOriginal As GmpEdge) As Boolean
        Get
            On Error GoTo SubSystemError

            IsReversed = mblnReversedChainInH(EdgeInOriginal.Index)

            Exit Property
SubSystemError:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsReversed(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    '
    '    This returns the chain of edges in the copy graph
    '    that corresponds to a single edge in the copy graph.
    '
    Public ReadOnly Property Chain(ByVal Edge As GmpEdge) As GmpEdgeList
        Get
            On Error GoTo SubSystemError

            Chain = mobjEdgeInH_To_ChainInH(Edge.Index)

            Exit Property
SubSystemError:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Chain(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    '
    '     This returns TRUE if the given node in the copy is
    '     one of the temporary nodes comprising part of a chain.
    '
    Public ReadOnly Property IsDummyNode(ByVal Node As GmpNode) As Boolean
        Get
            On Error GoTo SubSystemError

            ' A node created by SplitEdge is mapped to Nothing, which is how a dummy node is
            ' recognised.
            IsDummyNode = mobjNodeInH_To_NodeInG(Node.Index) Is Nothing

            Exit Property
SubSystemError:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsDummyNode(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    '
    '     This returns TRUE if the given edge in the copy has no
    '     corresponding edge in the original graph.
    '     (This might happen, e.g. as the result of an augmentation).
    '
    Public ReadOnly Property IsDummyEdge(ByVal Edge As GmpEdge) As Boolean
        Get
            On Error GoTo SubSystemError

            ' True for edges added by AugmentGraph and for edges removed through ExcludeEdges.
            IsDummyEdge = mobjEdgeInH_To_EdgeInG(Edge.Index) Is Nothing

            Exit Property
SubSystemError:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsDummyEdge(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    '
    '     This reverses the chain of edges in the copy graph
    '     that corresponds to a single edge in the original graph.
    '
    Public Sub ReverseEdge(ByRef EdgeInOriginal As GmpEdge)
        On Error GoTo SubSystemError

        Dim objChain As GmpEdgeList

        objChain = Me.CopyChain(EdgeInOriginal)
        ' Every edge of the chain is turned round, and then the list order is reversed, so the
        ' chain still runs from its first edge to its last in the new direction.
        mobjGraphH.ReverseEdges(objChain)
        objChain.Reverse()
        ' The flag toggles, so reversing the same edge twice brings it back to False.
        mblnReversedChainInH(EdgeInOriginal.Index) = Not mblnReversedChainInH(EdgeInOriginal.Index)

        Exit Sub
SubSystemError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReverseEdge(Get)", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    '
    'This splits an edge in the copy into two edges separated by a
    'new dummy node and returns the new edge, which is added to the
    'same chain after the given edge.
    '
    Public Function SplitEdge(ByRef Edge As GmpEdge) As GmpEdge
        On Error GoTo SubSystemError

        Dim objChain As GmpEdgeList
        Dim objEdgeG As GmpEdge
        Dim objEdgeH As GmpEdge
        Dim objNodeH As GmpNode

        ' Room is made for one new node and one new edge before they are created, so their indices
        ' fit in the copy's arrays.
        Me.CheckArraySizeH(1, 1)

        objEdgeG = Edge
        objNodeH = mobjGraphH.CreateNode(Nothing)
        ' For an edge A->B, a new edge D->B is created from the new dummy node D. The given edge
        ' is then moved to end at D, giving A->D followed by D->B.
        objEdgeH = mobjGraphH.CreateEdge(objNodeH, objEdgeG.Target, Nothing)
        mobjGraphH.MoveEdge2(objEdgeG, objEdgeG, objNodeH, GmpGraphManager.GmpListPos.Before)
        ' A Nothing entry makes IsDummyNode True for the new node.
        mobjNodeInH_To_NodeInG(objNodeH.Index) = Nothing
        objChain = mobjEdgeInH_To_ChainInH(objEdgeG.Index)
        mobjEdgeInH_To_ChainInH(objEdgeH.Index) = objChain
        ' Inserting after the given edge keeps the chain ordered from source to target.
        objChain.InsertAfter(objEdgeH, objEdgeG)
        ' The new edge maps to the same original edge, so IsDummyEdge stays False for both halves
        ' of a split.
        mobjEdgeInH_To_EdgeInG(objEdgeH.Index) = mobjEdgeInH_To_EdgeInG(objEdgeG.Index)
        SplitEdge = objEdgeH

        Exit Function
SubSystemError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SplitEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    '
    '    Removing a sub-graph is not carried out here; this returns Nothing.
    '
    Public Function SubGraph(ByRef SubGraphModule As _IGdpSubGraphModule) As GmpEdges
        On Error GoTo SubSystemError

        SubGraph = Nothing

        Exit Function
SubSystemError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SubGraph", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    '
    '    This asks the given augmentation module to add augmenting edges
    '    to the copy graph. Each new edge gets a chain of its own and has no
    '    corresponding edge in the original graph. It returns Nothing.
    '
    Public Function AugmentGraph(ByRef AugmentationModule As _IGdpAugmentationModule) As GmpEdges
        On Error GoTo SubSystemError

        Dim objChain As GmpEdgeList
        Dim objEdgeH As GmpEdge
        Dim objEdgeList As GmpEdgeList

        objEdgeList = New GmpEdgeList
        AugmentGraph = Nothing

        ' The module adds edges to the copy, so the copy's arrays are resized only after the call,
        ' from its new EdgeIndex.
        Call AugmentationModule.DoCommand(mobjGraphH, objEdgeList)

        Me.CheckArraySizeH()

        For Each objEdgeH In objEdgeList
            objChain = New GmpEdgeList
            objChain.InsertLast(objEdgeH)
            mobjEdgeInH_To_ChainInH(objEdgeH.Index) = objChain
            ' Augmenting edges have no original edge and appear in no original edge's chain, so
            ' TransformLayout never adds their bends.
            mobjEdgeInH_To_EdgeInG(objEdgeH.Index) = Nothing
        Next

        Exit Function
SubSystemError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AugmentGraph", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    '
    '    This provides a convenient way of taking a layout of the copy graph
    '    and transforming it into a layout of the original graph.
    '
    Public Sub TransformLayout(ByRef OriginalLayout As GdpLayout, ByRef CopyLayout As GdpLayout)
        On Error GoTo SubSystemError

        Dim i As Integer
        Dim j As Integer
        Dim objChain As GmpEdgeList
        Dim objEdgeG As GmpEdge
        Dim objEdgeH As GmpEdge
        Dim objNodeG As GmpNode
        Dim objNodeH As GmpNode
        Dim objPoint As GmpPoint

        With OriginalLayout

            'copy the node positions of the copy layout to the original layout

            For Each objNodeG In mobjGraphG.Nodes
                objNodeH = Me.CopyNode(objNodeG)
                ' The copy layout's default property gives the node's position as a point.
                objPoint = CopyLayout(objNodeH)
                .NodeX(objNodeG) = objPoint.x
                .NodeY(objNodeG) = objPoint.y
            Next

            'must now take each edge in the original and refashion its bend
            'points from those in the copy.  the fact that an
            'edge in the copy graph may not conform in direction to that
            'in the original must be taken into account.
            ' add bend points for all edges in original graph
            .RemoveAllBends()

            For Each objEdgeG In mobjGraphG.Edges
                'add the bend points of each edge in the chain in the copy.

                ' index is 1 if edge is in the wrong direction
                i = CInt(IIf(Me.IsReversed(objEdgeG), 1, 0))
                objChain = Me.CopyChain(objEdgeG)
                ' Bends are added in chain order. The chain is reversed along with its edges, so
                ' the order always follows the copy's current direction.
                For Each objEdgeH In objChain
                    For j = 1 To CopyLayout.BendCount(objEdgeH)
                        objPoint = CopyLayout.BendPoint(objEdgeH, j)
                        .AddBend(objEdgeG, i, objPoint.x, objPoint.y)
                    Next
                    'add end point for dummy edge to preserve layout
                    If Me.IsDummyNode(objEdgeH.Target) Then
                        objPoint = CopyLayout(objEdgeH.Target)
                        .AddBend(objEdgeG, i, objPoint.x, objPoint.y)
                    End If
                Next
            Next
        End With 'OriginalLayout

        Exit Sub
SubSystemError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TransformLayout", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub
End Class

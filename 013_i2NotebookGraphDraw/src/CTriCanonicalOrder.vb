' Computes a canonical order of an embedded graph around a chosen base edge by repeatedly
' removing, from a working copy, either one outer vertex or the run of outer vertices of one inner
' face. AllocateWorkspace keys each face by one representative edge and builds counters per face
' (outer vertices, outer edges) and per vertex (removed neighbours, separating faces).
' FirstOutputItem and NextOutputItem pick the next item from these counters. OutputNodeSet,
' OutputFaceSet or OutputBaseFaceSets then removes it and records GdpOrderSet objects, and
' UpdateTables refreshes the counters along the new outer path. After success,
' MakeOrderingLeftMost copies the sets into the 1-based array and NumberNodes builds the per-node
' lookups; sets and lookups use the input graph's nodes, reached through the copy's NodeProp.
Option Explicit On
''' <summary>
''' Peels a copy of a triangulated embedded graph from the outside in, one node or one run of
''' face vertices at a time, until only the base face remains. The sets found, read from the
''' base edge outward, give the canonical order. Results are read through Count and the default
''' OrderSet property, indexed from 1; node by node through Node, Order and Rank.
''' </summary>
Friend Class GdpTriCanonicalOrder
    Const strCOMPONENT_NAME As String = "CTriCanonicalOrder"

    Private mobjTheGraph As GraphPack.GmpGraph            ' points to input graph
    Private mobjTheBaseEdge As GraphPack.GmpEdge          ' points to input base edge
    ''' <summary>
    ''' Chooses the branch MakeOrderingLeftMost takes; the constructor sets it True and no other
    ''' member of the class assigns it.
    ''' </summary>
    Private mblnLeftMost As Boolean
    Private mlngOrderSetCount As Integer  'number of elements in mobjOrderSetArray
    ''' <summary>
    ''' Slots 1 to mlngOrderSetCount hold the sets and slot 0 stays Nothing; the array is resized to
    ''' NodeCount + 1 slots on every ComputeOrder.
    ''' </summary>
    Private mobjOrderSetArray() As GdpOrderSet
    'work space
    Private mobjGraph As GraphPack.GmpGraph               ' points to new graph
    Private mobjBaseEdge As GraphPack.GmpEdge             ' points to new base edge
    ''' <summary>
    ''' Reversal of the base edge and the key under which the whole outer face is stored in
    ''' mobjFaceMap, so an identity test against it tells whether an edge lies on the outer face.
    ''' </summary>
    Private mobjOuterEdge As GraphPack.GmpEdge            ' points to outer face
    Private mobjNode_1 As GraphPack.GmpNode               ' leftmost node of base edge
    Private mobjNode_2 As GraphPack.GmpNode               ' rightmost node of base edge
    ''' <summary>
    ''' Successor of node 1 on the outer cycle; the only vertex whose visited count starts at 1.
    ''' </summary>
    Private mobjNode_N As GraphPack.GmpNode               ' last node
    ''' <summary>
    ''' Filled with InsertFirst while peeling from the outside in, so its head ends up being the set
    ''' at the base edge.
    ''' </summary>
    Private mobjOrderSetList As GraphPack.GmpList         ' list of order sets
    Private mlngSepF As GraphPack.GmpNodeMap              ' mlngSepF(vi) = number of separating adj. faces of vi
    Private mlngVisited As GraphPack.GmpNodeMap           ' mlngVisited(vi) = number of visited adj. vertices of vi
    Private mlngOutV As GraphPack.GmpEdgeMap              ' mlngOutV(fi) = number of output vertices on fi
    Private mlngOutE As GraphPack.GmpEdgeMap              ' mlngOutE(fi) = number of output edges on fi
    ''' <summary>
    ''' Every edge of one face cycle maps to the same representative edge, which is also the key of
    ''' that face in mlngOutV and mlngOutE.
    ''' </summary>
    Private mobjFaceMap As GraphPack.GmpEdgeMap           ' maps a face to its representative edge
    Private mobjNodeArray() As GraphPack.GmpNode          ' mobjNodeArray(i) = node at order position i
    Private mobjOrder As GraphPack.GmpNodeMap             ' mobjOrder(v) = order position of v
    Private mobjRank As GraphPack.GmpNodeMap              ' mobjRank(v) = index of the order set holding v

    Public ReadOnly Property Graph() As GraphPack.GmpGraph
        Get
            On Error GoTo ErrHandler
            Graph = mobjTheGraph
            Exit Property
ErrHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property BaseEdge() As GraphPack.GmpEdge
        Get
            On Error GoTo ErrHandler
            BaseEdge = mobjTheBaseEdge
            Exit Property
ErrHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BaseEdge(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            On Error GoTo ErrHandler
            Count = mlngOrderSetCount
            Exit Property
ErrHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Default Public ReadOnly Property OrderSet(ByVal i As Integer) As GdpOrderSet
        Get
            On Error GoTo ErrHandler
            ' Valid indexes run from 1 to Count; index 0 gives Nothing.
            OrderSet = mobjOrderSetArray(i)
            Exit Property
ErrHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OrderSet", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property Item(ByVal i As Integer) As GdpOrderSet
        Get
            ' Same lookup as OrderSet, without the error-manager handling.
            Item = mobjOrderSetArray(i)
        End Get
    End Property

    ''' <summary>The node at position i (from 1) when the sets are read one node after another.</summary>
    Public ReadOnly Property Node(ByVal i As Integer) As GraphPack.GmpNode
        Get
            Node = mobjNodeArray(i)
        End Get
    End Property

    ''' <summary>The position of Node in the order, as Node(i) gives it.</summary>
    Public ReadOnly Property Order(ByVal Node As GraphPack.GmpNode) As Integer
        Get
            ' Only filled by a successful ComputeOrder; keys are the nodes stored in the order
            ' sets.
            Order = CInt(mobjOrder(Node))
        End Get
    End Property

    ''' <summary>The index of the order set that holds Node.</summary>
    Public ReadOnly Property Rank(ByVal Node As GraphPack.GmpNode) As Integer
        Get
            Rank = CInt(mobjRank(Node))
        End Get
    End Property

    ' Numbers the nodes set by set, in order.
    Private Sub NumberNodes()
        Dim k, j, lngPos As Integer
        ' One slot per node plus the unused slot 0.
        ReDim mobjNodeArray(mobjTheGraph.NodeCount)
        mobjOrder = New GraphPack.GmpNodeMap
        mobjRank = New GraphPack.GmpNodeMap
        ' lngPos starts at 0, so positions run from 1 upward. Example: sets {a, b}, {c}, {d, e}
        ' give Node(1..5) = a, b, c, d, e, with Order(d) = 4 and Rank(d) = 3.
        For k = 1 To mlngOrderSetCount
            For j = 1 To mobjOrderSetArray(k).Length
                lngPos = lngPos + 1
                mobjNodeArray(lngPos) = mobjOrderSetArray(k)(j)
                mobjOrder(mobjNodeArray(lngPos)) = lngPos
                mobjRank(mobjNodeArray(lngPos)) = k
            Next j
        Next k
    End Sub

    ''' <summary>
    ''' BaseRatio is taken for the layouts that pass one (the orthogonal layout's BaseRatio, 0 from
    ''' the shift layout); the order does not depend on it.
    ''' </summary>
    Public Function ComputeOrder(ByRef Graph As GraphPack.GmpGraph, ByRef BaseEdge As GraphPack.GmpEdge, ByVal BaseRatio As Double) As Boolean
        On Error GoTo ErrHandler
        Dim objItem As Object
        Dim objNode As GraphPack.GmpNode
        Dim objFace As GraphPack.GmpEdge
        ' A new call discards the previous count and array; the previous Node, Order and Rank data
        ' remain until NumberNodes runs again.
        mobjTheGraph = Graph
        mobjTheBaseEdge = BaseEdge
        mlngOrderSetCount = 0
        ReDim mobjOrderSetArray(mobjTheGraph.NodeCount)
        ' Builds the copy and every counter; FirstOutputItem reads them, so this must come first.
        AllocateWorkspace()
        objItem = FirstOutputItem()
        ' Each pass removes one item from the copy and adds one set (two for the base face); the
        ' loop stops when NextOutputItem finds no candidate, either because the copy is empty or
        ' because no face or vertex qualifies.
        Do While Not objItem Is Nothing
            If IsNodeItem(objItem) Then
                objNode = CType(objItem, GraphPack.GmpNode)
                OutputNodeSet(objNode)
                objItem = objNode
            Else
                objFace = CType(objItem, GraphPack.GmpEdge)
                OutputFaceSet(objFace)
                objItem = objFace
            End If
            objItem = NextOutputItem()
        Loop
        ' An empty copy means every node was peeled; otherwise no order is produced and Count
        ' stays 0.
        If mobjGraph.NodeCount = 0 Then
            MakeOrderingLeftMost()
            NumberNodes()
            ComputeOrder = True
        Else
            ComputeOrder = False
        End If
        ' Released on both paths; results live on only in mobjOrderSetArray, mobjNodeArray,
        ' mobjOrder and mobjRank.
        ReleaseWorkspace()
        Exit Function
ErrHandler:
        ' The error is saved but not re-raised; the caller only sees False.
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ComputeOrder", False)
        ReleaseWorkspace()
        ComputeOrder = False
    End Function

    Private Function FirstOutputItem() As Object
        On Error GoTo ErrHandler
        Dim objFirstFace As GraphPack.GmpEdge
        ' The inner face across the first outer edge after node 1, that is, the face holding edge
        ' N to node 1.
        objFirstFace = CType(mobjFaceMap.Item(mobjOuterEdge.FaceCycleSucc.Reversal), GraphPack.GmpEdge)
        ' A face qualifies when its outer vertices form one path: a path of e edges has e + 1
        ' vertices, so OutV = OutE + 1, and OutE >= 2 ensures at least one vertex lies strictly
        ' inside the path. Example: OutE = 2 with OutV = 3 qualifies; OutE = 1 with OutV = 2 does
        ' not.
        If mlngOutV.Item(objFirstFace) = mlngOutE.Item(objFirstFace) + 1 And mlngOutE.Item(objFirstFace) >= 2 Then
            FirstOutputItem = objFirstFace
        Else
            ' Otherwise peeling starts with N, whose visited count was preset to 1.
            FirstOutputItem = mobjNode_N
        End If
        Exit Function
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FirstOutputItem", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function NextOutputItem() As Object
        On Error GoTo ErrHandler
        Dim objNextFace As GraphPack.GmpEdge
        Dim objEdge As GraphPack.GmpEdge
        Dim objStartEdge As GraphPack.GmpEdge
        Dim objLastEdge As GraphPack.GmpEdge
        Dim objVertex As GraphPack.GmpNode
        NextOutputItem = Nothing
        ' Reached after OutputBaseFaceSets has cleared the copy, which ends ComputeOrder's loop
        ' with success.
        If mobjGraph.NodeCount = 0 Then Exit Function
        ' Scans the outer cycle from the edge leaving node 1 towards node 2; the targets tested in
        ' the loop are every outer vertex except nodes 1 and 2, so neither is ever removed as a
        ' single vertex.
        objStartEdge = mobjOuterEdge.FaceCycleSucc
        objLastEdge = mobjOuterEdge.FaceCyclePred
        objEdge = objStartEdge
        Do While objEdge IsNot objLastEdge
            'do same as for first output
            objVertex = objEdge.Target
            objNextFace = CType(mobjFaceMap.Item(objEdge.Reversal), GraphPack.GmpEdge)
            ' The face across an edge is tested before that edge's target vertex, so a qualifying
            ' face is taken ahead of a vertex at the same step.
            If mlngOutV.Item(objNextFace) = mlngOutE.Item(objNextFace) + 1 And mlngOutE.Item(objNextFace) >= 2 Then
                NextOutputItem = objNextFace
                Exit Function
            ElseIf mlngSepF.Item(objVertex) = 0 And mlngVisited.Item(objVertex) >= 1 Then
                'do output node
                NextOutputItem = objVertex
                Exit Function
            End If
            objEdge = objEdge.FaceCycleSucc
        Loop
        ' Only the face test applies to the last edge, whose target is node 2.
        objNextFace = CType(mobjFaceMap.Item(objLastEdge.Reversal), GraphPack.GmpEdge)
        If mlngOutV.Item(objNextFace) = mlngOutE.Item(objNextFace) + 1 And mlngOutE.Item(objNextFace) >= 2 Then
            NextOutputItem = objNextFace
            Exit Function
        End If
        ' Falling through leaves Nothing, which ends ComputeOrder's loop with nodes still in the
        ' copy.
        Exit Function
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NextOutputItem", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Removes one outer vertex; its two neighbours on the outer cycle become the set's contact
    ''' nodes, and its remaining neighbours join the outer path between them.
    ''' </summary>
    Private Sub OutputNodeSet(ByRef objNode As GraphPack.GmpNode)
        On Error GoTo ErrHandler
        Dim objInEdge As GraphPack.GmpEdge
        Dim objAdjEdge As GraphPack.GmpEdge
        Dim objFace As GraphPack.GmpEdge
        Dim objFirstEdge As GraphPack.GmpEdge
        Dim objLastEdge As GraphPack.GmpEdge
        Dim objEdge As GraphPack.GmpEdge
        Dim objNewOrderSet As GdpOrderSet
        objEdge = Nothing
        objLastEdge = Nothing
        'scan adj edges for input edge and update tables
        For Each objAdjEdge In objNode.AdjEdges
            ' Each neighbour gains a removed neighbour, which can make it eligible under the
            ' Visited >= 1 rule.
            mlngVisited.Item(objAdjEdge.Target) = mlngVisited.Item(objAdjEdge.Target) + 1
            objFace = CType(mobjFaceMap.Item(objAdjEdge), GraphPack.GmpEdge)
            ' The incident edge on the outer face yields objLastEdge, running from objNode back to
            ' its predecessor on the outer cycle, and objEdge, running from its successor into
            ' objNode.
            If objFace Is mobjOuterEdge Then
                objEdge = objAdjEdge.Reversal
                objLastEdge = objAdjEdge.FaceCyclePred.Reversal
            Else
                ' Every other incident face merges into the outer face, so its counters are
                ' dropped.
                mlngOutV.Remove(objFace)
                mlngOutE.Remove(objFace)
            End If
        Next objAdjEdge
        ' Taken before DeleteNode, since these edges survive the deletion and bound the new outer
        ' path, from the predecessor u (Source of objFirstEdge) to the successor w (Target of
        ' objLastEdge).
        objFirstEdge = objLastEdge.FaceCycleSucc
        objLastEdge = objEdge.FaceCyclePred
        'init new node set
        objNewOrderSet = New GdpOrderSet
        ' Passes input-graph nodes through NodeProp: the removed node, then the predecessor and
        ' successor contacts.
        objNewOrderSet.InitNode(mobjGraph.NodeProp(objNode), mobjGraph.NodeProp(objFirstEdge.Source), mobjGraph.NodeProp(objLastEdge.Target))
        mobjOrderSetList.InsertFirst(objNewOrderSet)
        mlngVisited.Remove(objNode)
        mlngSepF.Remove(objNode)
        'update graph and face tables
        mobjGraph.DeleteNode(objNode)
        ' Relabels the new outer path to the outer face, walking the face cycles that remain after
        ' the deletion from objFirstEdge to objLastEdge.
        objEdge = objFirstEdge
        Do Until objEdge Is objLastEdge
            mobjFaceMap.Item(objEdge) = mobjOuterEdge
            objEdge = objEdge.FaceCycleSucc
        Loop
        mobjFaceMap.Item(objLastEdge) = mobjOuterEdge
        UpdateTables(objFirstEdge, objLastEdge)
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OutputNodeSet", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Private Sub OutputFaceSet(ByRef objFace As GraphPack.GmpEdge)
        On Error GoTo ErrHandler
        Dim objEdge As GraphPack.GmpEdge
        Dim objStartEdge As GraphPack.GmpEdge
        Dim objFirstEdge As GraphPack.GmpEdge
        Dim objLastEdge As GraphPack.GmpEdge
        Dim objFirstLocalEdge As GraphPack.GmpEdge
        Dim objLastLocalEdge As GraphPack.GmpEdge
        Dim objVertex As GraphPack.GmpNode
        Dim objNodeList As GraphPack.GmpNodeList
        Dim objShadowList As GraphPack.GmpNodeList
        Dim objAdjEdge As GraphPack.GmpEdge
        Dim objNewOrderSet As GdpOrderSet
        ' The base face is emitted as two sets and ends the peeling.
        If objFace Is mobjBaseEdge Then
            OutputBaseFaceSets()
            Exit Sub
        End If
        'determine start edge and store face nodes and their shadows
        objStartEdge = objFace
        ' Finds an edge of the face whose reversal lies on the outer face, that is, one edge of
        ' its outer run, which exists because the face was chosen with OutE >= 2.
        Do
            If mobjFaceMap.Item(objStartEdge.Reversal) Is mobjOuterEdge Then Exit Do
            objStartEdge = objStartEdge.FaceCycleSucc
        Loop Until objStartEdge Is objFace
        objFirstEdge = objStartEdge
        ' objFirstEdge walks forward past the run to the first inner edge and objLastEdge walks
        ' back to the last inner edge; the edges from objFirstEdge to objLastEdge become the new
        ' outer path.
        Do While mobjFaceMap.Item(objFirstEdge.Reversal) Is mobjOuterEdge
            objFirstEdge = objFirstEdge.FaceCycleSucc
        Loop
        objLastEdge = objStartEdge
        Do While mobjFaceMap.Item(objLastEdge.Reversal) Is mobjOuterEdge
            objLastEdge = objLastEdge.FaceCyclePred
        Loop
        ' The run itself; the targets of all its edges but the last are the vertices strictly
        ' inside the run. Example: a run a-b-c-d yields b and c.
        objFirstLocalEdge = objLastEdge.FaceCycleSucc
        objLastLocalEdge = objFirstEdge.FaceCyclePred
        objNodeList = New GraphPack.GmpNodeList
        objShadowList = New GraphPack.GmpNodeList
        objEdge = objFirstLocalEdge
        Do While objEdge IsNot objLastLocalEdge
            ' The face walks its run opposite to the outer cycle, and InsertFirst reverses that
            ' walk, so both lists follow the outer cycle's direction.
            objNodeList.InsertFirst(objEdge.Target)
            objShadowList.InsertFirst(mobjGraph.NodeProp(objEdge.Target))
            objEdge = objEdge.FaceCycleSucc
        Loop
        'update tables of vertices adjacent to face nodes
        mlngOutV.Remove(objFace)
        mlngOutE.Remove(objFace)
        For Each objVertex In objNodeList
            For Each objAdjEdge In objVertex.AdjEdges
                ' A neighbour of several removed vertices gains one visited count for each of
                ' them.
                mlngVisited.Item(objAdjEdge.Target) = mlngVisited.Item(objAdjEdge.Target) + 1
            Next objAdjEdge
        Next objVertex
        'init new face set
        objNewOrderSet = New GdpOrderSet
        ' Contacts are the run's ends: objFirstEdge.Source comes before the run on the outer cycle
        ' and objLastEdge.Target after it, in the same order OutputNodeSet uses.
        objNewOrderSet.InitFace(objShadowList, mobjGraph.NodeProp(objFirstEdge.Source), mobjGraph.NodeProp(objLastEdge.Target))
        mobjOrderSetList.InsertFirst(objNewOrderSet)
        'update node and face tables
        For Each objVertex In objNodeList
            mlngVisited.Remove(objVertex)
            mlngSepF.Remove(objVertex)
            mobjGraph.DeleteNode(objVertex)
        Next objVertex
        objEdge = objFirstEdge
        Do Until objEdge Is objLastEdge
            mobjFaceMap.Item(objEdge) = mobjOuterEdge
            objEdge = objEdge.FaceCycleSucc
        Loop
        mobjFaceMap.Item(objLastEdge) = mobjOuterEdge
        UpdateTables(objFirstEdge, objLastEdge)
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OutputFaceSet", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub


    ''' <summary>
    ''' Emits the base face's vertices other than nodes 1 and 2 as one set with both base-edge ends
    ''' as contacts, then {1, 2} without contacts; front insertion puts {1, 2} at the head of the
    ''' list.
    ''' </summary>
    Private Sub OutputBaseFaceSets()
        On Error GoTo ErrHandler
        Dim objEdge As GraphPack.GmpEdge
        Dim objFirstBaseEdgeFace As GraphPack.GmpEdge
        Dim objSecondBaseEdgeFace As GraphPack.GmpEdge
        Dim objLastFirstFaceEdge As GraphPack.GmpEdge
        Dim objFirstFaceEdge As GraphPack.GmpEdge
        Dim objShadowList As GraphPack.GmpNodeList
        Dim objNewOrderSet As GdpOrderSet
        objFirstBaseEdgeFace = mobjBaseEdge
        objSecondBaseEdgeFace = mobjBaseEdge
        ' The walk runs from the edge leaving node 2 up to, but not including, the edge into node
        ' 1, so the targets collected are exactly the face's other vertices.
        objLastFirstFaceEdge = mobjBaseEdge.FaceCyclePred
        objFirstFaceEdge = mobjBaseEdge.FaceCycleSucc
        objShadowList = New GraphPack.GmpNodeList
        objEdge = objFirstFaceEdge
        'collect shadows of face nodes
        Do While objEdge IsNot objLastFirstFaceEdge
            ' InsertFirst reverses the walk, so the list starts next to node 1.
            objShadowList.InsertFirst(mobjGraph.NodeProp(objEdge.Target))
            objEdge = objEdge.FaceCycleSucc
        Loop
        'init first face order set
        objNewOrderSet = New GdpOrderSet
        objNewOrderSet.InitFace(objShadowList, mobjGraph.NodeProp(objFirstBaseEdgeFace.Source), mobjGraph.NodeProp(objSecondBaseEdgeFace.Target))
        mobjOrderSetList.InsertFirst(objNewOrderSet)
        'init second face order set
        objShadowList.Clear()
        ' Node 1 first, node 2 second.
        objShadowList.InsertFirst(mobjGraph.NodeProp(mobjBaseEdge.Source))
        objShadowList.InsertLast(mobjGraph.NodeProp(mobjBaseEdge.Target))
        objNewOrderSet = New GdpOrderSet
        objNewOrderSet.InitFace(objShadowList, Nothing, Nothing)
        mobjOrderSetList.InsertFirst(objNewOrderSet)
        'last face in the graph
        mobjGraph.Clear()
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OutputBaseFaceSets", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Refreshes counters once the edges from objFirstEdge to objLastEdge belong to the outer face.
    ''' </summary>
    Private Sub UpdateTables(ByRef objFirstEdge As GraphPack.GmpEdge, ByRef objLastEdge As GraphPack.GmpEdge)
        On Error GoTo ErrHandler
        Dim objEdge As GraphPack.GmpEdge
        Dim objReverseEdge As GraphPack.GmpEdge
        Dim objVertex As GraphPack.GmpNode
        Dim objAdjEdge As GraphPack.GmpEdge
        objEdge = objFirstEdge
        ' Only the targets of edges before objLastEdge are new outer vertices; the path's two ends
        ' were outer vertices already and counted then, so counting them again would inflate OutV.
        Do Until objEdge Is objLastEdge
            ' increment number of output edges on the face across objEdge
            objReverseEdge = CType(mobjFaceMap.Item(objEdge.Reversal), GraphPack.GmpEdge)
            ' The path edge now borders the outer face, so the face across it has one more outer
            ' edge.
            mlngOutE.Item(objReverseEdge) = mlngOutE.Item(objReverseEdge) + 1
            For Each objAdjEdge In objEdge.Target.AdjEdges
                'increment number of output vertices on adjacent faces of objEdge.Target
                objReverseEdge = CType(mobjFaceMap.Item(objAdjEdge), GraphPack.GmpEdge)
                ' The outer face keeps no counters.
                If Not objReverseEdge Is mobjOuterEdge Then
                    mlngOutV.Item(objReverseEdge) = mlngOutV.Item(objReverseEdge) + 1
                End If
            Next objAdjEdge
            objEdge = objEdge.FaceCycleSucc
        Loop
        'the face across the last edge gets one more output edge too
        objReverseEdge = CType(mobjFaceMap.Item(objLastEdge.Reversal), GraphPack.GmpEdge)
        mlngOutE.Item(objReverseEdge) = mlngOutE.Item(objReverseEdge) + 1
        'recompute number of separating adjacent faces of the vertices on the new outer path
        objEdge = objFirstEdge.FaceCyclePred
        Do
            objVertex = objEdge.Target
            ' Recounted from scratch rather than adjusted.
            mlngSepF.Item(objVertex) = 0
            For Each objAdjEdge In objVertex.AdjEdges
                objReverseEdge = CType(mobjFaceMap.Item(objAdjEdge), GraphPack.GmpEdge)
                If IsSeparationFace(objReverseEdge) Then
                    mlngSepF.Item(objVertex) = mlngSepF.Item(objVertex) + 1
                End If
            Next objAdjEdge
            objEdge = objEdge.FaceCycleSucc
        Loop Until objEdge Is objLastEdge.FaceCycleSucc
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "UpdateTables", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub


    Private Sub AllocateWorkspace()
        On Error GoTo ErrHandler
        Dim objEdge As GraphPack.GmpEdge
        Dim objAdjEdge As GraphPack.GmpEdge
        Dim objFace As GraphPack.GmpEdge
        Dim objFaceEdge As GraphPack.GmpEdge
        Dim objVertex As GraphPack.GmpNode
        'init graph
        mobjGraph = mobjTheGraph.Copy
        'find base edge
        For Each objEdge In mobjGraph.Edges
            ' Finds the copy edge whose EdgeProp is the input base edge; all later work uses that
            ' copy edge.
            If mobjGraph.EdgeProp(objEdge) Is mobjTheBaseEdge Then
                mobjBaseEdge = objEdge
                Exit For
            End If
        Next objEdge
        mobjOuterEdge = mobjBaseEdge.Reversal
        mobjNode_1 = mobjBaseEdge.Source
        mobjNode_2 = mobjBaseEdge.Target
        ' The outer cycle runs node 2 to node 1 to N, so N is node 1's successor on the outer
        ' face.
        mobjNode_N = mobjOuterEdge.FaceCycleSucc.Target
        'init list
        mobjOrderSetList = New GraphPack.GmpList
        'init edge maps
        mlngOutV = New GraphPack.GmpEdgeMap
        mlngOutE = New GraphPack.GmpEdgeMap
        mobjFaceMap = New GraphPack.GmpEdgeMap
        ' Every edge starts as Nothing, which marks faces not yet visited.
        mobjFaceMap.InitGraph(mobjGraph, Nothing)
        For Each objEdge In mobjGraph.Edges
            'map each face cycle to its first edge found
            If mobjFaceMap.Item(objEdge) Is Nothing Then
                mlngOutV.Item(objEdge) = 0
                mlngOutE.Item(objEdge) = 0
                objFaceEdge = objEdge
                Do
                    mobjFaceMap.Item(objFaceEdge) = objEdge
                    objFaceEdge = objFaceEdge.FaceCycleSucc
                Loop Until objFaceEdge Is objEdge
            End If
        Next objEdge
        ' outer face and base face get represented by outer edge and base edge
        MakeRepEdge(mobjOuterEdge)
        mlngOutV.Remove(mobjOuterEdge)
        mlngOutE.Remove(mobjOuterEdge)
        MakeRepEdge(mobjBaseEdge)
        ' count output vertices and edges on faces along the outer face
        objEdge = mobjOuterEdge
        ' Visits each outer vertex once, as the target of each outer edge, and adds 1 to OutV of
        ' every inner face around it.
        Do
            objVertex = objEdge.Target
            For Each objAdjEdge In objVertex.AdjEdges
                objFace = CType(mobjFaceMap.Item(objAdjEdge), GraphPack.GmpEdge)
                If Not objFace Is mobjOuterEdge Then
                    mlngOutV.Item(objFace) = mlngOutV.Item(objFace) + 1
                End If
            Next objAdjEdge
            ' Skipping the outer edge means the base edge never counts as an outer edge of the
            ' base face, so a base face with k vertices qualifies only when OutV = k and OutE = k
            ' - 1. Example: triangle 1, 2, x qualifies once OutV = 3 and OutE = 2.
            If Not objEdge Is mobjOuterEdge Then
                objFace = CType(mobjFaceMap.Item(objEdge.Reversal), GraphPack.GmpEdge)
                mlngOutE.Item(objFace) = mlngOutE.Item(objFace) + 1
            End If
            objEdge = objEdge.FaceCycleSucc
        Loop Until objEdge Is mobjOuterEdge
        'init visited of nodes
        mlngVisited = New GraphPack.GmpNodeMap
        mlngVisited.InitGraph(mobjGraph, 0)
        ' Makes N eligible for the node rule before anything has been removed.
        mlngVisited.Item(mobjNode_N) = 1
        ' init sepf of nodes
        mlngSepF = New GraphPack.GmpNodeMap
        mlngSepF.InitGraph(mobjGraph, 0)
        ' Initial separating-face counts for every outer vertex, built from the counters above.
        objEdge = mobjOuterEdge
        Do
            objVertex = objEdge.Target
            For Each objAdjEdge In objVertex.AdjEdges
                objFace = CType(mobjFaceMap.Item(objAdjEdge), GraphPack.GmpEdge)
                If IsSeparationFace(objFace) Then
                    mlngSepF.Item(objVertex) = mlngSepF.Item(objVertex) + 1
                End If
            Next objAdjEdge
            objEdge = objEdge.FaceCycleSucc
        Loop Until objEdge Is mobjOuterEdge
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AllocateWorkspace", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Private Function IsNodeItem(ByRef objItem As Object) As Boolean
        Dim objNode As GraphPack.GmpNode
        On Error Resume Next
        ' Casting a face edge to GmpNode raises, Resume Next swallows it and objNode stays
        ' Nothing, so the result is False.
        objNode = CType(objItem, GraphPack.GmpNode)
        IsNodeItem = Not (objNode Is Nothing)
    End Function

    Private Function IsFaceItem(ByRef objItem As Object) As Boolean
        Dim objEdge As GraphPack.GmpEdge
        On Error Resume Next
        objEdge = CType(objItem, GraphPack.GmpEdge)
        IsFaceItem = Not (objEdge Is Nothing)
    End Function

    ''' <summary>
    ''' Makes objNewRep the key of its face: moves both counters from the old key and relabels every
    ''' edge of the cycle.
    ''' </summary>
    Private Sub MakeRepEdge(ByRef objNewRep As GraphPack.GmpEdge)
        On Error GoTo ErrHandler
        Dim objOldRep As GraphPack.GmpEdge
        Dim objFaceEdge As GraphPack.GmpEdge
        objOldRep = CType(mobjFaceMap.Item(objNewRep), GraphPack.GmpEdge)
        If objNewRep Is objOldRep Then Exit Sub
        mlngOutV.Item(objNewRep) = mlngOutV.Item(objOldRep)
        mlngOutV.Remove(objOldRep)
        mlngOutE.Item(objNewRep) = mlngOutE.Item(objOldRep)
        mlngOutE.Remove(objOldRep)
        objFaceEdge = objNewRep
        Do
            mobjFaceMap.Item(objFaceEdge) = objNewRep
            objFaceEdge = objFaceEdge.FaceCycleSucc
        Loop Until objFaceEdge Is objNewRep
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeRepEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Private Function IsSeparationFace(ByRef objFace As GraphPack.GmpEdge) As Boolean
        On Error GoTo ErrHandler
        IsSeparationFace = False
        ' The outer face has no counters and is never separating.
        If objFace Is mobjOuterEdge Then
            Exit Function
        End If
        ' And binds tighter than Or, so this reads OutV >= 3 Or (OutV = 2 And OutE = 0): the face
        ' meets the outer face at three or more vertices, or at two vertices not joined by an
        ' outer edge. Example: OutV = 2 with OutE = 1 is not separating; OutV = 3 with OutE = 2
        ' is.
        IsSeparationFace = CBool(mlngOutV.Item(objFace) >= 3 Or mlngOutV.Item(objFace) = 2 And mlngOutE.Item(objFace) = 0)
        Exit Function
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsSeparationFace", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Sub ReleaseWorkspace()
        On Error GoTo ErrHandler
        ' Guards a second call, since both ComputeOrder and finalisation release the workspace.
        If mobjGraph Is Nothing Then Exit Sub
        mobjFaceMap = Nothing
        mlngOutV = Nothing
        mlngOutE = Nothing
        mlngSepF = Nothing
        mlngVisited = Nothing
        mobjBaseEdge = Nothing
        mobjOuterEdge = Nothing
        mobjNode_1 = Nothing
        mobjNode_2 = Nothing
        mobjNode_N = Nothing
        mobjOrderSetList = Nothing
        mobjGraph.Clear()
        mobjGraph = Nothing
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReleaseWorkspace", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrHandler
        mobjTheGraph = Nothing
        mobjTheBaseEdge = Nothing
        ReDim mobjOrderSetArray(0)
        mlngOrderSetCount = 0
        mblnLeftMost = True
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        On Error GoTo ErrHandler
        ReleaseWorkspace()
        mobjOrderSetArray = Nothing
        mobjTheGraph = Nothing
        mobjTheBaseEdge = Nothing
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        ' Errors during finalisation are displayed rather than re-raised.
        TheErrorManager.DisplaySavedErrAsException()
    End Sub

    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub

    Private Sub MakeOrderingLeftMost()
        On Error GoTo ErrHandler
        Dim i As Integer
        Dim objOrderSet As GdpOrderSet
        ' Plain path: the list is copied as is, so the array keeps the base-outward peeling order.
        If Not mblnLeftMost Then
            mlngOrderSetCount = 0
            Do While mobjOrderSetList.Count > 0
                objOrderSet = CType(mobjOrderSetList.PopFirst(), GdpOrderSet)
                mlngOrderSetCount = mlngOrderSetCount + 1
                mobjOrderSetArray(mlngOrderSetCount) = objOrderSet
            Loop
            Exit Sub
        End If
        Dim objListMap As GraphPack.GmpNodeMap
        Dim objList As GraphPack.GmpList
        Dim objStack As GraphPack.GmpNodeStack
        Dim objNode As GraphPack.GmpNode
        ' The list's head, the set {1, 2}, stays first.
        mlngOrderSetCount = 1
        mobjOrderSetArray(mlngOrderSetCount) = CType(mobjOrderSetList.PopFirst(), GdpOrderSet)
        'hash table representation of list
        objListMap = New GraphPack.GmpNodeMap
        objListMap.InitGraph(mobjTheGraph, Nothing)
        Do While mobjOrderSetList.Count > 0
            objOrderSet = CType(mobjOrderSetList.PopFirst(), GdpOrderSet)
            objList = CType(objListMap.Item(objOrderSet.RightNode), GraphPack.GmpList)
            If objList Is Nothing Then
                objList = New GraphPack.GmpList
                objListMap.Item(objOrderSet.RightNode) = objList
            End If
            objList.InsertLast(objOrderSet)
        Loop
        objStack = New GraphPack.GmpNodeStack
        ' Depth-first walk over contact nodes, starting from node 2 of the input base edge.
        objStack.Push(mobjTheBaseEdge.Target)
        Do While objStack.Count > 0
            objNode = objStack.Top
            ' Takes the next unused set whose right contact is the node on top; when none is left,
            ' that node is popped.
            objList = CType(objListMap.Item(objNode), GraphPack.GmpList)
            If objList Is Nothing Then
                objOrderSet = Nothing
            Else
                objOrderSet = CType(objList.PopFirst(), GdpOrderSet)
                If objList.Count = 0 Then
                    objListMap.Item(objNode) = Nothing
                End If
            End If
            If objOrderSet Is Nothing Then
                objStack.Pop()
            Else
                mlngOrderSetCount = mlngOrderSetCount + 1
                mobjOrderSetArray(mlngOrderSetCount) = objOrderSet
                ' Pushing the nodes from last to first leaves Node(1) on top. Example: after {1,
                ' 2}, a set {a, b} hanging on 2 makes the stack 2, b, a, so sets on a come next,
                ' then sets on b, then further sets on 2.
                For i = objOrderSet.Length To 1 Step -1
                    objStack.Push(objOrderSet.Node(i))
                Next i
            End If
        Loop
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeOrderingLeftMost", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

End Class

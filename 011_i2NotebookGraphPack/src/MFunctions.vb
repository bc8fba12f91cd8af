Option Explicit On

Friend Module MFunctions
#Region "Declarations"
	'The component name used by the error is the collection class
	Private Const strCOMPONENT_NAME As String = "MFunctions"
#End Region


	'
	' Topological ordering of a DAG
	'
	' Given a directed acyclic graph Graph, determine a topological order
	' of Graph and store it to Order. The topological order will be stored
	' to Order such that
	'
	'    Order[v] = 0 if 1<=Order[v]<=N are the topological numbers assigned
	'                 to nodes in Graph.Nodes, and where N is the cardinality
	'                 of Graph.Nodes.
	'
	' TopologicalOrder returns true if a topological ordering exists for the
	' graph. Otherwise, false is returned.
	'
	' The function implements a BFS-based algorithm [1] running in O(N+M)
	' time, where N and M is the number of nodes and edges in the graph.
	'
	' References:
	'   [1] Introduction to Algorithms
	'       Cormen, Leiserson, and Rivest
	'       pp 485-486
	'

	Public Function TopologicalOrder( _
			ByRef Graph As GmpGraph, _
			ByRef Order As GmpNodeMap _
			) As Boolean

		On Error GoTo ErrorHandler

		'Initially clear the order
		Order.Clear()

		Dim lngOrderNum As Integer
		Dim edgItem As GmpEdge
		' In-degrees are copied into this map and decremented there, so the graph's own degrees
		' are never touched.
		Dim objInDegree As New GmpNodeMap
		Dim objQueue As New GmpNodeQueue
		Dim objCurrNode As GmpNode
		Dim objSuccNode As GmpNode

		For Each objCurrNode In Graph.Nodes
			'Set the initial values for all the nodes within the order object
			Order(objCurrNode) = 0
			'Set the node's in degree value
			objInDegree(objCurrNode) = objCurrNode.InDegree
			'If the in degree value equals 0 then push it into queue
			If objCurrNode.InDegree = 0 Then objQueue.Push(objCurrNode)
		Next objCurrNode

		'Reset the counter to 0
		lngOrderNum = 0

		' Nodes on a cycle, or reachable from one, never reach in-degree 0, so they are never
		' queued and keep Order 0. Example: for a->b, b->c, c->b, a gets 1 while b and c stay 0,
		' and the count 1 differs from NodeCount 3, so False is returned.
		Do While objQueue.Count > 0
			'Retrieve the item from the next node in the queue
			objCurrNode = objQueue.Pop()

			'Increment the order counter
			lngOrderNum = lngOrderNum + 1

			'Record the current order number in the node map for the current node
			Order(objCurrNode) = lngOrderNum

			For Each edgItem In objCurrNode.OutEdges

				'Get the target node of the edge
				objSuccNode = edgItem.Target

				'Decrement the successor node's in degree value
				objInDegree(objSuccNode) = CInt(objInDegree(objSuccNode)) - 1

				'If the successor node's in degree value is equal to zero then push
				'the successor node in the queue to later include it in the topological order.
				If CInt(objInDegree(objSuccNode)) = 0 Then objQueue.Push(objSuccNode)
			Next

		Loop

		'Return if the number of items found equals the number of nodes in the graph
		TopologicalOrder = (lngOrderNum = Graph.NodeCount)
		Exit Function

' Every failure is recorded under the module name and the method name, then passed to
' ReRaiseSavedErr.
ErrorHandler:
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, ("TopologicalOrder"), False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function

	'
	' Bipolar orientation of a graph
	'
	' Given a connected undirected graph Graph and two nodes S and T
	' in Graph, determine a bi-polar orientation of Graph. A bi-polar
	' orientation, when implemented, imposes a certain total ordering
	' among Graph.Nodes, with S as the smallest and T as the largest;
	' and ensures that every node except S and T is reachable from
	' some smaller node, and can reach some larger node, following
	' the edge directions. BiPolarOrder imposes the order
	'
	'    1 <= Order[v] <= Graph.NodeCount
	'
	' where Order[v]=1 iff v=S, Order[v]=Graph.NodeCount iff v=T,
	' and Order[u] < Order[v] for all u<>v, u<>S, v<>T.
	'
	' The function implements the algorithm described in [1], running
	' in linear time.
	'
	' Reference:
	'   [1] Graph Drawing - Theory, Algorithms, and Practice
	'       Edited by Giuseppe Di Battista et al.
	'       MIT Press
	'       pp 63-69
	'
	Public Sub BiPolarOrder( _
			ByRef Graph As GmpGraph, _
			ByRef S As GmpNode, _
			ByRef T As GmpNode, _
			ByRef Order As GmpNodeMap _
			)

		On Error GoTo ErrorHandler

		Dim dfsCount As Integer
		Dim objDfsNum As New GmpNodeMap
		Dim objLowNum As New GmpNodeMap
		Dim objLowNode As New GmpNodeMap
		Dim objParent As New GmpNodeMap
		Dim objVisited As New GmpNodeMap
		Dim V As GmpNode
		Dim U As GmpNode
		Dim edgST As GmpEdge
		Dim objLeftList As New GmpNodeList

		'Initialize the node maps
		objDfsNum.InitGraph(Graph, 0)
		objLowNum.InitGraph(Graph, 0)
		objLowNode.InitGraph(Graph, Nothing)
		objParent.InitGraph(Graph, Nothing)
		' objVisited holds a +1/-1 side marker for each node, not a visited flag. Every node
		' starts at +1, and S is set to -1 below.
		objVisited.InitGraph(Graph, 1)

		'check input
		If S Is T Then MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_COINCIDENT_ST_NODES, strCOMPONENT_NAME)

		'Create an edge from T to S
		edgST = Graph.CreateEdge(T, S, Nothing)

		dfsCount = 0

		BiPolarOrderDfs(S, dfsCount, objDfsNum, objLowNum, objLowNode, objParent)

		' The loop below walks objDfsNum in the order this sort leaves it, and that order must
		' bring every parent before its children.
		objDfsNum.Sort(Nothing, False)

		'Put S and T into the left list
		objVisited(S) = -1
		objLeftList.InsertLast(S)
		objLeftList.InsertLast(T)

		' Each V is placed next to its parent U, so U must already be in the list when V is
		' reached. S and T are seeded first and are skipped here.
		For Each V In objDfsNum
			If V IsNot S And V IsNot T Then
				U = objParent(V)
				' A positive marker on lowNode(V) places V right after its parent and flips the
				' parent to -1. Otherwise V goes right before its parent and the parent flips to
				' +1.
				If CInt(objVisited(objLowNode(V))) > 0 Then
					objLeftList.InsertAfter(V, U)
					objVisited(U) = -1
				Else
					objLeftList.InsertBefore(V, U)
					objVisited(U) = 1
				End If
			End If
		Next V

		'Assign number from left to right
		dfsCount = 0
		Order.Clear()
		For Each V In objLeftList
			dfsCount = dfsCount + 1
			Order(V) = dfsCount
		Next V

		'delete the temporary edge from T to S
		Graph.DeleteEdge(edgST)
		Exit Sub

ErrorHandler:
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, ("BiPolarOrder"), False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub

	''' <summary>
	''' This recursive DFS sets dfsNum, lowNum (the smallest dfsNum reachable from the subtree
	''' through one back edge) and lowNode (the node holding that number). lngDfsCount is shared
	''' ByRef across calls, so every number is unique. Recursion depth can reach the node count.
	''' </summary>
	Private Sub BiPolarOrderDfs( _
			ByRef objV As GmpNode, _
			ByRef lngDfsCount As Integer, _
			ByRef objDfsNum As GmpNodeMap, _
			ByRef objLowNum As GmpNodeMap, _
			ByRef objLowNode As GmpNodeMap, _
			ByRef objParent As GmpNodeMap _
			)

		On Error GoTo ErrorHandler

		'increment the count
		lngDfsCount = lngDfsCount + 1

		'Set the initial values
		'assign the same dfsCount to dfsNum(v), lowNum(v), and
		'lowNode(v). While doing DFS, dfsCount will be incremented
		'by 1, and dfsNum(v) will be appropriately set when the
		'node v is actually visited.
		objDfsNum(objV) = lngDfsCount
		objLowNum(objV) = lngDfsCount
		objLowNode(objV) = objV

		Dim objUINeighbor As GmpEdge
		Dim objNode As GmpNode

		' Edges are walked from Last backward through Pred, so neighbours are visited in reverse
		' edge-list order, and that order shapes the numbering.
		objUINeighbor = objV.UEdges.Last
		Do While objUINeighbor IsNot Nothing
			objNode = objUINeighbor(objV)

			'if not visited do DFS over the node
			If CInt(objDfsNum(objNode)) = 0 Then
				objParent(objNode) = objV

				BiPolarOrderDfs(objNode, lngDfsCount, objDfsNum, objLowNum, objLowNode, objParent)

				' A lower lowNum from the child is taken together with its lowNode, so the two
				' maps always describe the same node.
				If CInt(objLowNum(objNode)) < CInt(objLowNum(objV)) Then
					objLowNum(objV) = objLowNum(objNode)
					objLowNode(objV) = objLowNode(objNode)
				End If
			ElseIf objNode IsNot objParent(objV) Then
				'This neighbor is not the parent of v.
				'Hence this neighbor is already visited so check
				'if its dfsNum is less than the current lowNum(v). If yes,
				'assign its dfsNum to lowNum(v) and lowNode(v).

				If CInt(objDfsNum(objNode)) < CInt(objLowNum(objV)) Then
					objLowNum(objV) = objDfsNum(objNode)
					objLowNode(objV) = objNode
				End If
			End If

			objUINeighbor = objV.UEdges.Pred(objUINeighbor)
		Loop
		Exit Sub

ErrorHandler:
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, ("BiPolarOrderDfs"), False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub

	''' <summary>
	''' This returns the edges chosen by Kruskal's algorithm. For a disconnected graph the result is
	''' a spanning forest with NodeCount minus the component count edges, e.g. 5 nodes in 2
	''' components give 3 edges. An empty graph gives an empty list.
	''' </summary>
	Public Function MinimumSpanningTree( _
			ByVal Graph As GmpGraph, _
			ByRef EdgeWeights As GmpEdgeMap _
			) As GmpEdgeList

		MinimumSpanningTree = MinimumSpanningTree(Graph, Nothing, EdgeWeights)

	End Function

	Public Function MinimumSpanningTree( _
			ByVal Graph As GmpGraph, _
			ByVal CompareEdges As CustomCompare _
			) As GmpEdgeList

		MinimumSpanningTree = MinimumSpanningTree(Graph, CompareEdges, Nothing)

	End Function

	Private Function MinimumSpanningTree( _
			ByVal Graph As GmpGraph, _
			ByVal CompareEdges As CustomCompare, _
			ByVal EdgeWeights As GmpEdgeMap _
			) As GmpEdgeList

		On Error GoTo ErrorHandler

		Dim edgItem As GmpEdge
		Dim objSourceNode As GmpNode
		Dim objTargetNode As GmpNode
		Dim objMSTIncludedEdges As New GmpEdgeList
		Dim objPartition As New GmpNodePartition

		Dim objSortedEdges As GmpEdgeList

		'Kruskal's Algorithm : edges are scanned in increasing value
		'of weights and included in the MST if no cycles are formed
		'(i.e,/ if the two endpoints are in different blocks).

		objPartition.InitGraph(Graph)

		'Get a copy of the graph edges as a list so the
		'list of elements can be sorted
		objSortedEdges = New GmpEdgeList
		objSortedEdges.InitGraph(Graph)

		'Sort the list using the edge comparer object which will
		'compare two edges with respect to their weights
		If EdgeWeights Is Nothing Then
			objSortedEdges.Sort(CompareEdges, False)
		Else
			objSortedEdges.Order(EdgeWeights, False)
		End If

		For Each edgItem In objSortedEdges
			objSourceNode = edgItem.Source
			objTargetNode = edgItem.Target

			' Self-loops, and every parallel edge after the first in sorted order, already have
			' both ends in one block, so they are never taken.
			If objPartition.SameBlock(objSourceNode, objTargetNode) = False Then
				objMSTIncludedEdges.InsertLast(edgItem)
				objPartition.UnionBlocks(objSourceNode, objTargetNode)
			End If
		Next edgItem

		MinimumSpanningTree = objMSTIncludedEdges
		Exit Function

ErrorHandler:
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, ("MinimumSpanningTree"), False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function

	'
	' Dijkstra's Shortest Path Algorithm.
	'
	' Given a graph Graph, an edge cost map Cost, and a source node
	' Source, compute the shortest path distance d(Source,v) between
	' Source to all other nodes in the graph. Dist(v) will be
	' set to the shortest path distance between Source and v along
	' with a shortest path tree rooted at Source. Cost values are
	' assumed to be positive.
	'
	' This function uses a heap implementation to find the node with the
	' minimum distance.
	'

	Public Sub ShortestPath( _
			ByRef Graph As GmpGraph, _
			ByRef Source As GmpNode, _
			ByRef Cost As GmpEdgeMap, _
			ByRef Dist As GmpNodeMap, _
			ByRef Pred As GmpNodeMap _
			)

		On Error GoTo ErrorHandler

		Dim dblS As Double
		Dim dblSum As Double
		Dim S As GmpNode
		Dim T As GmpNode
		Dim edgST As GmpEdge
		Dim objHeap As GmpNodeHeap

		'Initially sum is 0
		Dist.InitGraph(Graph, 0.0)

		' Pred holds the edge that reached each node, not the predecessor node itself.
		Pred.InitGraph(Graph, Nothing)

		'Create the heap object
		objHeap = New GmpNodeHeap

		'Push the source node with the key 0 (no distance) to the heap
		'Note that this has to be a min heap
		objHeap.Insert(Source, 0.0)

		'Loop on the heap until it gets empty
		Do While objHeap.Count > 0

			'Remove the min element from heap
			S = objHeap.RemoveMin(Nothing)

			'Distance to S is the key of the deleted element
			dblS = CDbl(Dist(S))

			For Each edgST In S.AdjEdges

				'Compute the target node
				T = edgST(S)

				'Add the cost weight to the distance of the current node (S)
				dblSum = dblS + CDbl(Cost(edgST))

				'Check that if target node (T) is not visited yet
				If (Pred(T) Is Nothing And T IsNot Source) Then
					'Not visited yet so push it to the heap and set its key equal to
					'the total distance sum
					objHeap.Insert(T, dblSum)
				ElseIf dblSum < CDbl(Dist(T)) Then
					'Visited node, The current path to the node is shorter so
					'update the key to for this node in the heap
					objHeap.DecreasePriority(T, dblSum)
				Else
					'Visited node but the distance to this node is shorter than the
					'current path distance so continue with the next neighbor
					Continue For
				End If

				'Set the target distance value
				Dist(T) = dblSum

				'Update the predecessor (T)
				Pred(T) = edgST
			Next

		Loop
		Exit Sub

ErrorHandler:
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, ("ShortestPath"), False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub

	'
	' Simple Graph, Loop free Graph.
	'
	' IsSimple returns true if Graph is a simple graph, and returns
	' false if Graph contains parallel edges (i.e., there are two edges
	' with same source and target nodes). A simple graph has at most
	' one edge between every unordered pair of nodes.
	'
	' If ParallelEdges is not null, it is cleared and then receives
	' the edges that belong to a set of parallel edges.
	'
	' MakeSimple makes given Graph simple. All edges of a node between
	' identical targets (except for one such edge) are removed at the
	' end of the procedure, so the resulting graph is guaranteed not to
	' have any parallel edges.
	'
	' Complexity: O(M log M), M is the number of edges in the graph.
	'

	Public Function IsSimple( _
			ByRef Graph As GmpGraph, _
			Optional ByRef ParallelEdges As GmpEdgeList = Nothing _
			) As Boolean

		On Error GoTo ErrorHandler

		Dim SameCount As Integer
		Dim edgST As GmpEdge
		Dim edgCurrent As GmpEdgeList

		' When the caller supplies a list, its previous content is dropped and it becomes the
		' working list.
		If ParallelEdges Is Nothing Then
			edgCurrent = New GmpEdgeList
		Else
			edgCurrent = ParallelEdges
			edgCurrent.Clear()
		End If

		Dim edgSTrg As GmpEdge

		'Gather all non-self loop edges for multi-edge checking
		For Each edgST In Graph.Edges
			If Not edgST.IsSelfLoop Then edgCurrent.InsertLast(edgST)
		Next

		'If number of non-self loop edges is less 2, returns immediately
		If edgCurrent.Count < 2 Then
			' The list is cleared so the caller's list is empty, not partly filled, when True is
			' returned early.
			edgCurrent.Clear()
			IsSimple = True
			Exit Function
		End If

		'Sort the edges based upon the comparison function CompEdgesST.
		'When sorted, edges between identical endpoints will be contiguous
		'in the list, and any order among them does not matter.
		edgCurrent.Sort(AddressOf MSortHelper.CompareEdgesST, False)

		' SameCount is the length of the current run of edges with identical Source and Target. A
		' run of 1 is removed, so only edges with a parallel twin remain. Example: sorted a->b,
		' a->b, a->c leaves the two a->b edges and returns False.
		SameCount = 1
		edgST = edgCurrent.First
		edgSTrg = edgCurrent.Succ(edgST)

		Do Until edgSTrg Is Nothing
			If edgST.Source Is edgSTrg.Source And edgST.Target Is edgSTrg.Target Then
				SameCount = SameCount + 1
			Else
				If SameCount = 1 Then
					'Remove single edges
					edgCurrent.Remove(edgST)
				End If
				SameCount = 1
			End If
			edgST = edgSTrg
			edgSTrg = edgCurrent.Succ(edgST)
		Loop

		' The last run has no following edge to close it, so a single edge at the end is removed
		' here.
		If SameCount = 1 Then
			edgCurrent.Remove(edgST)
		End If

		IsSimple = (edgCurrent.Count = 0)
		Exit Function

ErrorHandler:
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, ("IsSimple"), False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function

	Public Function MakeSimple( _
			ByRef Graph As GmpGraph, _
			Optional ByRef ParallelEdges As GmpEdgeList = Nothing _
			) As Boolean

		On Error GoTo ErrorHandler

		Dim edgST As GmpEdge
		Dim edgSTrg As GmpEdge
		Dim edgCurrent As GmpEdgeList

		If ParallelEdges Is Nothing Then
			edgCurrent = New GmpEdgeList
		Else
			edgCurrent = ParallelEdges
			edgCurrent.Clear()
		End If

		' The return value reflects the state before deletion, so True means nothing was removed.
		' edgCurrent then holds only edges in parallel runs, kept contiguous by the sort in
		' IsSimple.
		MakeSimple = IsSimple(Graph, edgCurrent)

		edgST = edgCurrent.First
		Do Until edgST Is Nothing
			edgSTrg = edgCurrent.Succ(edgST)
			' Every later edge of the run is deleted from both the list and the graph, and the
			' first is kept. The list ends with one survivor per run. Example: three a->b edges
			' lose two.
			Do Until edgSTrg Is Nothing
				If edgST.Source Is edgSTrg.Source And edgST.Target Is edgSTrg.Target Then
					'Remove parallel edges
					edgCurrent.Remove(edgSTrg)
					Graph.DeleteEdge(edgSTrg)
					edgSTrg = edgCurrent.Succ(edgST)
				Else
					' Because the list is sorted, the first edge that does not match ends the run.
					edgSTrg = Nothing
				End If
			Loop
			edgST = edgCurrent.Succ(edgST)
		Loop
		Exit Function

ErrorHandler:
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, ("MakeSimple"), False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function

	' IsLoopFree returns true if Graph does not contain any loops
	' (i.e., there does not exist any edge with same source and
	' target node), and returns false if Graph contains any loops.
	'
	' If SelfLoops is not a null reference, then it is cleared and
	' receives the self loops found.
	'

	Public Function IsLoopFree( _
			ByRef Graph As GmpGraph, _
			Optional ByRef SelfLoops As GmpEdgeList = Nothing _
			) As Boolean

		On Error GoTo ErrorHandler

		If (SelfLoops IsNot Nothing) Then SelfLoops.Clear()

		'Initialize to true
		IsLoopFree = True

		Dim edgST As GmpEdge

		'Iterate through the graph and determine if any self loops exist
		For Each edgST In Graph.Edges
			If edgST.IsSelfLoop Then
				IsLoopFree = False
				'There is a loop so add it to the list of edges
				If SelfLoops IsNot Nothing Then SelfLoops.InsertLast(edgST)
			End If
		Next

		'Sort the edges if a parameter object was passed
		If (SelfLoops IsNot Nothing) Then SelfLoops.Sort(AddressOf MSortHelper.CompareEdgesST, False)
		Exit Function

ErrorHandler:
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, ("IsLoopFree"), False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function

	'
	' Loop Removal in a Graph
	'
	' MakeLoopFree will return true if Graph is loop free, and makes
	' Graph loop free by removing all loops if Graph is not. It returns
	' false if it makes Graph loop free.
	'
	' If LoopNodes is not null, then it is cleared and will contain
	' the list of nodes that were involved with at least one self
	' loop after this function call.
	'
	' Complexity: O(M), M is the number of edges in the graph.
	'

	Public Function MakeLoopFree( _
			ByRef Graph As GmpGraph, _
			Optional ByRef LoopNodes As GmpNodeList = Nothing _
			) As Boolean

		On Error GoTo ErrorHandler

		If (LoopNodes IsNot Nothing) Then LoopNodes.Clear()

		'Initialize to true
		MakeLoopFree = True

		Dim edgST As GmpEdge

		'Iterate through the graph and determine if any self loops exist
		For Each edgST In Graph.Edges
			If edgST.IsSelfLoop Then
				'make MakeLoopFree false and delete the edge
				'(this is the only difference of this function from
				'the previous one)
				MakeLoopFree = False
				If (LoopNodes IsNot Nothing) Then
					' Contains keeps each node listed once, even when it has several loops.
					If Not LoopNodes.Contains(edgST.Source) Then LoopNodes.InsertLast(edgST.Source)
				End If
				Graph.DeleteEdge(edgST)
			End If
		Next
		Exit Function

ErrorHandler:
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, ("MakeLoopFree"), False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
End Module

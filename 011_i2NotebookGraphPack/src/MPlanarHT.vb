Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Module MPlanarHT
	
	'------------------------------------------------------------------------------------
	' Initialise Module Level Constants
	'------------------------------------------------------------------------------------
	
	Const strCOMPONENT_NAME As String = "MPlanarHT"
	
	'------------------------------------------------------------------------------------
	' Initialise Global Constants
	'------------------------------------------------------------------------------------
	
	Public Const PlanarLeft As Integer = 1
	Public Const PlanarRight As Integer = 2
	
	'------------------------------------------------------------------------------------
	' Initialise Module Level Variables
	'------------------------------------------------------------------------------------
	
	Dim mobjNodeOrderMap As GmpNodeMap
	''' <summary>
	''' Each of these maps holds data for a single sort call and is set to Nothing afterwards. Sorts
	''' that use the same map must not overlap.
	''' </summary>
	Dim mobjEdgeCostMap As GmpEdgeMap
	Dim mobjPathEdgeOrderMap As GmpEdgeMap
	Dim mobjPathNodeOrderMap As GmpNodeMap
	
	'------------------------------------------------------------------------------------
	' Initialise Algorithm
	'------------------------------------------------------------------------------------
	
	' Kuratowski's Theorem states that a finite graph G is planar
	' if and only if it has no subgraph that is a subdivision
	' of either K5 (complete graph on five nodes) or of K3,3
	' (complete bipartite graph on vertex classes of Three and 
	' Three nodes each).
	' If Graph is nonplanar, a minimal nonplanar subgraph is found by
	' deleting every edge whose removal leaves the graph nonplanar.
	' Returns True and fills Nodes, Edges and Degree with that subgraph
	' if Graph is nonplanar, else returns False.
	Public Function Kuratowski(ByRef Graph As GmpGraph, ByRef Nodes As GmpNodeList, ByRef Edges As GmpEdgeList, ByRef Degree As GmpNodeMap) As Boolean

		' Every routine here saves the error with the component and routine name, then raises it
		' again to the caller.
		On Error GoTo ErrFailed

		' Ensure provided output collections are empty
		' to store our discovered subgraph.
		Nodes.Clear()
		Edges.Clear()
		Degree.Clear()

		' First perform a planarity test in order to decide
		' whether there is something to do.
		If PlanarHT(Graph, False) Then Exit Function

		Kuratowski = True

		' A minimal nonplanar graph is simple, so we strip all
		' self-loops and parallel edges.
		Dim G As GmpGraph
		G = Graph.Copy

		' We also delete all edges that have a reversal edge.
		Dim edge As GmpEdge
		For Each edge In G.Edges
			' This removes every edge that has a reversal, and the steps below remove parallel
			' edges and self-loops, so G is simple before the minimising loop.
			If Not edge.Reversal Is Nothing Then G.DeleteEdge(edge)
		Next edge

		' We remove all parallel edges.
		MakeSimple(G)

		' We then remove all self-loops.
		MakeLoopFree(G)

		' Now we test each remaining edge in turn.
		' If removing it makes the graph planar, the edge is needed
		' and is reinstated; otherwise it stays removed.
		Dim edges1 As GmpEdgeList
		edges1 = New GmpEdgeList
		edges1.InitGraph(G)

		Dim CostEdge As GmpEdge
		Dim nodFrom As GmpNode
		Dim nodTo As GmpNode
		' The loop walks edges1 rather than G.Edges, because the body deletes and recreates edges
		' of G.
		For Each edge In edges1
			CostEdge = G.EdgeProp(edge)
			nodFrom = edge.Source
			nodTo = edge.Target
			G.DeleteEdge(edge)
			' Deleting edges never makes a planar graph nonplanar. So an edge reinstated here
			' stays necessary as later edges are removed, and the final G loses planarity if any
			' one of its edges is removed.
			If PlanarHT(G, False) Then
				' Reinstate this edge.
				G.CreateEdge(nodFrom, nodTo, CostEdge)
			End If
		Next edge
		
		' Loop through the smallest sized graph passing the
		' original data elements to the output parameters.
		For Each edge In G.Edges
			' The EdgeProp of each surviving G edge is the Graph edge it stands for, so Edges and
			' Nodes hold Graph's own objects.
			CostEdge = G.EdgeProp(edge)
			Edges.InsertLast(CostEdge)
			
			nodFrom = CostEdge.Source
			If Nodes.Contains(nodFrom) Then
				Degree(nodFrom) = CInt(Degree(nodFrom)) + 1
			Else
				Nodes.InsertLast(nodFrom)
				Degree(nodFrom) = 1
			End If

			nodTo = CostEdge.Target
			If Nodes.Contains(nodTo) Then
				Degree(nodTo) = CInt(Degree(nodTo)) + 1
			Else
				Nodes.InsertLast(nodTo)
				Degree(nodTo) = 1
			End If
		Next edge
		
		' Clean up
		G.Clear()

		Exit Function

ErrFailed: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Kuratowski")
		TheErrorManager().ReRaiseSavedErr()
		Exit Function

	End Function
	
	'' Checks if a graph is planar on the HT-algorithm.
	'Returns True if G is planar and False if G is nonplanar.
	'The HT-algorithm checks whether a DFS-reordered graph's biconnected
	'components all have the StronglyPlanar property.
	Public Function PlanarHT(ByRef Gin As GmpGraph, Optional ByRef Embed As Boolean = False, Optional ByRef Path As GmpEdgeList = Nothing) As Boolean
		
		On Error GoTo ErrFailed

		' Special cases
		If Gin.Nodes.Count <= 3 Or Gin.Edges.Count = 0 Then
			PlanarHT = True
			Exit Function
		End If
		
		' Validate the path spec if given
		If Not IsValidPathSpec(Path) Then
			TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_INVALID_PATH_SPECIFICATION, strCOMPONENT_NAME)
		End If
		
		Dim blnIsMap As Boolean
		blnIsMap = MMaps.MakeMap(Gin)
		
		' An embedding needs MMaps.MakeMap to report Gin as a map. Otherwise error 5042 is raised.
		If Embed And Not blnIsMap Then
			TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_IS_NOT_A_MAP, strCOMPONENT_NAME)
		End If
		
		Dim G As GmpGraph
		Dim EdgeInG As New GmpEdgeMap
		' During creation of G, we order the nodes of G and this puts
		' the nodes of G in correspondence with the nodes of Gin.
		Dim nodeInG As New GmpNodeMap
		' We need to construct a map that gives for each edge in Gin
		' the corresponding edge in G in correspondence with the
		' order of G (This is only important when Gin is a multigraph)
		Dim edgeInGOrder As New GmpEdgeMap
		Dim EdgeInH As New GmpEdgeMap
		Dim DfsNumG As New GmpNodeMap
		Dim ParentG As New GmpNodeMap
		Dim AlphaG As New GmpEdgeMap
		G = CreateGraphG(Gin, blnIsMap, Path, EdgeInG, nodeInG, edgeInGOrder)
		
		' Every planar simple graph has no more than 3n-6 edges.
		' G holds each edge in both directions, so if G has more
		' than 2(3n-6) edges, it is nonplanar.
		If G.Edges.Count > 6 * G.Nodes.Count - 12 Then
			PlanarHT = False
			G.Clear()
			Exit Function
		End If
		
		' Create graph H, a copy of G used to construct the embedding.
		Dim H As GmpGraph
		If Embed = True Then
			' H must be built before TestPlanarity, because Reorder deletes edges of G and
			' re-sorts the rest. H keeps every edge with its reversal, and Embedding reads those
			' reversals.
			H = CreateGraphH(Gin, G, EdgeInG, EdgeInH)
		End If
		
		Dim blnResult As Boolean
		blnResult = TestPlanarity(G, DfsNumG, ParentG, AlphaG)
		
		If blnResult = True And Embed = True Then
			ConstructEmbedding(Gin, G, H, DfsNumG, ParentG, nodeInG, edgeInGOrder, AlphaG, EdgeInH)
		End If
		
		' Clean up
		G.Clear()
		If Not (H Is Nothing) Then H.Clear()
		Return blnResult
		
ErrFailed: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "PlanarHT")
		TheErrorManager().ReRaiseSavedErr()
	End Function
	
	Private Function IsValidPathSpec(ByRef objPath As GmpEdgeList) As Boolean
		
		On Error GoTo ErrFailed

		' If there is no path spec then it's fine
		If objPath Is Nothing Then
			Return True
		End If
		
		' Return True if PathNodes != Nothing
		Return Not (PathNodes(objPath) Is Nothing)
		
ErrFailed: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "IsValidPathSpec")
		TheErrorManager().ReRaiseSavedErr()
	End Function
	
	' Returns the nodes represented by the given edges in path order.
	' Returns Nothing if the given path is not a true simple path.
	Private Function PathNodes(ByRef objPath As GmpEdgeList) As GmpNodeList
		
		On Error GoTo ErrFailed

		Dim objEdge As GmpEdge
		Dim objPathNodes As GmpNodeList
		
		PathNodes = Nothing
		
		objPathNodes = New GmpNodeList
		
		' If the path is empty
		If objPath.Count = 0 Then
			Exit Function
		End If
		
		objEdge = objPath.First
		
		' Add the from-Node of the first edge
		objPathNodes.InsertLast(objEdge.Source)

		While Not objEdge Is Nothing

			' If the from-node of the edge is not the previous
			' to-node then the path is broken
			If Not (objEdge.Source Is objPathNodes.Last) Then Exit Function

			' If path contains a loop, it cannot be simple
			If objEdge.IsSelfLoop Then Exit Function

			' If the path is not simple, it cannot be a path
			If objPathNodes.Contains(objEdge.Target) Then
				
				' We allow a simple loop at the end
				If objEdge Is objPath.Last Then
					Return objPathNodes
				Else
					Return Nothing
				End If
			End If

			objPathNodes.InsertLast(objEdge.Target)

			objEdge = objPath.Succ(objEdge)

		End While

		Return objPathNodes
		
ErrFailed: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "PathNodes")
		TheErrorManager().ReRaiseSavedErr()
	End Function
	
	' Creates a copy of the graph with pointers between original edge
	' and its copy Returns the copied graph.
	'objGraph: graph to be copied.
	'blnIsMap: True if objGraph is already a map.
	'objPath: optional path whose edges and nodes are ordered first.
	'objEdgeInG: edge of G for each edge of objGraph.
	'objOrder: position of each node of objGraph.
	'objOffset: offset of each edge among its parallel edges.
	Private Function CreateGraphG(ByRef objGraph As GmpGraph, ByRef blnIsMap As Boolean, ByRef objPath As GmpEdgeList, ByRef objEdgeInG As GmpEdgeMap, ByRef objOrder As GmpNodeMap, ByRef objOffset As GmpEdgeMap) As GmpGraph
		
		On Error GoTo ErrFailed

		Dim lngOrder As Integer
		
		' Offset of successive parallel edges
		Dim lngIndex As Integer
		
		' Maps node objNode of objGraph to its correspondence in G
		Dim objNodeInG As GmpNodeMap
		
		' Input list of the edges of Graph
		Dim objEdges As GmpEdgeList
		
		Dim EndEdge As GmpEdge
		Dim RevEdge As GmpEdge
		
		' G is the copy of objGraph
		Dim G As GmpGraph
		objNodeInG = New GmpNodeMap
		G = New GmpGraph
		
		' Copy all nodes from ObjGraph into G
		For Each objNode As GmpNode In objGraph.Nodes
			objNodeInG(objNode) = G.CreateNode(objNode)
		Next objNode

		' Initialise the edge offsets
		objOffset.InitGraph(objGraph, 0)

		' Assign each node to a position in node array
		' indicating the order in which it is considered.
		lngOrder = 0
		For Each objNode As GmpNode In objGraph.Nodes
			objOrder(objNode) = lngOrder
			lngOrder = lngOrder + 1
		Next objNode

		' Sort the edges by the order of their end nodes so that
		' parallel edges are adjacent.
		objEdges = objGraph.Edges.List
		' The comparator can take no extra arguments, so the node order goes through a module
		' variable that is set just for this sort.
		mobjNodeOrderMap = objOrder
		objEdges.Sort(AddressOf CompareEdgesByNodeOrder)
		mobjNodeOrderMap = Nothing

		If blnIsMap Then
			' Loop over all edges in objEdges from first to last
			EndEdge = objEdges.First
			While Not EndEdge Is Nothing
				' A nonzero offset means the edge was already handled as the reversal of an
				' earlier group, so it is skipped.
				If CInt(objOffset(EndEdge)) = 0 Then
					Dim objStartEdge As GmpEdge

					' Find reversal edge
					RevEdge = EndEdge.Reversal

					' Create copies in G
					Dim objFromNode As GmpNode
					Dim objToNode As GmpNode
					objFromNode = EndEdge.Source
					objToNode = EndEdge.Target

					If objFromNode Is objToNode Then
						' Loops only have trivial planar representations
						objEdgeInG(EndEdge) = Nothing
						objEdgeInG(RevEdge) = Nothing
					Else
						objEdgeInG(EndEdge) = G.CreateEdge(objNodeInG(objFromNode), objNodeInG(objToNode), EndEdge)
						objEdgeInG(RevEdge) = G.CreateEdge(objNodeInG(objToNode), objNodeInG(objFromNode), RevEdge)
						G.SetReversal(objEdgeInG(EndEdge), objEdgeInG(RevEdge))
					End If

					' Index for offset of successive parallel copies of the real edge
					lngIndex = 1

					' For all parallel edges in ObjGraph starting with EndEdge
					objStartEdge = EndEdge
					While Not objStartEdge Is Nothing
						If Not (EndEdge.Source Is objStartEdge.Source And EndEdge.Target Is objStartEdge.Target) Then Exit While
						' Point edge to its dummy edge
						objEdgeInG(objStartEdge) = objEdgeInG(EndEdge)
						objEdgeInG(objStartEdge.Reversal) = objEdgeInG(RevEdge)
						If CInt(objOffset(objStartEdge)) = 0 Then
							objOffset(objStartEdge) = lngIndex
							objOffset(objStartEdge.Reversal) = -lngIndex
							lngIndex = lngIndex + 1
						End If
						objStartEdge = objEdges.Succ(objStartEdge)
					End While
					' Continue search from last edge
					EndEdge = objStartEdge
				Else
					EndEdge = objEdges.Succ(EndEdge)
				End If
			End While
		Else
			
			EndEdge = objEdges.First
			
			While Not EndEdge Is Nothing
				Dim objStartEdge As GmpEdge
				Dim objFromNode As GmpNode
				Dim objToNode As GmpNode
				objFromNode = EndEdge.Source
				objToNode = EndEdge.Target
				
				If objFromNode Is objToNode Then
					' Loops only have trivial planar representations
					objEdgeInG(EndEdge) = Nothing
				Else
					' Create copy in G
					objEdgeInG(EndEdge) = G.CreateEdge(objNodeInG(objFromNode), objNodeInG(objToNode), EndEdge)
				End If
				
				' For all parallel edges in ObjGraph starting with EndEdge
				objStartEdge = objEdges.Succ(EndEdge)
				While Not objStartEdge Is Nothing
					If Not (EndEdge.Source Is objStartEdge.Source And EndEdge.Target Is objStartEdge.Target) Then Exit While
					objEdgeInG(objStartEdge) = objEdgeInG(EndEdge)
					objStartEdge = objEdges.Succ(objStartEdge)
				End While
				EndEdge = objStartEdge
			End While
		End If
		
		' MakeBiConnected runs before the edge-count check in PlanarHT, so any edges it adds count
		' towards that bound.
		MComponents.MakeBiConnected(G, objEdges)

		' Create the corresponding edge in the reverse direction for
		' all edges in the list.
		Dim CreateEdge As GmpEdge
		Dim ReversalEdge As GmpEdge

		For Each CreateEdge In objEdges
			ReversalEdge = G.CreateEdge(CreateEdge.Target, CreateEdge.Source, Nothing)
			G.SetReversal(CreateEdge, ReversalEdge)
		Next CreateEdge

		If Not blnIsMap Then
			MMaps.MakeMap2(G, objEdges)
		End If
		
		If Not (objPath Is Nothing) Then
			SetPathDfsOrder(G, objPath, objNodeInG, objEdgeInG)
		End If
		
		Return G
		
ErrFailed: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "CreateGraphG")
		TheErrorManager().ReRaiseSavedErr()
	End Function
	
	Private Function CompareEdgesByNodeOrder(ByVal varEdge1 As Object, ByVal varEdge2 As Object) As Integer
		
		On Error GoTo ErrFailed

		Dim edge1 As GmpEdge
		Dim edge2 As GmpEdge
		edge1 = CType(varEdge1, GmpEdge)
		edge2 = CType(varEdge2, GmpEdge)

		' Compare based on the order of the from-node of the edge
		Dim lngOrder1 As Integer
		Dim lngOrder2 As Integer
		lngOrder1 = CInt(mobjNodeOrderMap(edge1.Source))
		lngOrder2 = CInt(mobjNodeOrderMap(edge2.Source))

		If lngOrder1 < lngOrder2 Then
			' EDGE1 < EDGE2
			Return -1
		ElseIf lngOrder1 > lngOrder2 Then
			' EDGE1 > EDGE2
			Return 1
		End If

		' The from-node of the edges are equal wrt ordering
		' Compare based on the order of the to-node of the edge.
		Dim lngOrder3 As Integer
		Dim lngOrder4 As Integer
		lngOrder3 = CInt(mobjNodeOrderMap(edge1.Target))
		lngOrder4 = CInt(mobjNodeOrderMap(edge2.Target))

		If lngOrder3 < lngOrder4 Then
			' EDGE1 < EDGE2
			Return -1
		ElseIf lngOrder3 > lngOrder4 Then
			' EDGE1 > EDGE2
			Return 1
		End If

		' Both edge nodes of the 2 edges are equal wrt node order.
		Return 0
		
ErrFailed: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "CompareEdgesByNodeOrder")
		TheErrorManager().ReRaiseSavedErr()
	End Function
	
	' Orders the edges and nodes of the path objPathEdges in objG
	' ahead of all other edges and nodes, in path order.
	Private Sub SetPathDfsOrder(ByRef objG As GmpGraph, ByRef objPathEdges As GmpEdgeList, ByRef objNodeInG As GmpNodeMap, ByRef objEdgeInG As GmpEdgeMap)
		
		On Error GoTo ErrFailed

		Dim lngOrder As Integer
		Dim objPathSource As GmpNode
		Dim objNodeInGPathSource As GmpNode
		Dim objPathNodes As GmpNodeList
		
		' Initialise map
		mobjPathEdgeOrderMap = New GmpEdgeMap
		
		lngOrder = 0

		For Each PathEdge As GmpEdge In objPathEdges
			lngOrder = lngOrder + 1
			mobjPathEdgeOrderMap(CType(objEdgeInG(PathEdge), GmpEdge)) = lngOrder
		Next PathEdge

		objG.SortEdges(AddressOf CompareEdgesByPathOrder)
		
		' Release memory
		mobjPathEdgeOrderMap = Nothing

		objPathNodes = PathNodes(objPathEdges)
		
		' Initialise map
		mobjPathNodeOrderMap = New GmpNodeMap
		lngOrder = 0

		' objPathNodes is not Nothing here, because PlanarHT and PlanarHT2 reject an invalid path
		' with IsValidPathSpec before G is built.
		For Each objPathSource In objPathNodes
			lngOrder = lngOrder + 1
			objNodeInGPathSource = objNodeInG(objPathSource)
			mobjPathNodeOrderMap(objNodeInGPathSource) = lngOrder
		Next objPathSource

		' TestPlanarity and Reorder start the DFS at G.Nodes.First. Putting the path nodes first
		' makes the search begin at the first node of the path.
		objG.SortNodes(AddressOf CompareNodesByPathOrder)

		mobjPathNodeOrderMap = Nothing

		Exit Sub
		
ErrFailed: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "SetPathDfsOrder")
		TheErrorManager().ReRaiseSavedErr()
	End Sub
	
	' Compares 2 edges of a graph wrt path order.
	' If one of the edges is not on the path then the path edge is less
	' than the other.
	Private Function CompareEdgesByPathOrder(ByVal varEdge1 As Object, ByVal varEdge2 As Object) As Integer
		
		On Error GoTo ErrFailed

		Dim edge1 As GmpEdge
		Dim edge2 As GmpEdge
		edge1 = CType(varEdge1, GmpEdge)
		edge2 = CType(varEdge2, GmpEdge)

		' Path edges come before all other edges, in path order. The comparator returns 0 for two
		' edges off the path, so their relative order rests on the sort.
		If mobjPathEdgeOrderMap.Contains(edge1) Then
			If mobjPathEdgeOrderMap.Contains(edge2) Then
				' Both edges are on the path
				Dim lngOrder1 As Integer
				Dim lngOrder2 As Integer
				lngOrder1 = CInt(mobjPathEdgeOrderMap(edge1))
				lngOrder2 = CInt(mobjPathEdgeOrderMap(edge2))
				If lngOrder1 < lngOrder2 Then
					' EDGE1 < EDGE2
					Return -1
				ElseIf lngOrder1 > lngOrder2 Then
					' EDGE1 > EDGE2
					Return 1
				Else
					' EDGE1 = EDGE2 (THIS CANNOT HAPPEN)
					Return 0
				End If
			Else
				' Only the first edge is on the path
				Return -1
			End If
		Else
			If mobjPathEdgeOrderMap.Contains(edge2) Then
				' Only the second edge is on the path
				Return 1
			End If
		End If
		
		' Neither edge is on the path
		Return 0
		
ErrFailed: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "CompareEdgesByPathOrder")
		TheErrorManager().ReRaiseSavedErr()
	End Function
	
	' Compares the order of 2 nodes of the path.
	Private Function CompareNodesByPathOrder(ByVal varNode1 As Object, ByVal varNode2 As Object) As Integer
		
		On Error GoTo ErrFailed

		Dim node1 As GmpNode
		Dim node2 As GmpNode
		node1 = CType(varNode1, GmpNode)
		node2 = CType(varNode2, GmpNode)

		If mobjPathNodeOrderMap.Contains(node1) Then
			If mobjPathNodeOrderMap.Contains(node2) Then
				' Both nodes are on the path
				Dim lngOrder1 As Integer
				Dim lngOrder2 As Integer
				lngOrder1 = CInt(mobjPathNodeOrderMap(node1))
				lngOrder2 = CInt(mobjPathNodeOrderMap(node2))
				If lngOrder1 < lngOrder2 Then
					' NODE1 < NODE2
					Return -1
				ElseIf lngOrder1 > lngOrder2 Then
					' NODE1 > NODE2
					Return 1
				Else
					' NODE1 = NODE2 (THIS CANNOT HAPPEN)
					Return 0
				End If
			Else
				' Only the first node is on the path
				Return -1
			End If
		Else
			If mobjPathNodeOrderMap.Contains(node2) Then
				' Only the second node is on the path
				Return 1
			End If
		End If
		
		' Neither node is on the path
		Return 0
		
ErrFailed: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "CompareNodesByPathOrder")
		TheErrorManager().ReRaiseSavedErr()
	End Function
	
	' Creates a copy H of objG, storing for each node and edge of objG
	' its copy in H. Returns H.
	' objGin: original graph.
	' objEdgeInG: edge of objG assigned to the corresponding edge in objGin.
	' objEdgeInH: edge of H assigned to the corresponding edge in objGin.
	Private Function CreateGraphH(ByRef objGin As GmpGraph, ByRef objG As GmpGraph, ByRef objEdgeInG As GmpEdgeMap, ByRef objEdgeInH As GmpEdgeMap) As GmpGraph
		
		On Error GoTo ErrFailed
		
		Dim H As GmpGraph
		H = New GmpGraph

		' Copy all nodes from G into H
		For Each objNode As GmpNode In objG.Nodes
			objG(objNode) = H.CreateNode(objNode)
		Next objNode
		
		' Copy all edges of G into H
		For Each objEdge As GmpEdge In objG.Edges
			' This overwrites the EdgeProp of each G edge with its H copy. From here on, Embedding
			' and ConstructEmbedding read G.EdgeProp as an edge of H, not of Gin.
			objG.EdgeProp(objEdge) = H.CreateEdge(objG(objEdge.Source), objG(objEdge.Target), objEdge)
		Next objEdge
		
		objEdgeInH.Clear()

		For Each objEdge As GmpEdge In objGin.Edges
			If Not objEdge.IsSelfLoop Then
				' Self-loops are skipped, since objEdgeInG holds Nothing for them.
				' ConstructEmbedding gives them their own cost.
				objEdgeInH(objEdge) = objG.EdgeProp(CType(objEdgeInG(objEdge), GmpEdge))
			End If
		Next objEdge
		
		For Each objEdge As GmpEdge In objG.Edges
			H.SetReversal(objG.EdgeProp(objEdge), objG.EdgeProp(objEdge.Reversal))
		Next objEdge
	
		Return H
		
ErrFailed: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "CreateGraphH")
		TheErrorManager().ReRaiseSavedErr()
	End Function
	
	' Tests G for planarity.
	' DfsNum(objNode) is the order of Graph's nodes from the DFS order.
	' Parent(objNode) is the parent of objNode in the DFS tree.
	' Alpha(objEdge) denotes the tree edge containing objEdge; distinct
	' labels denote distinct chains.
	' Return True if G is planar.
	Private Function TestPlanarity(ByRef objG As GmpGraph, ByRef objDfsNum As GmpNodeMap, ByRef objParent As GmpNodeMap, ByRef objAlpha As GmpEdgeMap) As Boolean

		On Error GoTo ErrFailed
		
		Dim objE0 As GmpEdge
		Dim objAtt As GmpList
		objAtt = New GmpList
		
		objDfsNum.InitGraph(objG, 0)
		objParent.InitGraph(objG, Nothing)

		' Reorder G in order to assess planarity
		Reorder(objG, objDfsNum, objParent)
		' The DFS starts at the first node of G and its first edge, so the order set up by
		' SetPathDfsOrder decides the root.
		objE0 = objG.Nodes.First.AdjEdges.First
		
		objAlpha.InitGraph(objG, 0)
		' Alpha 0 marks an edge with no chain label yet. The first edge gets label 1, which
		' Embedding compares against lngT.
		objAlpha(objE0) = PlanarLeft

		' Test for planarity
		TestPlanarity = StronglyPlanar(objE0, objG, objAtt, objAlpha, objDfsNum, objParent)

		Exit Function
		
ErrFailed: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "TestPlanarity")
		TheErrorManager().ReRaiseSavedErr()
	End Function
	
	' Reorders G by a DFS, recording the DfsNum and Parent of each node
	' and deleting edges that point down the tree or to the parent.
	' Each remaining edge (v, w) then gets a cost: 2 * DfsNum(w) when
	' w is an ancestor of v; 2 * LowPoint1(w) when LowPoint2(w) is not
	' below v; 2 * LowPoint1(w) + 1 otherwise. G's edges are sorted by
	' this cost.
	Private Sub Reorder(ByRef objG As GmpGraph, ByRef objDfsNum As GmpNodeMap, ByRef objParent As GmpNodeMap)
		
		On Error GoTo ErrFailed
		
		Dim lngDfsCount As Integer
		
		' Dfs Order of an edge.
		Dim edgecost As GmpEdgeMap
		
		' Edges to be deleted.
		Dim objDelete As GmpEdgeList
		
		' DFS-search completed?
		Dim objReached As GmpNodeMap
		
		' Lowest ancestor of any node.
		Dim objLowPoint1 As GmpNodeMap
		
		' Lowest but one ancestor of any node.
		Dim objLowPoint2 As GmpNodeMap
		
		' Loop variables
		Dim Nodei As GmpNode
		Dim Nodej As GmpNode
		objReached = New GmpNodeMap
		objDelete = New GmpEdgeList
		objLowPoint1 = New GmpNodeMap
		objLowPoint2 = New GmpNodeMap
		edgecost = New GmpEdgeMap
		lngDfsCount = 0

		objReached.InitGraph(objG, False)
		objLowPoint1.InitGraph(objG, 0)
		objLowPoint2.InitGraph(objG, 0)

		' Reorder the dfs tree.
		ReorderDfs(objDelete, objG.Nodes.First, lngDfsCount, objReached, objDfsNum, objLowPoint1, objLowPoint2, objParent)

		' Delete all back edges in objDelete.
		For Each FirstEdge As GmpEdge In objDelete
			objG.DeleteEdge(FirstEdge)
		Next FirstEdge
		
		' Initialise the sort number of each edge to be zero
		edgecost.InitGraph(objG, 0)
		
		' Example, for v with DfsNum 5: a back edge to DfsNum 2 costs 4. A tree edge to a child
		' with LowPoint1 2 and LowPoint2 5 also costs 4. With LowPoint2 3 it costs 5, so it sorts
		' after edges that return to the same ancestor through a single low point.
		For Each FirstEdge As GmpEdge In objG.Edges
			Nodei = FirstEdge.Source
			Nodej = FirstEdge.Target
			If CInt(objDfsNum(Nodej)) < CInt(objDfsNum(Nodei)) Then
				edgecost(FirstEdge) = 2 * CInt(objDfsNum(Nodej))
			ElseIf CInt(objLowPoint2(Nodej)) >= CInt(objDfsNum(Nodei)) Then
				edgecost(FirstEdge) = 2 * CInt(objLowPoint1(Nodej))
			Else
				edgecost(FirstEdge) = 2 * CInt(objLowPoint1(Nodej)) + 1
			End If
		Next FirstEdge

		mobjEdgeCostMap = edgecost

		objG.SortEdges(AddressOf CompareEdgesByCost)

		mobjEdgeCostMap = Nothing

		Exit Sub
		
ErrFailed: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Reorder")
		TheErrorManager().ReRaiseSavedErr()
	End Sub

	Private Sub ReorderDfs(ByRef objDelete As GmpEdgeList, ByRef objV As GmpNode, ByRef lngDfsCount As Integer, ByRef objReached As GmpNodeMap, ByRef objDfsNum As GmpNodeMap, ByRef objLowPoint1 As GmpNodeMap, ByRef objLowPoint2 As GmpNodeMap, ByRef objParent As GmpNodeMap)
		
		On Error GoTo ErrFailed

		Dim objWNode As GmpNode

		' DFS-number of node objV.
		lngDfsCount = lngDfsCount + 1

		objDfsNum(objV) = lngDfsCount
		objLowPoint1(objV) = objDfsNum(objV)
		objLowPoint2(objV) = objDfsNum(objV)
		objReached(objV) = True

		For Each objEdge As GmpEdge In objV.AdjEdges
			objWNode = objEdge.Target
			If Not CBool(objReached(objWNode)) Then
				' If objWNode is a child of objV.
				objParent(objWNode) = objV
				ReorderDfs(objDelete, objWNode, lngDfsCount, objReached, objDfsNum, objLowPoint1, objLowPoint2, objParent)
				objLowPoint1(objV) = IIf(CInt(objLowPoint1(objV)) < CInt(objLowPoint1(objWNode)), objLowPoint1(objV), objLowPoint1(objWNode))
			Else
				' Otherwise (objWNode is a back edge)
				objLowPoint1(objV) = IIf(CInt(objLowPoint1(objV)) < CInt(objDfsNum(objWNode)), objLowPoint1(objV), objDfsNum(objWNode))
				' G holds each link in both directions, so each link is kept once: a tree edge
				' from parent to child, and a back edge from descendant to ancestor. The reverse
				' of a tree edge and an edge into an already numbered descendant go on the delete
				' list.
				If CInt(objDfsNum(objWNode)) >= CInt(objDfsNum(objV)) Or objWNode Is objParent(objV) Then
					objDelete.InsertLast(objEdge)
				End If
			End If
		Next objEdge
		
		'' Assign values to LowPoint2(objV)
		For Each objEdge As GmpEdge In objV.AdjEdges
			objWNode = objEdge.Target
			If objParent(objWNode) Is objV Then
				' If objWNode is a child of objV.
				If CInt(objLowPoint1(objWNode)) <> CInt(objLowPoint1(objV)) Then
					objLowPoint2(objV) = IIf(CInt(objLowPoint2(objV)) < CInt(objLowPoint1(objWNode)), objLowPoint2(objV), objLowPoint1(objWNode))
				End If
				objLowPoint2(objV) = IIf(CInt(objLowPoint2(objV)) < CInt(objLowPoint2(objWNode)), objLowPoint2(objV), objLowPoint2(objWNode))
			ElseIf CInt(objLowPoint1(objV)) <> CInt(objDfsNum(objWNode)) Then
				' Otherwise (objWNode is a back edge)
				objLowPoint2(objV) = IIf(CInt(objLowPoint2(objV)) < CInt(objDfsNum(objWNode)), objLowPoint2(objV), objDfsNum(objWNode))
			End If
		Next objEdge
		
		Exit Sub
		
ErrFailed: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "ReorderDfs")
		TheErrorManager().ReRaiseSavedErr()
	End Sub

	' Compares 2 edges by their cost in mobjEdgeCostMap and returns
	' -1, 1 or 0 if Edge1 < Edge2, Edge1 > Edge2 or Edge1 = Edge2.
	Private Function CompareEdgesByCost(ByVal varEdge1 As Object, ByVal varEdge2 As Object) As Integer
		
		On Error GoTo ErrFailed

		Return MSortHelper.StandardCompareVariants(mobjEdgeCostMap(CType(varEdge1, GmpEdge)), mobjEdgeCostMap(CType(varEdge2, GmpEdge)))
		
ErrFailed:
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "CompareEdgesByCost")
		TheErrorManager().ReRaiseSavedErr()
    End Function
	
	' Tests the segment of ObjG starting with objE0 recursively and
	' collects its attachments in objAtt.
	' Returns true iff the segment is strongly planar.
	Private Function StronglyPlanar(ByRef objE0 As GmpEdge, ByRef objG As GmpGraph, ByRef objAtt As GmpList, ByRef objAlpha As GmpEdgeMap, ByRef objDfsNum As GmpNodeMap, ByRef objParent As GmpNodeMap) As Boolean
		
		On Error GoTo ErrFailed

		' Edges in or out of a block.
		Dim objLInt As GmpList
		
		' A block.
		Dim objBlock As CBlock
		
		' Another block.
		Dim objHBlock As CBlock
		
		' Block stack.
		Dim objStack As GmpStack
		objStack = New GmpStack()

		Dim objV As GmpNode
		Dim objW As GmpNode
		Dim VNode As GmpNode
		Dim objEdge As GmpEdge
		Dim EdgeLoop As GmpEdge

		objV = objE0.Source	' The first node enumerated.
		objW = objE0.Target	' The node after the first node enumerated.

		EdgeLoop = objW.AdjEdges.First	' Next edge out of objW.
		VNode = objW

		' Follow the first edge of each node down the tree path
		' until it ends in a back edge.
		Do While CInt(objDfsNum(EdgeLoop.Target)) > CInt(objDfsNum(VNode))
			VNode = EdgeLoop.Target
			EdgeLoop = VNode.AdjEdges.First
		Loop 
		objW = EdgeLoop.Target	' Target of the back edge.

		' Now move back up the path until reaching objV.
		Dim lngCheck As Integer

		Do While Not (VNode Is objV)
			lngCheck = 0
			For Each objEdge In VNode.AdjEdges
				lngCheck = lngCheck + 1
				' The first edge is the path itself and was handled by the walk down.
				If lngCheck <> 1 Then	' Skip the first edge, which continues the path.
					objLInt = New GmpList
					If CInt(objDfsNum(VNode)) < CInt(objDfsNum(objEdge.Target)) Then
						' Tree edge: test its segment recursively.
						If Not StronglyPlanar(objEdge, objG, objLInt, objAlpha, objDfsNum, objParent) Then
							' The stack is emptied on every False return.
							Do While objStack.Count > 0
								objStack.Pop()
							Loop
							StronglyPlanar = False
							Exit Function
						End If
					Else
						' Add DFS-number of back edge objEdge.Target.
						objLInt.InsertLast(objDfsNum(objEdge.Target))
					End If
					objBlock = New CBlock
					objBlock.Initialise(objEdge, objLInt)
					Do
						' A block that interlaces the top block on the left is flipped first. If
						' it still interlaces on the left after the flip, it cannot be placed on
						' either side.
						If objBlock.LeftInterlace(objStack) Then
							objHBlock = CType(objStack.Top(), CBlock)
							objHBlock.Flip()
						End If
						If objBlock.LeftInterlace(objStack) Then
							objBlock = Nothing
							Do While objStack.Count > 0
								objStack.Pop()
							Loop
							StronglyPlanar = False
							Exit Function
						End If
						' While the block interlaces on the right, it absorbs the top block, so
						' interlacing blocks collapse into one.
						If Not objBlock.RightInterlace(objStack) Then Exit Do
						objBlock.Combine(CType(objStack.Pop(), CBlock))
					Loop
					objStack.Push(objBlock)
				End If
			Next objEdge

			Do While objStack.Count > 0
				objHBlock = CType(objStack.Pop(), CBlock)
				' Blocks are popped until Clean returns False for one. That block is pushed back
				' and stays for the parent level.
				If Not objHBlock.Clean(CInt(objDfsNum(CType(objParent(VNode), GmpNode))), objAlpha) Then
					objStack.Push(objHBlock)
					Exit Do
				End If
			Loop 
			VNode = CType(objParent(VNode), GmpNode)	' Move to the parent of VNode.
		Loop

		objAtt.Clear()

		' Collect the attachments of the remaining blocks.
		Do While objStack.Count > 0
			objBlock = CType(objStack.Pop(), CBlock)
			If Not objBlock.EmptyLatt() And Not objBlock.EmptyRatt() Then
				' A block with attachments on both sides above objW cannot be placed on either
				' side of the segment's path, so the segment is not strongly planar.
				If objBlock.HeadOfLatt() > CInt(objDfsNum(objW)) And objBlock.HeadOfRatt() > CInt(objDfsNum(objW)) Then
					
					' Both objBlock.EmptyLatt and objBlock.EmptyRatt are false.
					' Both objBlock.HeadOfLatt and objBlock.HeadOfRatt are greater
					' than objW.DfsNum - Graph's not planar.
					objBlock = Nothing
					Do While objStack.Count > 0
						objStack.Pop()
					Loop
					StronglyPlanar = False
					Exit Function
				End If
			End If
			objBlock.AddToAtt(objAtt, CInt(objDfsNum(objW)), objAlpha)
			objBlock = Nothing
		Loop
		
		' objW is an attachment too unless it is objV.
		If Not (objW Is objV) Then
			objAtt.InsertLast(objDfsNum(objW))
		End If
		
		StronglyPlanar = True

		Exit Function
		
ErrFailed: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "StronglyPlanar")
		TheErrorManager().ReRaiseSavedErr()
	End Function
	
	'DfsNum(objNode) is the order of Graph's nodes from the DFS order.
	'Parent(objNode) is the parent of objNode in the DFS tree.
	'SortNum(objEdge) is the sort number of objEdge in the Embedding.
	'TreeEdgeInto(objNode) is the tree edge to objNode.
	' Constructs a planar embedding of objGin by sorting its edges
	' using SortNum of the edges of objH.
	Private Sub ConstructEmbedding(ByRef objGin As GmpGraph, ByRef objG As GmpGraph, ByRef objH As GmpGraph, ByRef objDfsNum As GmpNodeMap, ByRef objParent As GmpNodeMap, ByRef objOrder As GmpNodeMap, ByRef objOffset As GmpEdgeMap, ByRef objAlpha As GmpEdgeMap, ByRef objEdgeInH As GmpEdgeMap)
		
		On Error GoTo ErrFailed

		Dim objE0 As GmpEdge
		Dim lngEdgeCount As Integer
		Dim objT As GmpEdgeList
		Dim objA As GmpEdgeList
		Dim objSortNum As GmpEdgeMap
		Dim objTreeEdgeInto As GmpNodeMap
		objT = New GmpEdgeList
		objA = New GmpEdgeList
		objSortNum = New GmpEdgeMap
		objTreeEdgeInto = New GmpNodeMap
		lngEdgeCount = 0

		objSortNum.InitGraph(objH, 0)
		objTreeEdgeInto.InitGraph(objG, Nothing)

		objE0 = objG.Nodes.First.AdjEdges.First
		
		' Expand all edges of ObjG in order to construct a planar embedding
		Embedding(objE0, PlanarLeft, objG, objAlpha, objDfsNum, objT, objA, lngEdgeCount, objSortNum, objTreeEdgeInto, objParent)

		' Edges still in objT and objA after the recursion are numbered after all those numbered
		' inside Embedding.
		objT.JoinAfter(objA)

		Dim objEdge As GmpEdge

		For Each objEdge In objT
			objSortNum(objEdge) = lngEdgeCount
			lngEdgeCount = lngEdgeCount + 1
		Next objEdge

		Dim edgecost As GmpEdgeMap
		edgecost = New GmpEdgeMap

		Dim HalfEdges As Double
		' Number of edges in H.
		HalfEdges = objH.EdgeCount
		' 2 * (1 + number of edges in objGin).
		Dim offset_multiplier As Double
		' Offsets lie between -k and k, where k is at most the edge count of objGin, and this
		' multiplier is larger than 2k, so an offset never moves an edge past a neighbouring sort
		' number. Example: 4 edges give a multiplier of 10; sort number 3 with offset +2 costs 32,
		' still below sort number 4 with offset -2 at 38.
		offset_multiplier = 2 * (1 + objGin.EdgeCount)
		edgecost.InitGraph(objGin, 0)

		For Each objEdge In objGin.Edges
			If objEdge.IsSelfLoop Then
				' Self-loops are sorted after all other edges.
				edgecost(objEdge) = offset_multiplier * (HalfEdges + CInt(objOrder(objEdge.Source))) + CDbl(objOffset(objEdge))
			Else
				edgecost(objEdge) = offset_multiplier * CDbl(objSortNum(CType(objEdgeInH(objEdge), GmpEdge))) + CDbl(objOffset(objEdge))
			End If
		Next objEdge

		mobjEdgeCostMap = edgecost

		objGin.SortEdges(AddressOf CompareEdgesByCost)

		mobjEdgeCostMap = Nothing

		Exit Sub
		
ErrFailed: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "ConstructEmbedding")
		TheErrorManager().ReRaiseSavedErr()
	End Sub
	
	'DfsNum(objNode) is the order of Graph's nodes from the DFS order.
	'Parent(objNode) is the parent of objNode in the DFS tree.
	'SortNum(objEdge) is the sort number of objEdge in the Embedding.
	'TreeEdgeInto(objNode) is the tree edge to objNode.
	' Expand all edges of G in order to construct a planar embedding
	Private Sub Embedding(ByRef objE0 As GmpEdge, ByRef lngT As Integer, ByRef objG As GmpGraph, ByRef objAlpha As GmpEdgeMap, ByRef objDfsNum As GmpNodeMap, ByRef objT As GmpEdgeList, ByRef objA As GmpEdgeList, ByRef lngCurNum As Integer, ByRef objSortNum As GmpEdgeMap, ByRef objTreeEdgeInto As GmpNodeMap, ByRef objParent As GmpNodeMap)
		
		On Error GoTo ErrFailed

		Dim i As Integer
		Dim S As Integer
		Dim L As GmpEdgeList
		Dim R As GmpEdgeList
		Dim RL As GmpEdgeList
		Dim RR As GmpEdgeList
		Dim RGE As GmpEdge
		Dim TreeEdge As GmpEdge
		Dim EdgeLoop As GmpEdge
		Dim VNode As GmpNode
		Dim WNode As GmpNode
		Dim ZNode As GmpNode
		Dim Nodek As GmpNode

		RL = New GmpEdgeList
		RR = New GmpEdgeList
		L = New GmpEdgeList
		R = New GmpEdgeList

		VNode = objE0.Source
		WNode = objE0.Target
		objTreeEdgeInto(WNode) = objE0	' Tree edge into WNode
		EdgeLoop = WNode.AdjEdges.First

		Do While CInt(objDfsNum(EdgeLoop.Target)) > CInt(objDfsNum(WNode))
			WNode = EdgeLoop.Target
			objTreeEdgeInto(WNode) = EdgeLoop
			EdgeLoop = WNode.AdjEdges.First
		Loop
		ZNode = EdgeLoop.Target

		TreeEdge = EdgeLoop
		Nodek = WNode
		objT.Clear()
		objT.InsertLast(CType(objG.EdgeProp(EdgeLoop), GmpEdge))

		Do Until Nodek Is VNode
			i = 0
			For Each EdgeLoop In Nodek.AdjEdges
				i = i + 1
				If i <> 1 Then
					If CInt(objDfsNum(Nodek)) < CInt(objDfsNum(EdgeLoop.Target)) Then
						' S is 1 when the tree edge carries the same Alpha label as this segment,
						' else 2. It tells the recursive call which side the subsegment lies on.
						S = IIf(lngT = CInt(objAlpha(EdgeLoop)), PlanarLeft, PlanarRight)
						Embedding(EdgeLoop, S, objG, objAlpha, objDfsNum, L, R, lngCurNum, objSortNum, objTreeEdgeInto, objParent)
					Else
						RGE = objG.EdgeProp(EdgeLoop)
						L.InsertLast(RGE)
						R.InsertLast(RGE.Reversal)
					End If
					If lngT = CInt(objAlpha(EdgeLoop)) Then
						L.JoinAfter(objT)
						objT.JoinAfter(L)
						RL.JoinAfter(R)
					Else
						objT.JoinAfter(L)
						R.JoinAfter(RR)
						RR.JoinAfter(R)
					End If
				End If
			Next EdgeLoop
			' Each node's edge list ends with the reversal of the tree edge into it, and is
			' numbered in that order.
			RGE = objG.EdgeProp(CType(objTreeEdgeInto(Nodek), GmpEdge))
			objT.InsertLast(RGE.Reversal)
			For Each EdgeLoop In objT
				' lngCurNum is ByRef, so sort numbers are consecutive across all recursive calls.
				objSortNum(EdgeLoop) = lngCurNum
				lngCurNum = lngCurNum + 1
			Next EdgeLoop
			objT.Clear()
			Do While (RL.Count > 0)
				' Edges left in RL that leave the parent of Nodek go before the tree edge into
				' Nodek, and matching RR edges go after it, so they are ordered around the parent.
				If RL.Last.Source Is objG(CType(objParent(Nodek), GmpNode)) Then
					objT.InsertFirst(RL.PopLast())
				Else
					Exit Do
				End If
			Loop
			objT.InsertLast(CType(objG.EdgeProp(CType(objTreeEdgeInto(Nodek), GmpEdge)), GmpEdge))
			Do While (RR.Count > 0)
				If RR.First.Source Is objG(CType(objParent(Nodek), GmpNode)) Then
					objT.InsertLast(RR.PopFirst())
				Else
					Exit Do
				End If
			Loop
			Nodek = CType(objParent(Nodek), GmpNode)
		Loop
		objA.Clear()
		objA.JoinAfter(RR)
		RGE = objG.EdgeProp(TreeEdge)
		objA.InsertLast(RGE.Reversal)
		objA.JoinAfter(RL)

		Exit Sub
		
ErrFailed: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Embedding")
		TheErrorManager().ReRaiseSavedErr()
	End Sub

	' Checks if a graph is planar on the HT-algorithm.
	' Returns True if G is planar and False if G is nonplanar.
	' The HT-algorithm checks whether a DFS-reordered graph's biconnected
	' components all have the StronglyPlanar property.
	Public Function PlanarHT2(ByRef Gin As GmpGraph, Optional ByRef Embed As Boolean = False, Optional ByRef Path As GmpEdgeList = Nothing) As Boolean
		
		On Error GoTo ErrFailed

		' Special cases
		If Gin.Nodes.Count <= 3 Or Gin.Edges.Count = 0 Then
			PlanarHT2 = True
			Exit Function
		End If
		
		' Validate the path spec if given
		If Not IsValidPathSpec(Path) Then
			TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_INVALID_PATH_SPECIFICATION, strCOMPONENT_NAME)
		End If
		
		Dim G As GmpGraph
		
		Dim EdgeInG As New GmpEdgeMap
		
		' During creation of G, we order the nodes of G and this puts
		' the nodes of G in correspondence with the nodes of Gin.
		Dim nodeInG As New GmpNodeMap
		
		' We need to construct a map that gives for each edge in Gin
		' the corresponding edge in G in correspondence with the
		' order of G (This is only important when Gin is a multigraph)
		Dim edgeInGOrder As New GmpEdgeMap
		Dim EdgeInH As New GmpEdgeMap
		Dim DfsNumG As New GmpNodeMap
		Dim ParentG As New GmpNodeMap
		Dim AlphaG As New GmpEdgeMap
		
		' Unlike PlanarHT, this calls neither MMaps.MakeMap nor MakeBiConnected, so Gin must
		' already be a map.
		G = CreateGraphG2(Gin, Path, EdgeInG, nodeInG, edgeInGOrder)
		
		' Every planar simple graph has no more than 3n-6 edges.
		' G holds each edge in both directions, so if G has more
		' than 2(3n-6) edges, it is nonplanar.
		If G.Edges.Count > 6 * G.Nodes.Count - 12 Then
			PlanarHT2 = False
			G.Clear()
			Exit Function
		End If
		
		' Create graph H, a copy of G used to construct the embedding.
		Dim H As GmpGraph
		If Embed = True Then
			H = CreateGraphH(Gin, G, EdgeInG, EdgeInH)
		End If
		
		Dim blnResult As Boolean
		blnResult = TestPlanarity(G, DfsNumG, ParentG, AlphaG)
		
		If blnResult = True And Embed = True Then
			ConstructEmbedding(Gin, G, H, DfsNumG, ParentG, nodeInG, edgeInGOrder, AlphaG, EdgeInH)
		End If
		
		' Clean up
		G.Clear()
		If Not (H Is Nothing) Then H.Clear()
		Return blnResult
		
ErrFailed:
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "PlanarHT2")
		TheErrorManager().ReRaiseSavedErr()
	End Function
	
	' Creates a copy of a map graph with pointers between original edge
	' and its copy. Returns the copied graph.
	'objGraph: graph to be copied.
	'objPath: optional path whose edges and nodes are ordered first.
	'objEdgeInG: edge of G for each edge of objGraph.
	'objOrder: position of each node of objGraph.
	'objOffset: offset of each edge copied.
	Private Function CreateGraphG2(ByRef objGraph As GmpGraph, ByRef objPath As GmpEdgeList, ByRef objEdgeInG As GmpEdgeMap, ByRef objOrder As GmpNodeMap, ByRef objOffset As GmpEdgeMap) As GmpGraph
		
		On Error GoTo ErrFailed
		
		' Position of the next node
		Dim lngOrder As Integer
		
		Dim G As GmpGraph
		Dim FirstEdge As GmpEdge
		G = New GmpGraph()

		lngOrder = 0
		objOrder.Clear()

		' NodeInG(objNode) is the node of G corresponding to objNode of objGraph
		Dim objNodeInG As GmpNodeMap
		objNodeInG = New GmpNodeMap

		For Each objNode As GmpNode In objGraph.Nodes
			objNodeInG(objNode) = G.CreateNode(objNode)
			objOrder(objNode) = lngOrder
			lngOrder = lngOrder + 1
		Next objNode

		objOffset.Clear()
		Dim SecondEdge As GmpEdge
		Dim fromNode As GmpNode
		Dim toNode As GmpNode

		For Each FirstEdge In objGraph.Edges
			SecondEdge = FirstEdge.Reversal
			' The Index comparison picks one edge of each reversal pair, so each pair is copied
			' once. Every edge of objGraph must have a Reversal, since it is read here without a
			' check.
			If FirstEdge.Index < SecondEdge.Index Then
				' Create copies in G
				fromNode = FirstEdge.Source
				toNode = FirstEdge.Target
				objEdgeInG(FirstEdge) = G.CreateEdge(objNodeInG(fromNode), objNodeInG(toNode), FirstEdge)
				objEdgeInG(SecondEdge) = G.CreateEdge(objNodeInG(toNode), objNodeInG(fromNode), SecondEdge)
				G.SetReversal(objEdgeInG(FirstEdge), objEdgeInG(SecondEdge))
				' Here parallel edges each get their own copy in G, so every offset is 1 or -1.
				objOffset(FirstEdge) = 1
				objOffset(SecondEdge) = -1
			End If
		Next FirstEdge

		If Not (objPath Is Nothing) Then
			SetPathDfsOrder(G, objPath, objNodeInG, objEdgeInG)
		End If

		Return G
		
ErrFailed: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "CreateGraphG2")
		TheErrorManager().ReRaiseSavedErr()
	End Function

End Module

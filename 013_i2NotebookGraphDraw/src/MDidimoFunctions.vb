Option Compare Binary
Option Explicit On

Imports i2.Notebook.GraphPack
Imports Interop.GRAPHPACKUTILLib

''' <summary>
''' Every routine records any error under its own name and raises it again, so failures reach
''' the caller tagged with the failing routine.
''' </summary>
Friend Module MDidimoFunctions
	
	Private Const strCOMPONENT_NAME As String = "MDidimoFunctions"

	' Perform the optimal labeling as described in The Book
	' Graph drawing Page 147 Fig 4.19
	' returns the label in the graph pack edge heap
	Public Function DoOptimalUpwardLabel(ByRef objGraph As GmpGraph, _
		ByRef objOuterEdge As GmpEdge, _
		Optional ByRef objLabelSpecs As GmpEdgeMap = Nothing) As GmpEdgeMap
		
		' Builds one network node per vertex and per face and two arcs per directed edge,
		' solves the min-cost flow, and reads each edge's angle label back from the flow.
		' objLabelSpecs may be Nothing; any edge it contains gets its label fixed.
		On Error GoTo HandleError
		
		
		' objLabelSpecs are edges for which the angle is specified
		
		'mapping of graph nodes to flow network nodes
		Dim lNodeOffset() As Integer
		'mapping of graph edges to flow network edges
		Dim lEdgeOffset() As Integer
		Dim objVisitedEdges() As Boolean
		Dim lArcFrom, lFlowNetEdge As Integer
		Dim bIsOuterFace As Boolean
		Dim objNode As GmpNode
		Dim objEdge, objCurrentEdge As GmpEdge
		Dim objUpwardLabels As GmpEdgeMap
		Dim objNet As MinCostFlowEngine
		Dim lNodeIndex, i As Integer
		Dim lMaxArcs, lMaxNodes, lEdgeIndex As Integer
		Dim lUpper, lCost, lFacesize As Integer
		Dim eAngleLabel As GdpAngleLabel
		
		objUpwardLabels = New GmpEdgeMap
		' Every edge starts as Small, so an edge whose flow sum matches no case below keeps
		' that label.
		objUpwardLabels.InitGraph(objGraph, GdpAngleLabel.Small)
		' These arrays are sized by the highest index rather than the count, because their
		' entries are addressed by .Index.
		ReDim lNodeOffset(objGraph.NodeIndex)
		ReDim lEdgeOffset(objGraph.EdgeIndex)
		
		' reset visted edge flag
		ReDim objVisitedEdges(objGraph.EdgeIndex)
		For i = 1 To objGraph.EdgeIndex
			objVisitedEdges(i) = False
		Next i
		
		' first compute the sizes of the arrays holding the network
		lMaxNodes = CInt(2 + objGraph.EdgeCount / 2)
		
		' The network needs one node per vertex and one per face. For a connected plane graph
		' Euler's formula makes that EdgeCount / 2 + 2, for example 8 nodes for 12 directed
		' edges. Two arcs are added for every directed edge, hence 2 * EdgeCount arcs.
		lMaxArcs = 2 * objGraph.EdgeCount
		objNet = New MinCostFlowEngine
		objNet.Initialise(lMaxNodes, lMaxArcs)
		
		'create a network out of the non-tree edges in G'
		lNodeIndex = 0
		For Each objNode In objGraph.Nodes
			lNodeIndex = lNodeIndex + 1
			' Vertex nodes take indices 1 to the node count and face nodes follow them.
			' lNodeOffset maps a graph index to its network node.
			lNodeOffset(objNode.Index) = lNodeIndex
			objNet.SetNode(lNodeIndex, 2)
		Next objNode
		
		' init edge index
		lEdgeIndex = 0
		' now add the arcs for each face (only if clockwise)
		For Each objEdge In objGraph.Edges
			' The flag stops a face from being added again when the loop reaches another of
			' its edges.
			If objVisitedEdges(objEdge.Index) = False Then
				
				' other wise perform classification for the face
				bIsOuterFace = False
				lFacesize = 0
				objCurrentEdge = objEdge
				Do
					lFacesize = lFacesize + 1
					objVisitedEdges(objCurrentEdge.Index) = True
					' The face counts as outer when objOuterEdge lies on its cycle, which
					' decides the demand set below.
					If objCurrentEdge Is objOuterEdge Then bIsOuterFace = True
					objCurrentEdge = objCurrentEdge.FaceCycleSucc
				Loop While objCurrentEdge Is objEdge = False
				
				' add a node for the face
				lNodeIndex = lNodeIndex + 1
				' compute sink-excess of face
				If bIsOuterFace = True Then
					' Each vertex node supplies 2 units. Each face absorbs its size minus 2,
					' or its size plus 2 for the outer face. EdgeCount counts both directions
					' of every edge, so for a connected plane graph Euler's formula makes
					' supply equal demand: 2n = EdgeCount - 2f + 4. Example: a triangle has 6
					' directed edges and 2 faces, so its 3 vertices supply 6, the inner face
					' takes 1 and the outer face takes 5.
					objNet.SetNode(lNodeIndex, -(lFacesize + 2))
				Else
					objNet.SetNode(lNodeIndex, -(lFacesize - 2))
				End If
				
				' now add the arcs corr. to the various edges of the face
				objCurrentEdge = objEdge
				Do
					' get the index of the source node of that edge
					lArcFrom = lNodeOffset(objCurrentEdge.Source.Index)
					' remember the index of the first flow edge of the 
					' corr. edge of G
					lEdgeOffset(objCurrentEdge.Index) = lEdgeIndex + 1
					' check whether we should add type 2 or only type 1 arcs,
					' i.e. arcs that; if saturated; imply an upward label.
					' type 1 refers to edges incident to a source/sink vertex 
					' type 2 refers to the left edge not incident to the face edge in 
					'        the face the switch is in.
					
					If HasLabelSpec(objCurrentEdge, objLabelSpecs) = True Then
						' set specific spec
						eAngleLabel = CType(objLabelSpecs.Item(objCurrentEdge), GdpAngleLabel)
						' A fixed label pins both arcs. Small gives both bounds 0, Flat raises
						' only the first arc to 1, and Large raises both, so the flow read
						' back below reproduces the spec. The two arcs of a pair differ only
						' in their last argument.
						Select Case eAngleLabel
							Case GdpAngleLabel.Small
								objNet.SetArc(lEdgeIndex + 1, lArcFrom, lNodeIndex, 0, 0, 0)
								objNet.SetArc(lEdgeIndex + 2, lArcFrom, lNodeIndex, 0, 0, 1)
							Case GdpAngleLabel.Flat
								objNet.SetArc(lEdgeIndex + 1, lArcFrom, lNodeIndex, 1, 1, 0)
								objNet.SetArc(lEdgeIndex + 2, lArcFrom, lNodeIndex, 0, 0, 1)
							Case GdpAngleLabel.Large
								' Set type 1 and type 2 arcs high
								objNet.SetArc(lEdgeIndex + 1, lArcFrom, lNodeIndex, 1, 1, 0)
								objNet.SetArc(lEdgeIndex + 2, lArcFrom, lNodeIndex, 1, 1, 1)
						End Select
					Else
						' add both type 1 and type 2 arcs
						objNet.SetArc(lEdgeIndex + 1, lArcFrom, lNodeIndex, 0, 1, 0)
						' Without a spec both arcs range from 0 to 1, which leaves the solver
						' to choose the label for the pair of this edge's source vertex and
						' this face.
						objNet.SetArc(lEdgeIndex + 2, lArcFrom, lNodeIndex, 0, 1, 1)
					End If
					' remember that for each edge in G we now insert 2 arcs
					lEdgeIndex = lEdgeIndex + 2
					objCurrentEdge = objCurrentEdge.FaceCycleSucc
				Loop While objCurrentEdge Is objEdge = False
			End If
		Next objEdge
		
		' now solve min cost flow problem
		lCost = objNet.Run
		
		' Extract the optimal upward labelling from it
		For Each objEdge In objGraph.Edges
			' get index of corr. flow edge
			lFlowNetEdge = lEdgeOffset(objEdge.Index)
			' count the number of saturated arcs: 
			' a small angle if no arc is saturated
			' a flat angle if one arc is saturated
			' a large angle if two arcs are saturated
			lUpper = objNet.ArcFlow(lFlowNetEdge) + objNet.ArcFlow(lFlowNetEdge + 1)
			' lEdgeOffset holds the first arc of the pair and the second arc follows it,
			' because the arcs were numbered lEdgeIndex + 1 and lEdgeIndex + 2. Every edge
			' lies on some face cycle, so every edge received an offset.
			Select Case lUpper
				Case 0
					objUpwardLabels.Item(objEdge) = GdpAngleLabel.Small
				Case 1
					objUpwardLabels.Item(objEdge) = GdpAngleLabel.Flat
				Case 2
					objUpwardLabels.Item(objEdge) = GdpAngleLabel.Large
			End Select
		Next objEdge
		
		DoOptimalUpwardLabel = objUpwardLabels
		Exit Function
HandleError: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoOptimalUpwardLabel", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Function

	Private Function HasLabelSpec(ByRef objEdge As GmpEdge, _
		ByRef objLabelSpecs As GmpEdgeMap) As Boolean
		
		On Error GoTo HandleError

		' A missing map means that no edge has a fixed label.
		HasLabelSpec = False
		If objLabelSpecs Is Nothing = False Then
			If objLabelSpecs.Contains(objEdge) = True Then
				HasLabelSpec = True
			End If
		End If

		Exit Function
HandleError: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "HasLabelSpec", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	Public Sub DoOptimalUpwardEmbed(ByRef objGraph As GmpGraph, _
		ByRef objOuterEdge As GmpEdge, _
		ByRef objAngleLabels As GmpEdgeMap, _
		ByRef objAboveTable As GmpNodeMap, _
		ByRef objBelowTable As GmpNodeMap)
	
		' Fills objAboveTable and objBelowTable with the ordered edges placed above and below
		' each node. It grows them outward from the source of a Large-labelled outer edge.
		' Both maps are replaced, not merged.
		On Error GoTo HandleError
		
		Dim objOuterArc As GmpEdge = Nothing
		Dim objEdgeListAbove, objEdgeListBelow, objBelowList As GmpEdgeList
		Dim objReversal, objEdge1, objEdge2 As GmpEdge
		Dim objTreeEdge As GmpEdge = Nothing
		Dim objNode, objVisitedNode, objNode2 As GmpNode
		Dim bVisited() As Boolean
		Dim objLabel As GdpAngleLabel
		Dim objQueue As GmpNodeQueue
		Dim objTreeEdges() As GmpEdge
		Dim objGraphNode As GmpNode
		
		objAboveTable = New GmpNodeMap
		objBelowTable = New GmpNodeMap
		
		For Each objGraphNode In objGraph.Nodes
			objAboveTable.Item(objGraphNode) = New GmpEdgeList
			objBelowTable.Item(objGraphNode) = New GmpEdgeList
		Next
		
		' 1. now root the outerface and traverse
		
		' we could check for any but the outer edge anyway
		'traverse the face to find the outer edge
		objEdge2 = objOuterEdge
		' The outer face must hold a Large-labelled edge; otherwise objOuterArc stays Nothing
		' and reading its Source fails.
		Do
			If objAngleLabels.Item(objEdge2) = GdpAngleLabel.Large Then
				objOuterArc = objEdge2
				Exit Do
			End If
			objEdge2 = objEdge2.FaceCycleSucc
		Loop Until objEdge2 Is objOuterEdge
		
		ReDim bVisited(objGraph.NodeIndex)
		
		For Each objNode In objGraph.Nodes
			bVisited(objNode.Index) = False
		Next
		
		objNode = objOuterArc.Source
		bVisited(objNode.Index) = True
		objEdgeListAbove = CType(objAboveTable.Item(objNode), GmpEdgeList)
		
		objQueue = New GmpNodeQueue
		' create a table of end nodes; associated with graph nodes
		ReDim objTreeEdges(objGraph.NodeIndex)
		
		' The root places every one of its edges in its above list, walking CyclicPred from
		' the outer arc. Each neighbour is marked and queued here and remembers the edge that
		' reached it.
		objEdge2 = objOuterArc
		
		'for each vertex adjacent to v clockwise do
		Do
			' insert at the end (cause we want to start after the first edge;
			' however when starting the first insert we might rather add 
			' that object ahead of the outer arc ...
			objEdgeListAbove.InsertLast(objEdge2)
			objQueue.Push(objEdge2.Target)
			objTreeEdges(objEdge2.Target.Index) = objEdge2
			bVisited(objEdge2.Target.Index) = True
			objEdge2 = objNode.AdjEdges.CyclicPred(objEdge2)
		Loop Until objEdge2 Is objOuterArc
		
		'Do while u exists and stack s is not empty
		Do While objQueue.Count > 0
			
			objNode2 = objQueue.Pop()
			objEdgeListAbove = CType(objAboveTable.Item(objNode2), GmpEdgeList)
			objEdgeListBelow = CType(objBelowTable.Item(objNode2), GmpEdgeList)
			objTreeEdge = objTreeEdges(objNode2.Index)
			' The reversal of the tree edge leads back to the node that reached this one. If
			' that node holds the tree edge in its above list, it lies below, so the reversal
			' opens this node's below list; otherwise it opens the above list.
			objReversal = objTreeEdge.Reversal
			objVisitedNode = objReversal.Target
			objBelowList = CType(objAboveTable.Item(objVisitedNode), GmpEdgeList)
			If objBelowList.Contains(objTreeEdge) Then
				EmbedFirst(objEdgeListBelow, objReversal)
			Else
				EmbedFirst(objEdgeListAbove, objReversal)
			End If
			
			objEdge1 = objReversal
			objEdge2 = objNode2.AdjEdges.CyclicPred(objReversal)
			
			' The remaining edges are placed one by one around the node, each relative to the
			' previous edge objEdge1 and according to its own label. Large keeps the side of
			' objEdge1 but goes to the far end, Small goes right next to objEdge1 on the same
			' side, and Flat switches to the other list.
			Do
				objLabel = CType(objAngleLabels.Item(objEdge2), GdpAngleLabel)
				' if a flat-angle embed right before or after in list belongs to
				Select Case objLabel
					Case GdpAngleLabel.Large
						If objEdgeListBelow.Contains(objEdge1) Then
							EmbedLast(objEdgeListBelow, objEdge2)
						Else
							EmbedFirst(objEdgeListAbove, objEdge2)
						End If
					Case GdpAngleLabel.Small
						If objEdgeListBelow.Contains(objEdge1) Then
							EmbedBefore(objEdgeListBelow, objEdge2, objEdge1)
						Else
							EmbedAfter(objEdgeListAbove, objEdge2, objEdge1)
						End If
					Case GdpAngleLabel.Flat
						If objEdgeListBelow.Contains(objEdge1) Then
							' embed e' in list above of edges
							EmbedFirst(objEdgeListAbove, objEdge2)
						Else
							' embed e' in list below of edges
							EmbedLast(objEdgeListBelow, objEdge2)
						End If
				End Select
				
				objNode = objEdge2.Target
				' Nodes are marked when queued, so each node is queued once and keeps the
				' first edge that reached it as its tree edge.
				If bVisited(objNode.Index) = False Then
					objQueue.Push(objNode)
					bVisited(objNode.Index) = True
					objTreeEdges(objNode.Index) = objEdge2
				End If
				
				objEdge1 = objEdge2
				objEdge2 = objNode2.AdjEdges.CyclicPred(objEdge2)
				
			Loop Until objEdge2 Is objReversal
		Loop
		
		Exit Sub
HandleError: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoOptimalUpwardEmbed", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Private Sub EmbedFirst(ByRef objEdgeList As GmpEdgeList, _
		ByRef objEdge As GmpEdge)

		On Error GoTo HandleError

		' Inserting the edge that is already first does nothing.
		If objEdge Is objEdgeList.First = False Then
			objEdgeList.InsertFirst(objEdge)
		End If

		Exit Sub
HandleError: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EmbedFirst", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub

	Private Sub EmbedLast(ByRef objEdgeList As GmpEdgeList, _
		ByRef objEdge As GmpEdge)
		
		On Error GoTo HandleError

		' Inserting the edge that is already last does nothing.
		If objEdge Is objEdgeList.Last = False Then
			objEdgeList.InsertLast(objEdge)
		End If
		
		Exit Sub
HandleError: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EmbedLast", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Private Sub EmbedBefore(ByRef objEdgeList As GmpEdgeList, _
		ByRef objEdge As GmpEdge, _
		ByRef objBefore As GmpEdge)
		
		On Error GoTo HandleError

		objEdgeList.InsertBefore(objEdge, objBefore)
		
		Exit Sub
HandleError: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EmbedBefore", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Private Sub EmbedAfter(ByRef objEdgeList As GmpEdgeList, _
		ByRef objEdge As GmpEdge, _
		ByRef objAfter As GmpEdge)
		
		On Error GoTo HandleError

		objEdgeList.InsertAfter(objEdge, objAfter)
		
		Exit Sub
HandleError: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EmbedAfter", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	' Perform the algorithm as described in the book
	' graph drawing Page 168 fig 4.22 but with labels being input and
	' also outputed as edges in the graphpack angle heap
	Public Function Do_Upward_ST_Digraph(ByRef objGraph As GmpGraph, _
		ByRef objAngleLabels As GmpEdgeMap, _
		ByRef objAboveTable As GmpNodeMap, _
		ByRef objBelowTable As GmpNodeMap) As GmpEdgeList
		
		On Error GoTo HandleError
		
		Dim objSatEdges, objEdgeList As GmpEdgeList
		
		' Faces are saturated first, so FindOuterEdge and the switch tests in
		' Make_Upward_ST_Digraph see the updated tables.
		objSatEdges = Saturate_Faces(objGraph, objAngleLabels, objAboveTable, objBelowTable)
		
		' build the digraph
		objEdgeList = Make_Upward_ST_Digraph(objGraph, objAngleLabels, objAboveTable, objBelowTable)
		
		' combine both
		objEdgeList.JoinAfter(objSatEdges)
		
		Do_Upward_ST_Digraph = objEdgeList
		
		Exit Function
HandleError: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Do_Upward_ST_Digraph", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	' Saturate_Faces saturates all faces
	
	' returns a list of saturating edges
	Private Function Saturate_Faces(ByRef objGraph As GmpGraph, _
		ByRef objAngleLabels As GmpEdgeMap, _
		ByRef objAboveTable As GmpNodeMap, _
		ByRef objBelowTable As GmpNodeMap) As GmpEdgeList
		
		On Error GoTo HandleError
		
		Dim objFaceEdgeList, objSatEdges As GmpEdgeList
		Dim objVisitedEdges As GmpEdgeMap
		Dim objEdge, objEdge2, objFaceEdge As GmpEdge
		
		' One edge per face is collected before anything is saturated, so the edges created by
		' Saturate_Face are not enumerated as faces here.
		objFaceEdgeList = New GmpEdgeList
		
		objVisitedEdges = New GmpEdgeMap
		objVisitedEdges.InitGraph(objGraph, False)
		
		' get all face edges from the graph and store in list
		For Each objEdge In objGraph.Edges
			If Not objVisitedEdges.Item(objEdge) Then
				objEdge2 = objEdge
				Do
					' mark edge as visited
					objVisitedEdges.Item(objEdge2) = True
					objEdge2 = objEdge2.FaceCycleSucc
				Loop Until objEdge2 Is objEdge
				' because we span the faces in clockwise order tree cotree
				' edges will turn up twice and tree edges are split here into 
				' their respective forward and backward visits.
				objFaceEdgeList.InsertLast(objEdge)
			End If
		Next
		
		objSatEdges = New GmpEdgeList
		' now saturate each face
		For Each objFaceEdge In objFaceEdgeList
			Saturate_Face(objFaceEdge, objGraph, objAngleLabels, objAboveTable, objBelowTable, objSatEdges)
		Next
		
		Saturate_Faces = objSatEdges
		
		Exit Function
HandleError: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Saturate_Faces", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	' Saturate_Face saturates one face
	' Fig 4.30 page 162
	Private Sub Saturate_Face(ByRef objFaceEdge As GmpEdge, _
		ByRef objGraph As GmpGraph, _
		ByRef objAngleLabels As GmpEdgeMap, _
		ByRef objAboveTable As GmpNodeMap, _
		ByRef objBelowTable As GmpNodeMap, _
		ByRef objSatEdges As GmpEdgeList)
		
		On Error GoTo HandleError
		' objLargeSwitches and objProbeSwitch articulate what Didimo calls first position
		' it is associated with the large switch at which we start
		' the attachment of the next new edge
		' It is supposed to always point to a large switch or be nothing
		
		Dim objSwitchEdges, objLargeSwitches As GmpEdgeList
		Dim objSwitchAngle, objSwitchType As GmpEdgeMap
		Dim objProbeSwitch As GmpEdge
		Dim objSwitchEdge1, objSwitchEdge2, objSwitchEdge3 As GmpEdge
		
		Init_Switch_Arrays(objFaceEdge, _
			objAngleLabels, _
			objAboveTable, _
			objBelowTable, _
			objSwitchEdges, _
			objSwitchAngle, _
			objSwitchType, _
			objLargeSwitches, _
			objProbeSwitch)
		
		' Each round takes a Large switch followed by two Small switches and joins the first
		' and third switch by a saturating pair. It then removes all three switches, keeping
		' the one new Small switch inserted in front of them, so the list shrinks by two: 7
		' switches become 5, then 3, then 1. The loop ends once fewer than three switches or
		' no Large switch remain.
		Do While Next_LSS_Triple(objSwitchEdges, _
			objSwitchAngle, _
			objLargeSwitches, _
			objProbeSwitch, _
			objSwitchEdge1, _
			objSwitchEdge2, _
			objSwitchEdge3)
			
			' The type of the first switch picks the case. Case 1 adds a Small source switch
			' and Case 2 adds a Small sink switch.
			If objSwitchType.Item(objSwitchEdge1) = SwitchType.Source_Switch Then
				' save edge e' as new attachmentpoint to be inserted before middle most
				' switch edge
				Saturate_Face_Case_1(objSwitchEdge1, objSwitchEdge3, objSwitchEdges, objSwitchAngle, objSwitchType, objAboveTable, objBelowTable, objSatEdges, objGraph)
				
			Else
				Saturate_Face_Case_2(objSwitchEdge1, objSwitchEdge3, objSwitchEdges, objSwitchAngle, objSwitchType, objAboveTable, objBelowTable, objSatEdges, objGraph)
				
			End If
			objSwitchEdges.Remove(objSwitchEdge1)
			objSwitchEdges.Remove(objSwitchEdge2)
			objSwitchEdges.Remove(objSwitchEdge3)
		Loop 
		Exit Sub
HandleError: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Saturate_Face", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Private Enum SwitchType
		Source_Switch
		Sink_Switch
	End Enum
	
	Private Sub Init_Switch_Arrays(ByRef objFaceEdge As GmpEdge, _
		ByRef objAngleLabels As GmpEdgeMap, _
		ByRef objAboveTable As GmpNodeMap, _
		ByRef objBelowTable As GmpNodeMap, _
		ByRef objSwitchEdges As GmpEdgeList, _
		ByRef objSwitchAngle As GmpEdgeMap, _
		ByRef objSwitchType As GmpEdgeMap, _
		ByRef objLargeSwitches As GmpEdgeList, _
		ByRef objProbeSwitch As GmpEdge)
		
		On Error GoTo HandleError
		Dim objEdge As GmpEdge
		
		objSwitchEdges = New GmpEdgeList
		
		' Only switch edges get entries in these two maps.
		objSwitchAngle = New GmpEdgeMap
		objSwitchType = New GmpEdgeMap
		' The face is walked backwards through FaceCyclePred, so the switch list runs against
		' the face cycle. The source test runs first, so an edge passing both tests is typed
		' as a source switch.
		objEdge = objFaceEdge
		Do
			If IsSourceSwitch(objEdge, objAboveTable) Then
				objSwitchEdges.InsertLast(objEdge)
				objSwitchAngle.Item(objEdge) = objAngleLabels.Item(objEdge)
				objSwitchType.Item(objEdge) = SwitchType.Source_Switch
			Else
				If IsSinkSwitch(objEdge, objBelowTable) Then
					objSwitchEdges.InsertLast(objEdge)
					objSwitchAngle.Item(objEdge) = objAngleLabels.Item(objEdge)
					objSwitchType.Item(objEdge) = SwitchType.Sink_Switch
				End If
			End If
			objEdge = objEdge.FaceCyclePred
		Loop Until objEdge Is objFaceEdge
		
		objLargeSwitches = New GmpEdgeList
		
		' get all Large switches
		For Each objEdge In objSwitchEdges
			If objSwitchAngle.Item(objEdge) = GdpAngleLabel.Large Then
				objLargeSwitches.InsertLast(objEdge)
			End If
		Next
		
		' objProbeSwitch starts at the first Large switch, or is Nothing when the face has
		' none.
		objProbeSwitch = objLargeSwitches.First
		Exit Sub
HandleError: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Init_Switch_Arrays", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	' find the next pair of adjacent switches evolving around the first switch
	' that matches the criteria for the next switch triple to be saturated
	
	Private Function Next_LSS_Triple(ByRef objSwitchEdges As GmpEdgeList, _
		ByRef objSwitchAngle As GmpEdgeMap, _
		ByRef objLargeSwitches As GmpEdgeList, _
		ByRef objProbeSwitch As GmpEdge, _
		ByRef objSwitchEdge1 As GmpEdge, _
		ByRef objSwitchEdge2 As GmpEdge, _
		ByRef objSwitchEdge3 As GmpEdge) As Boolean
		
		On Error GoTo HandleError
		
		' end when fewer than three switches are remaining
		If objSwitchEdges.Count < 3 Or objLargeSwitches.Count = 0 Then
			Next_LSS_Triple = False
			Exit Function
		End If
		
		If objProbeSwitch Is Nothing Then
			objSwitchEdge1 = objLargeSwitches.First
		Else
			objSwitchEdge1 = objProbeSwitch
		End If
		
		' objSwitchEdge1 steps through the Large switches only, while its two followers are
		' read from the full switch list. The scan stops after one lap back to objProbeSwitch.
		Do
			' start scanning from the first switch
			objSwitchEdge2 = objSwitchEdges.CyclicSucc(objSwitchEdge1)
			If objSwitchAngle.Item(objSwitchEdge2) = GdpAngleLabel.Small Then
				objSwitchEdge3 = objSwitchEdges.CyclicSucc(objSwitchEdge2)
				'     three adjacent switches determined
				'     check if first switch is large
				If objSwitchAngle.Item(objSwitchEdge3) = GdpAngleLabel.Small Then
					Next_LSS_Triple = True
					
					' get the switch edge after the one that is currently a candidate
					If objLargeSwitches.Count > 1 Then
						' The next Large switch is read while objSwitchEdge1 is still in
						' objLargeSwitches, and it becomes the start of the next call. When
						' only one Large switch is left, none follows it, so the probe is
						' cleared.
						objProbeSwitch = objLargeSwitches.CyclicSucc(objSwitchEdge1)
					Else
						' or no last object is found and set objProbe to nothing;
						objProbeSwitch = Nothing
					End If
					
					' remove the found switchEdge1 here and
					' store the node for later processing in probeSwitch
					objLargeSwitches.Remove(objSwitchEdge1)
					Exit Function
				End If
			End If
			'  set first switch of next triple the switch after the one
			'  currently selected as first switch.
			objSwitchEdge1 = objLargeSwitches.CyclicSucc(objSwitchEdge1)
			
		Loop Until objSwitchEdge1 Is objProbeSwitch
		Next_LSS_Triple = False
		
		Exit Function
HandleError: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Next_LSS_Triple", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	Private Sub Saturate_Face_Case_1(ByRef objSwitchEdge1 As GmpEdge, _
		ByRef objSwitchEdge3 As GmpEdge, _
		ByRef objSwitchEdges As GmpEdgeList, _
		ByRef objSwitchAngle As GmpEdgeMap, _
		ByRef objSwitchType As GmpEdgeMap, _
		ByRef objAboveTable As GmpNodeMap, _
		ByRef objBelowTable As GmpNodeMap, _
		ByRef objSatEdges As GmpEdgeList, _
		ByRef objGraph As GmpGraph)
		
		On Error GoTo HandleError
		
		' add a saturator edge from the source of the second switch to
		' the source of the third switch. There is already an edge added
		' between the two switches. So this adds saturators to the
		' right and left of the next node in the cycle.
		Dim objFirstSatEdge, objSecondSatEdge As GmpEdge
		Dim objInsertionList, objEdgeList As GmpEdgeList
		
		' The two new edges join the sources of the first and third switches and are made each
		' other's reversal.
		objFirstSatEdge = objGraph.CreateEdge2(objSwitchEdge3, objSwitchEdge1.Source, GmpGraphManager.GmpListPos.After, Nothing)
		objSecondSatEdge = objGraph.CreateEdge2(objSwitchEdge1, objSwitchEdge3.Source, GmpGraphManager.GmpListPos.After, Nothing)
		' make them reversals
		objGraph.SetReversal(objFirstSatEdge, objSecondSatEdge)
		
		objSatEdges.InsertLast(objFirstSatEdge)
		objSatEdges.InsertLast(objSecondSatEdge)
		' insert e' in adjacent src node list ahead of e2
		objInsertionList = CType(objAboveTable.Item(objSwitchEdge3.Source), GmpEdgeList)
		' The first saturator goes just before objSwitchEdge3 in the above list of that edge's
		' source. Its reversal opens the below list of objSwitchEdge1's source.
		objInsertionList.InsertBefore(objFirstSatEdge, objSwitchEdge3)
		' insert e' in next adj node list at the beginning, i.e. earliest
		objEdgeList = CType(objBelowTable.Item(objSwitchEdge1.Source), GmpEdgeList)
		objEdgeList.InsertFirst(objSecondSatEdge)
		
		' insert new attachment point (=e') before e1
		objSwitchEdges.InsertBefore(objFirstSatEdge, objSwitchEdge1)
		' for the new inserted edge e' two angles are newly added(new attachement points are always small)
		objSwitchAngle.Item(objFirstSatEdge) = GdpAngleLabel.Small
		objSwitchType.Item(objFirstSatEdge) = SwitchType.Source_Switch
		
		Exit Sub
HandleError: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Saturate_Face_Case_1", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Private Sub Saturate_Face_Case_2(ByRef objSwitchEdge1 As GmpEdge, _
		ByRef objSwitchEdge3 As GmpEdge, _
		ByRef objSwitchEdges As GmpEdgeList, _
		ByRef objSwitchAngle As GmpEdgeMap, _
		ByRef objSwitchType As GmpEdgeMap, _
		ByRef objAboveTable As GmpNodeMap, _
		ByRef objBelowTable As GmpNodeMap, _
		ByRef objSatEdges As GmpEdgeList, _
		ByRef objGraph As GmpGraph)
		
		On Error GoTo HandleError
		
		' add a saturator edge from the source of the second switch to
		' the source of the third switch. There is already an edge added
		' between the two switches. So this adds saturators to the
		' right and left of the next node in the cycle.
		Dim objFirstSatEdge, objSecondSatEdge As GmpEdge
		Dim objInsertionList, objEdgeList As GmpEdgeList
		
		objFirstSatEdge = objGraph.CreateEdge2(objSwitchEdge1, objSwitchEdge3.Source, GmpGraphManager.GmpListPos.After, Nothing)
		objSecondSatEdge = objGraph.CreateEdge2( _
			objSwitchEdge3, _
			objSwitchEdge1.Source, _
			GmpGraphManager.GmpListPos.After, _
			Nothing)
		' make them reversals
		objGraph.SetReversal(objFirstSatEdge, objSecondSatEdge)
		
		
		objSatEdges.InsertLast(objFirstSatEdge)
		objSatEdges.InsertLast(objSecondSatEdge)
		' insert e2' in adjacent src node list at first position
		objInsertionList = CType(objAboveTable.Item(objSwitchEdge1.Source), GmpEdgeList)
		objInsertionList.InsertFirst(objFirstSatEdge)
		' insert e' in next adj node list at second position
		objEdgeList = CType(objBelowTable.Item(objSwitchEdge3.Source), GmpEdgeList)
		objEdgeList.InsertAfter(objSecondSatEdge, objSwitchEdge3)
		
		' insert new attachment point (=e') before e1
		objSwitchEdges.InsertBefore(objSecondSatEdge, objSwitchEdge1)
		' for the new inserted edge e' two angles are newly added (new attachement points are always small)
		objSwitchAngle.Item(objSecondSatEdge) = GdpAngleLabel.Small
		objSwitchType.Item(objSecondSatEdge) = SwitchType.Sink_Switch
		
		Exit Sub
HandleError: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Saturate_Face_Case_2", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	' Make_Upward_ST_Digraph builds the digraph and inverts all edges
	' pointing to the source node s.
	Private Function Make_Upward_ST_Digraph(ByRef objGraph As GmpGraph, _
		ByRef objAngleLabels As GmpEdgeMap, _
		ByRef objAboveTable As GmpNodeMap, _
		ByRef objBelowTable As GmpNodeMap) As GmpEdgeList
		
		On Error GoTo HandleError
		
		Dim objEdge, objSource, objSink, objOuterEdge As GmpEdge
		Dim objNewSinkEdge, objNewSourceEdge As GmpEdge
		Dim objInsertAbove, objInsertBelow As GmpEdgeList
		
		Dim objNode, objSourceNode, objSinkNode As GmpNode
		Dim objFirstAbove, objLastAbove As GmpEdge
		Dim objAboveList, objBelowList, objEdges As GmpEdgeList
		Dim objSinkNodes, objSourceNodes As GmpEdgeList
		
		' This runs before the two new nodes exist, so their still-empty lists cannot be
		' picked as the outer edge.
		objOuterEdge = FindOuterEdge(objGraph, objAboveTable, objBelowTable)
		
		' create two components
		objSourceNode = objGraph.CreateNode(Nothing)
		objAboveTable.Item(objSourceNode) = New GmpEdgeList
		objBelowTable.Item(objSourceNode) = New GmpEdgeList
		
		objSinkNode = objGraph.CreateNode(Nothing)
		objAboveTable.Item(objSinkNode) = New GmpEdgeList
		objBelowTable.Item(objSinkNode) = New GmpEdgeList
		
		
		' add edges
		objSource = objGraph.CreateEdge(objSourceNode, objSinkNode, Nothing)
		objSink = objGraph.CreateEdge(objSinkNode, objSourceNode, Nothing)
		' make them reversals
		objGraph.SetReversal(objSource, objSink)
		
		objAboveList = CType(objAboveTable.Item(objSourceNode), GmpEdgeList)
		objAboveList.InsertFirst(objSource)
		objBelowList = CType(objBelowTable.Item(objSinkNode), GmpEdgeList)
		objBelowList.InsertFirst(objSink)
		
		objEdges = New GmpEdgeList
		objEdges.InsertFirst(objSource)
		objEdges.InsertLast(objSink)
		
		' define the boundaries to do the link only on the 'real' outer faces
		objFirstAbove = Nothing
		objLastAbove = Nothing
		objEdge = objOuterEdge
		' Walks the outer face until a Large sink switch follows a Large source switch.
		' objFirstAbove ends as the last Large source switch before that sink. The loop has no
		' other exit.
		Do
			If IsLargeSourceSwitch(objEdge, objAboveTable, objAngleLabels) Then
				objFirstAbove = objEdge
			Else
				If IsLargeSinkSwitch(objEdge, objBelowTable, objAngleLabels) Then
					If objFirstAbove Is Nothing = False Then
						objLastAbove = objEdge
						Exit Do
					End If
				End If
			End If
			objEdge = objEdge.FaceCycleSucc
		Loop Until False
		
		' then define sinks and sources between these
		' first look for all sink saturators
		objSinkNodes = New GmpEdgeList
		
		' The walk starts at objLastAbove, which is itself a Large sink switch. It collects
		' every Large sink switch forward along the face up to the next Large source switch.
		objEdge = objLastAbove
		Do
			If IsLargeSinkSwitch(objEdge, objBelowTable, objAngleLabels) Then
				objSinkNodes.InsertLast(objEdge)
			End If
			objEdge = objEdge.FaceCycleSucc
		Loop Until IsLargeSourceSwitch(objEdge, objAboveTable, objAngleLabels)
		
		' now do the same for the sources
		objSourceNodes = New GmpEdgeList
		' Likewise, Large source switches are collected backwards from objFirstAbove up to the
		' previous Large sink switch.
		objEdge = objFirstAbove
		Do
			If IsLargeSourceSwitch(objEdge, objAboveTable, objAngleLabels) Then
				objSourceNodes.InsertLast(objEdge)
			End If
			objEdge = objEdge.FaceCyclePred
		Loop Until IsLargeSinkSwitch(objEdge, objBelowTable, objAngleLabels)
		
		' "sink-bend edge pair"
		For Each objEdge In objSinkNodes
			' link each sink switch to the sink node
			objNode = objEdge.Source
			' The source of each collected sink switch gets an edge to the super sink, placed
			' first in its above list. The reversal is appended to the super sink's below
			' list.
			objNewSinkEdge = objGraph.CreateEdge2(objEdge, objSinkNode, GmpGraphManager.GmpListPos.After, Nothing)
			objNewSourceEdge = objGraph.CreateEdge2(objSink, objNode, GmpGraphManager.GmpListPos.Before, Nothing)
			' make them reversals
			objGraph.SetReversal(objNewSinkEdge, objNewSourceEdge)
			
			' add in table & boundary flags
			' add each sourceEdge to the above table of the current node
			objBelowList.InsertLast(objNewSourceEdge)
			objInsertAbove = CType(objAboveTable.Item(objNode), GmpEdgeList)
			objInsertAbove.InsertFirst(objNewSinkEdge)
			
			objEdges.InsertLast(objNewSinkEdge)
			objEdges.InsertLast(objNewSourceEdge)
		Next
		
		For Each objEdge In objSourceNodes
			' link each source switch to the source node
			objNode = objEdge.Source
			' This mirrors the sink loop. The edge to the super source opens the node's below
			' list, and its reversal is appended to the super source's above list.
			objNewSourceEdge = objGraph.CreateEdge2(objEdge, objSourceNode, GmpGraphManager.GmpListPos.After, Nothing)
			objNewSinkEdge = objGraph.CreateEdge2(objSource, objNode, GmpGraphManager.GmpListPos.After, Nothing)
			' make them reversals
			objGraph.SetReversal(objNewSourceEdge, objNewSinkEdge)
			
			' add in table & boundary flags
			' add each sinkEdge to the below table of the current node
			objAboveList.InsertLast(objNewSinkEdge)
			objInsertBelow = CType(objBelowTable.Item(objNode), GmpEdgeList)
			objInsertBelow.InsertFirst(objNewSourceEdge)
			
			objEdges.InsertLast(objNewSinkEdge)
			objEdges.InsertLast(objNewSourceEdge)
		Next
		
		Make_Upward_ST_Digraph = objEdges
		
		Exit Function
HandleError: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Make_Upward_ST_Digraph", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	Private Function FindOuterEdge(ByRef objGraph As GmpGraph, _
		ByRef objAboveTable As GmpNodeMap, _
		ByRef objBelowTable As GmpNodeMap) As GmpEdge
		
		On Error GoTo HandleError
		
		Dim objAboveList, objBelowList As GmpEdgeList
		Dim objNode As GmpNode
		
		' select first edge
		For Each objNode In objGraph.Nodes
			objAboveList = CType(objAboveTable.Item(objNode), GmpEdgeList)
			objBelowList = CType(objBelowTable.Item(objNode), GmpEdgeList)
			
			' A node with nothing below is taken with the first edge above it. A node with
			' nothing above is taken with the last edge below it. If every node has both, the
			' result is Nothing.
			If objBelowList.Count = 0 Then
				FindOuterEdge = objAboveList.First
				Exit Function
			End If
			If objAboveList.Count = 0 Then
				FindOuterEdge = objBelowList.Last
				Exit Function
			End If
		Next
		
		Exit Function
HandleError: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FindOuterEdge", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	Private Function IsSourceSwitch(ByRef objEdge As GmpEdge, _
		ByRef objAboveTable As GmpNodeMap) As Boolean
		
		On Error GoTo HandleError
		
		Dim objEdgeList As GmpEdgeList
		
		'assume false unless otherwise stated in code
		IsSourceSwitch = False
		
		' check if edge is in above list of node
		objEdgeList = CType(objAboveTable.Item(objEdge.Source), GmpEdgeList)
		
		' check if edge is the first in the face, i.e. it's predecessor's
		' reversal must be in the list of the node also ....
		If objEdgeList.Contains(objEdge) Then
			' The reversal of the face predecessor also leaves this node. The edge is a switch
			' only when both edges are in the node's above list.
			If objEdgeList.Contains(objEdge.FaceCyclePred.Reversal) Then
				IsSourceSwitch = True
			End If
		End If
		
		Exit Function
HandleError: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsSourceSwitch", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Function

	Private Function IsSinkSwitch(ByRef objEdge As GmpEdge, _
		ByRef objBelowTable As GmpNodeMap) As Boolean
		
		On Error GoTo HandleError
		
		Dim objEdgeList As GmpEdgeList
		
		'assume false unless otherwise stated in code
		IsSinkSwitch = False
		
		' check if edge is in below list of node
		objEdgeList = CType(objBelowTable.Item(objEdge.Source), GmpEdgeList)
		
		' check if edge is the first in the face, i.e. it's predecessor's
		' reversal must be in the list of the node also ....
		If objEdgeList.Contains(objEdge) Then
			' The same test as for source switches, applied to the node's below list.
			If objEdgeList.Contains(objEdge.FaceCyclePred.Reversal) Then
				IsSinkSwitch = True
			End If
		End If
		
		Exit Function
HandleError: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsSinkSwitch", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	Private Function IsLargeSourceSwitch(ByRef objEdge As GmpEdge, _
		ByRef objAboveTable As GmpNodeMap, _
		ByRef objAngleLabels As GmpEdgeMap) As Boolean
		
		On Error GoTo HandleError
		
		Dim objEdgeList As GmpEdgeList
		
		' An edge without an entry in objAngleLabels is never a Large switch.
		IsLargeSourceSwitch = False
		
		' check if edge is in the labelled edge list
		If objAngleLabels.Contains(objEdge) = True Then
			
			' check if it is large
			If objAngleLabels.Item(objEdge) = GdpAngleLabel.Large Then
				
				' get target list
				objEdgeList = CType(objAboveTable.Item(objEdge.Source), GmpEdgeList)
				' check if edge is the first in the face, i.e. it's predecessor's
				' reversal must be in the list of the node also ....
				' check for membership
				If objEdgeList.Contains(objEdge) Then
					If objEdgeList.Contains(objEdge.FaceCyclePred.Reversal) Then
						IsLargeSourceSwitch = True
					End If
				End If
				
			End If
			
		End If
		
		Exit Function
HandleError: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsLargeSourceSwitch", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Function

	Private Function IsLargeSinkSwitch(ByRef objEdge As GmpEdge, _
		ByRef objBelowTable As GmpNodeMap, _
		ByRef objAngleLabels As GmpEdgeMap) As Boolean
		
		On Error GoTo HandleError
		
		Dim objEdgeList As GmpEdgeList
		
		IsLargeSinkSwitch = False
		
		' check if edge is in the labelled edge list
		If objAngleLabels.Contains(objEdge) = True Then
			
			' check if it is large
			If objAngleLabels.Item(objEdge) = GdpAngleLabel.Large Then
				
				' get target list
				objEdgeList = CType(objBelowTable.Item(objEdge.Source), GmpEdgeList)
				' check if edge is the first in the face, i.e. it's predecessor's
				' reversal must be in the list of the node also ....
				' check for membership
				If objEdgeList.Contains(objEdge) Then
					If objEdgeList.Contains(objEdge.FaceCyclePred.Reversal) Then
						IsLargeSinkSwitch = True
					End If
				End If
				
			End If
			
		End If
		
		Exit Function
HandleError: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsLargeSinkSwitch", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	Public Sub Do_Upward_ST_Digraph2(ByRef objGraph As GmpGraph, _
		ByRef objSourceEdge As GmpEdge, _
		ByRef objSinkEdge As GmpEdge, _
		ByRef objAboveTable As GmpNodeMap, _
		ByRef objBelowTable As GmpNodeMap)
		
		On Error GoTo HandleError
		
		Dim objAngleLabels, objHullLabels As GmpEdgeMap
		
		' The map is not initialised over the graph, so only these two edges carry a fixed
		' label and every other edge is left to the solver. objSourceEdge also serves as the
		' outer edge, which makes its face the outer face.
		objAngleLabels = New GmpEdgeMap
		objAngleLabels.Item(objSourceEdge) = GdpAngleLabel.Large
		objAngleLabels.Item(objSinkEdge.FaceCycleSucc) = GdpAngleLabel.Large
		
		' try to do a optimal upwardness labeling
		objHullLabels = DoOptimalUpwardLabel(objGraph, objSourceEdge, objAngleLabels)
		
		DoOptimalUpwardEmbed(objGraph, _
			objSourceEdge, _
			objHullLabels, _
			objAboveTable, _
			objBelowTable)
		
		Exit Sub
HandleError: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Do_Upward_ST_Digraph2", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
End Module

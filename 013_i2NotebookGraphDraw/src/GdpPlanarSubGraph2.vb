' Finds a planar subgraph of a graph for the i2 Notebook GraphPack layout code and reports the
' removed edges as a list in which each edge is followed by its reversal. DoPlanarSubGraph first
' runs the standard planarity test on the graph. If that test fails, FindPlanarSubBlock numbers
' the nodes and undirected edges, hands them to PlanarSubGraphEngine, and collects the edges the
' engine leaves out. ReConnectBlock then returns some of those edges to the graph so that every
' block is joined again. The tuning properties must be set before the run, because the engine
' reads them during DoPlanarSubGraph; Graph, NonPlanarEdges and RunTime hold that call's results.
Option Strict Off
Option Explicit On

Imports i2.Notebook.GraphPack
Imports Interop.GRAPHPACKUTILLib

Public Class GdpPlanarSubGraph2
	Implements _IGdpSubGraphModule
	
	Private Const strCOMPONENT_NAME As String = "GdpPlanarSubGraph2"
	
	Private mobjGraph As GmpGraph 'Holds value of the _IGdpSubGraphModule graph
	''' <summary>
	''' Filled in pairs, each edge followed by its reversal; ReConnectBlock walks it two entries at
	''' a time and depends on this order.
	''' </summary>
	Private mobjNonPlanarEdges As GmpEdgeList
	''' <summary>
	''' A negative value makes FindPlanarSubBlock pick 0.5 for graphs under 30 nodes and 0.1
	''' otherwise; zero or a positive value is passed to the engine unchanged.
	''' </summary>
	Private mdblAlpha As Double 'Heuristics Parameter
	Private mlngMaxIter As Integer 'Maximum number of iterations
	''' <summary>
	''' A negative value gives a new random seed on each run, zero gives the fixed seed 270001, and
	''' a positive value is used as given.
	''' </summary>
	Private mlngRandomSeed As Integer 'Initial seed for the random number generator
	Private mdblMaxRunTime As Double 'Management for the maximum time where an answer must be delivered
	Private mdblRunTime As Double 'Management for the run time (gives the real used time after the call)
	Private mblnEmbed As Boolean 'Should the planar sub-grapb be "drawed" or displayed also ?

	'Class_Initialize method -------------------------------------------------
	
	Private Sub Class_Initialize_Renamed()
		On Error GoTo ErrorHandler
		
		mobjGraph = Nothing
		mobjNonPlanarEdges = Nothing
		' The default 0.0 is not negative, so unless Alpha is set below zero the engine receives 0
		' rather than the node-count default.
		mdblAlpha = 0.0#
		mlngMaxIter = 64
		mlngRandomSeed = 0
		mdblMaxRunTime = 60.0#
		mdblRunTime = 0.0#
		mblnEmbed = False
		
		Exit Sub
		
ErrorHandler: 
		' Every member follows this pattern: it saves Err with the component name and a member
		' label, then raises it again to the caller.
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
		
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Public Sub New()
		
		Class_Initialize_Renamed()
	End Sub
	
	
	Private Sub Class_Terminate_Renamed()
		
		On Error GoTo ErrorHandler
		
		mobjGraph = Nothing
		mobjNonPlanarEdges = Nothing
		
		Exit Sub
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
		
		' Unlike the other members, an error during finalisation is shown rather than raised
		' again.
		TheErrorManager.DisplaySavedErrAsException()
	End Sub
	
	Protected Overrides Sub Finalize()
		
		' The finaliser drops both references through the terminate routine.
		Class_Terminate_Renamed()
		
	End Sub
	
	'--- IGdpPlanarSubGraph2 interface -----------------------------------------
	'IGdpPlanarSubGraph.Graph --------------------------------------------------
	
	Public ReadOnly Property Graph() As GmpGraph
		Get
			
			On Error GoTo ErrorHandler
			
			Graph = mobjGraph
			
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
			
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	Private ReadOnly Property _IGdpSubGraphModule_Graph() As GmpGraph
		Get
			
			On Error GoTo ErrorHandler
			
			_IGdpSubGraphModule_Graph = mobjGraph
			
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpSubGraphModule_Graph(Get)", False)
			
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	'IGdpPlanarSubGraph.NonPlanarEdges ------------------------------------------
	
	Public ReadOnly Property NonPlanarEdges() As GmpEdgeList
		Get
			
			On Error GoTo ErrorHandler
			
			NonPlanarEdges = mobjNonPlanarEdges
			
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NonPlanarEdges(Get)", False)
			
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	Public ReadOnly Property SubEdges() As GmpEdgeList
		Get
			
			On Error GoTo ErrorHandler
			
			' Returns the same list as NonPlanarEdges, that is, the edges outside the planar
			' subgraph.
			SubEdges = mobjNonPlanarEdges
			
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpSubGraphModule_SubEdges(Get)", False)
			
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	'IGdpPlanarSubGraph.Alpha ---------------------------------------------------
	
	Public Property Alpha() As Double
		Get
			
			On Error GoTo ErrorHandler
			
			Alpha = mdblAlpha
			
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Alpha(Get)", False)
			
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
		
		Set(ByVal Value As Double)
			
			On Error GoTo ErrorHandler
			
			mdblAlpha = Value
			
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Alpha(Let)", False)
			
			TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	'IGdpPlanarSubGraph.MaxIter --------------------------------------------------
	
	Public Property MaxIter() As Integer
		Get
			
			On Error GoTo ErrorHandler
			
			MaxIter = mlngMaxIter
			
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MaxIter(Get)", False)
			
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
		
		Set(ByVal Value As Integer)
			
			On Error GoTo ErrorHandler
			
			mlngMaxIter = Value
			
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MaxIter(Let)", False)
			
			TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	'IGdpPlanarSubGraph.RandomSeed -----------------------------------------------
	
	Public Property RandomSeed() As Integer
		Get
			
			On Error GoTo ErrorHandler
			
			RandomSeed = mlngRandomSeed
			
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RandomSeed(Get)", False)
			
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
		
		Set(ByVal Value As Integer)
			
			On Error GoTo ErrorHandler
			
			mlngRandomSeed = Value
			
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RandomSeed(Let)", False)
			
			TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	'IGdpPlanarSubGraph.MaxRunTime -----------------------------------------------
	
	Public Property MaxRunTime() As Double
		Get
			
			On Error GoTo ErrorHandler
			
			MaxRunTime = mdblMaxRunTime
			
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MaxRunTime(Get)", False)
			
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
		
		Set(ByVal Value As Double)
			
			On Error GoTo ErrorHandler
			
			mdblMaxRunTime = Value
			
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MaxRunTime(Let)", False)
			
			TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	'IGdpPlanarSubGraph.RunTime --------------------------------------------------
	
	Public ReadOnly Property RunTime() As Double
		Get
			
			On Error GoTo ErrorHandler
			
			RunTime = mdblRunTime
			
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RunTime(Get)", False)
			
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	'IGdpPlanarSubGraph.Embed ----------------------------------------------------
	
	Public Property Embed() As Boolean
		Get
			
			On Error GoTo ErrorHandler
			
			Embed = mblnEmbed
			
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Embed(Get)", False)
			
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
		
		Set(ByVal Value As Boolean)
			
			On Error GoTo ErrorHandler
			
			mblnEmbed = Value
			
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Embed(Let)", False)
			
			TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	'IGdpPlanarSubGraph.DoPlanarSubGraph ----------------------------------------------
	
	Public Function DoPlanarSubGraph(ByRef Graph As GmpGraph, ByRef objNonPlanarEdges As GmpEdgeList) As Boolean
		
		On Error GoTo ErrorHandler
		
		'nimmt einen Graph, und separiert die nicht planaren Kanten, der Rest wird planar gemacht
		'Der objNonPlanarEdges wird nur bei Erfolg veraendert.
		
		DoPlanarSubGraph = False
		
		' The stored graph is the one that FindPlanarSubBlock reorders and ReConnectBlock hides
		' and restores edges on.
		mobjGraph = Graph
		' A fresh list on each call, so a graph that passes the planarity test gets an empty
		' result rather than the previous call's edges.
		mobjNonPlanarEdges = New GmpEdgeList
		
		'First test with the standard planarity test
		If GmpSingletons.TheGraphManager().PlanarHT2(mobjGraph, mblnEmbed, Nothing) Then
			' No heuristic ran, so the time used is recorded as zero.
			mdblRunTime = 0.0#
		Else 'Now lets ry the Gutwenger embedding heuristic
			
			' On failure the function returns False before objNonPlanarEdges is assigned, so the
			' caller's list keeps its old value.
			If Not FindPlanarSubBlock() Then
				Exit Function
			End If
			
			' Must follow FindPlanarSubBlock, because it uses the pale edges that function
			' collected.
			ReConnectBlock()
			
		End If
		
		objNonPlanarEdges = mobjNonPlanarEdges
		DoPlanarSubGraph = True
		
		Exit Function
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoPlanarSubGraph", False)
		
		TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	'
	'Try to find a maximum embedable sub-graph using the Gutwenger heurisric
	'
	Private Function FindPlanarSubBlock() As Boolean
		
		On Error GoTo ErrorHandler
		
		Dim lngIterator As Integer
		Dim lngEdgeCount As Integer
		Dim lngNodeCount As Integer
		Dim lngEdgeIter As Integer
		Dim lngFireNodeInd As Integer
		Dim lngIncidentNodeInd As Integer
		Dim lngSeed As Integer
		Dim objNodeMap As GmpNodeMap
		Dim objEdgeMap As GmpEdgeMap
		Dim objEdgeArr() As GmpEdge
		Dim objEdge As GmpEdge
		Dim objNode As GmpNode
		Dim objPSGEngine As PlanarSubGraphEngine
		
		FindPlanarSubBlock = False
		
		' With a negative seed, Randomize reseeds from the timer, so repeated runs can give
		' different subgraphs.
		If mlngRandomSeed < 0 Then
			Randomize()
			lngSeed = 2147483647 * Rnd() + 1
		Else
			If mlngRandomSeed = 0 Then
				' A zero seed is replaced by a fixed value, so the default runs are repeatable.
				lngSeed = 270001
			Else
				lngSeed = mlngRandomSeed
			End If
		End If
		
		'Determine number of edges remaining
		lngEdgeCount = mobjGraph.Edges.Count / 2
		
		'instantiate and initialise aleph
		objPSGEngine = New PlanarSubGraphEngine
		' The edge count is half of Edges.Count because each undirected edge is stored as an edge
		' plus its reversal; for example, 10 directed edges give 5 engine edges.
		objPSGEngine.Initialise(mobjGraph.NodeCount, lngEdgeCount)
		
		' Set the parameters in the aleph object
		If mdblAlpha < 0.0# Then
			' This default applies only when Alpha is negative.
			If mobjGraph.NodeCount < 30 Then
				objPSGEngine.Alpha = 0.5
			Else
				objPSGEngine.Alpha = 0.1
			End If
		Else
			objPSGEngine.Alpha = mdblAlpha
		End If
		' Set the parameters in the aleph object
		objPSGEngine.Embed = IIf(mblnEmbed, 1, 0)
		objPSGEngine.MaxIter = mlngMaxIter
		objPSGEngine.Seed = lngSeed
		objPSGEngine.MaxRunTime = mdblMaxRunTime
		
		' Create a mapping on the nodes of mobjGraph and initialise aleph
		objNodeMap = New GmpNodeMap
		lngNodeCount = 0
		' Nodes get the numbers 1..NodeCount in enumeration order, which are the indices the
		' engine uses for SetEdge, NodeDegree and AdjEdge.
		For Each objNode In mobjGraph.Nodes
			lngNodeCount = lngNodeCount + 1
			objNodeMap.item(objNode) = lngNodeCount
		Next objNode
		
		' Create an array of all edges with index < reversal index to map back.
		' This is to make sure that aleph is given only one copy of each edge,
		' since there is the possibility that we have multigraphs.
		lngEdgeIter = 0
		' ReDim sets the upper bound to lngEdgeCount, so slots 1..lngEdgeCount match the engine's
		' 1-based edge numbers and slot 0 stays unused.
		ReDim objEdgeArr(lngEdgeCount)
		For Each objEdge In mobjGraph.Edges
			' Only the copy with the lower Index in each reversal pair is passed to the engine, so
			' an undirected edge gets one engine number, and parallel edges each get their own.
			If objEdge.Index < objEdge.Reversal.Index Then
				lngEdgeIter = lngEdgeIter + 1
				lngFireNodeInd = objNodeMap.item(objEdge.Source)
				lngIncidentNodeInd = objNodeMap.item(objEdge.Target)
				objPSGEngine.SetEdge(lngEdgeIter, lngFireNodeInd, lngIncidentNodeInd)
				objEdgeArr(lngEdgeIter) = objEdge
			End If
		Next objEdge
		
		' Execute aleph object
		If objPSGEngine.Run = 0 Then
			'No embeding solution was found
			Exit Function
		End If
		
		' Updated only after a successful run; when Run returns 0, RunTime keeps the previous
		' call's value.
		mdblRunTime = objPSGEngine.RunTime
		
		' Get the non-planar edges
		For lngIterator = 1 To objPSGEngine.PaleCount
			' PaleEdge gives the engine's edge number, which objEdgeArr maps back to the stored
			' lower-index edge.
			lngEdgeIter = objPSGEngine.PaleEdge(lngIterator)
			objEdge = objEdgeArr(lngEdgeIter)
			mobjNonPlanarEdges.InsertLast(objEdge)
			' Adding the reversal right after the edge keeps the list in the pairs that
			' ReConnectBlock expects.
			mobjNonPlanarEdges.InsertLast(objEdge.Reversal)
		Next lngIterator
		
		' Read the planar embedding if instructed so.
		If mblnEmbed Then
			
			lngIterator = 0
			objEdgeMap = New GmpEdgeMap
			' Builds a global rank for every edge: nodes are taken in graph order, and inside each
			' node in the engine's adjacency order, so OrderEdges can rebuild each node's edge
			' list in the embedded rotation.
			For Each objNode In mobjGraph.Nodes
				lngFireNodeInd = objNodeMap.item(objNode)
				
				For lngIncidentNodeInd = 1 To objPSGEngine.NodeDegree(lngFireNodeInd)
					lngEdgeIter = objPSGEngine.AdjEdge(lngFireNodeInd, lngIncidentNodeInd)
					objEdge = objEdgeArr(lngEdgeIter)
					' The engine's edge is undirected, so the copy whose source is the current
					' node is the one that receives this rank.
					If objEdge.Source Is objNode Then
					Else
						objEdge = objEdge.Reversal
					End If
					lngIterator = lngIterator + 1
					objEdgeMap.item(objEdge) = lngIterator
				Next lngIncidentNodeInd
			Next objNode
			' The engine's rotation holds the kept edges only; the non-planar ones go last.
			For Each objEdge In mobjNonPlanarEdges
				lngIterator = lngIterator + 1
				objEdgeMap.item(objEdge) = lngIterator
			Next objEdge
			' Because the non-planar edges were ranked after every kept edge, they end up at the
			' tail of their nodes' lists.
			mobjGraph.OrderEdges(objEdgeMap, False)
		End If
		FindPlanarSubBlock = True
		
		Exit Function
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FindPlanarSubBlock", False)
		
		TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	'Reconnects the biconnected components of the original graph, so that it
	'is a proper SP graph.
	'only those but in the same bicon should be connected, for the others:
	'maybe better embedding by hand ...
	'
	Private Sub ReConnectBlock()
		On Error GoTo ErrorHandler
		
		Dim lngBlockCount As Integer
		Dim objNonPlanarNext As GmpEdgeList
		Dim lngIterator As Integer
		Dim objEdge As GmpEdge
		Dim objEdgeNext As GmpEdge
		Dim objNodeSource As GmpNode
		Dim objNodeTarget As GmpNode
		Dim objPartition As New GmpNodePartition
		
		
		' Each node starts in its own block, so the count starts at NodeCount and drops by one for
		' each union of two different blocks.
		objPartition.InitGraph(mobjGraph)
		
		lngBlockCount = mobjGraph.NodeCount
		
		For Each objEdge In mobjGraph.Edges
			If mobjNonPlanarEdges.Contains(objEdge) Then
			Else
				' Each undirected kept edge is counted once; an edge that joins two nodes already
				' in the same block leaves the count unchanged.
				If objEdge.Index < objEdge.Reversal.Index Then
					objNodeSource = objPartition.FindCanonical(objEdge.Source)
					objNodeTarget = objPartition.FindCanonical(objEdge.Target)
					If objNodeSource Is objNodeTarget Then
					Else
						objPartition.UnionBlocks(objNodeSource, objNodeTarget)
						lngBlockCount = lngBlockCount - 1
					End If
				End If
			End If
		Next objEdge
		
		' With one block left, the kept edges already connect the graph and all pale edges stay
		' removed.
		If lngBlockCount = 1 Then Exit Sub
		
		objNonPlanarNext = New GmpEdgeList
		
		objEdge = mobjNonPlanarEdges.First
		' Steps through the list two entries at a time, using each edge and its reversal, and
		' stops once a single block is left.
		While lngBlockCount > 1 AndAlso Not (objEdge Is Nothing)
			objEdgeNext = mobjNonPlanarEdges.Succ(objEdge)
			objNodeSource = objPartition.FindCanonical(objEdge.Source)
			objNodeTarget = objPartition.FindCanonical(objEdge.Target)
			If objNodeSource Is objNodeTarget Then
			Else
				objNonPlanarNext.InsertLast(objEdge)
				' An edge that joins two blocks becomes a bridge: both directions are set aside so
				' they can be taken out of the non-planar result.
				objNonPlanarNext.InsertLast(objEdgeNext)
				
				objPartition.UnionBlocks(objNodeSource, objNodeTarget)
				lngBlockCount = lngBlockCount - 1
			End If
			
			objEdge = mobjNonPlanarEdges.Succ(objEdgeNext)
		End While
		
		For Each objEdge In objNonPlanarNext
			' Removing the bridges here means the list the caller receives no longer contains
			' them, so they count as part of the planar subgraph.
			mobjNonPlanarEdges.Remove(objEdge)
		Next objEdge
		
		If mblnEmbed Then
			
			' Hiding every non-planar edge and every bridge first means that EmbedBridgeEdge looks
			' up its anchor edges on the planar part only.
			mobjGraph.HideEdges(mobjNonPlanarEdges)
			mobjGraph.HideEdges(objNonPlanarNext)
			
			objEdge = objNonPlanarNext.First
			While Not (objEdge Is Nothing)
				objEdgeNext = objNonPlanarNext.Succ(objEdge)
				
				' Bridges are embedded one pair at a time, so each pair is inserted into the
				' adjacency lists left by the earlier pairs.
				EmbedBridgeEdge(objEdge, objEdgeNext)
				
				objEdge = objNonPlanarNext.Succ(objEdgeNext)
			End While
			
			' The comment below says these edges were ordered long ago; after restoring them,
			' SetReversal links each edge to the one that follows it in the list again.
			mobjGraph.RestoreEdges(mobjNonPlanarEdges)
			
			'stelle die Verbindungen wieder her, die Kanten sind ja schon laengst eingeordnet
			objEdge = mobjNonPlanarEdges.First
			While Not (objEdge Is Nothing)
				objEdgeNext = mobjNonPlanarEdges.Succ(objEdge)
				mobjGraph.SetReversal(objEdge, objEdgeNext)
				objEdge = mobjNonPlanarEdges.Succ(objEdgeNext)
			End While
		End If
		
		Exit Sub
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReConnectBlock", False)
		
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Private Sub EmbedBridgeEdge(ByRef objEdgeAB As GmpEdge, ByRef objEdgeBA As GmpEdge)
		
		On Error GoTo ErrorHandler
		
		Dim objSegEdgeA As GmpEdge
		Dim objSegEdgeB As GmpEdge
		' The two endpoints come from the sources of the two directions, so objEdgeBA must be the
		' reversal of objEdgeAB.
		Dim objNodeA As GmpNode = objEdgeAB.Source
		Dim objNodeB As GmpNode = objEdgeBA.Source
		
		' The anchors are found while both bridge edges are still hidden, so neither one can be
		' chosen as its own anchor.
		objSegEdgeA = MaxFaceOnNode(objNodeA)
		objSegEdgeB = MaxFaceOnNode(objNodeB)
		mobjGraph.RestoreEdge(objEdgeAB)
		If Not (objSegEdgeA Is Nothing) Then
			' Moves the restored edge to just after the anchor at A, with B passed as its other
			' endpoint; when MaxFaceOnNode returns Nothing, the edge stays where RestoreEdge
			' placed it.
			mobjGraph.MoveEdge2(objEdgeAB, objSegEdgeA, objNodeB, GmpGraphManager.GmpListPos.After)
		End If
		
		mobjGraph.RestoreEdge(objEdgeBA)
		If Not (objSegEdgeB Is Nothing) Then
			mobjGraph.MoveEdge2(objEdgeBA, objSegEdgeB, objNodeA, GmpGraphManager.GmpListPos.After)
		End If
		
		' Links the two directions to each other again after both have been placed.
		mobjGraph.SetReversal(objEdgeAB, objEdgeBA)
		
		Exit Sub
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EmbedBridgeEdge", False)
		
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	'--- IGdpSubGraphModule interface ---------------------------------------
	'IGdpSubGraphModule.DoSubGraph --------------------------------------------
	
	Public Function DoSubGraph(ByRef Graph As GmpGraph) As GmpEdgeList Implements _IGdpSubGraphModule.DoSubGraph
		
		On Error GoTo ErrorHandler
		
		' If DoPlanarSubGraph fails, this variable is never assigned, so the interface call
		' returns Nothing.
		Dim objNonPlanarEdges As GmpEdgeList = Nothing
		DoPlanarSubGraph(Graph, objNonPlanarEdges)
		
		Return objNonPlanarEdges
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpSubGraphModule_DoSubGraph", False)
		
		TheErrorManager.ReRaiseSavedErr(False)
	End Function
End Class

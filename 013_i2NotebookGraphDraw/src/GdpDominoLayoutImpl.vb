' Lays out a graph on a grid from a numbering of its nodes, starting at the source end of
' SourceEdge and stopping at the target end of TargetEdge. Callers set Order, SourceEdge,
' TargetEdge and optionally GridSize, then call DoLayout. DoLayout stores the graph and layout,
' records for each node where its outgoing and incoming edges begin and end in its cyclic
' adjacency list, and runs DoDominoLayout. That routine makes two depth-first labellings, sorts
' the nodes by each, and compacts them into X and Y coordinates in steps of GridSize. DoLayout
' then removes all bends and copies those coordinates into the layout.
Option Strict Off
Option Explicit On

Imports i2.Notebook.GraphPack

Public Class GdpDominoLayoutImpl
	Implements _IGdpLayoutModule

    Private Const strCOMPONENT_NAME As String = "GdpDominoLayoutImpl"

	Private mobjGraph As GmpGraph
	''' <summary>
	''' The caller supplies a number for each node. Neighbours with a higher number count as
	''' outgoing and those with a lower number as incoming, both in SetEdgePointers and in HeadNode.
	''' </summary>
	Private mobjOrder As GmpNodeMap
	Private mobjLayout As GdpLayout
	
	Private mlngGridSize As Integer
	
	''' <summary>
	''' The node fields are filled only by the SourceEdge and TargetEdge setters, from the source
	''' end and the target end of those edges.
	''' </summary>
	Private mobjSourceEdge As GmpEdge
	Private mobjSourceNode As GmpNode
	Private mobjTargetEdge As GmpEdge
	Private mobjTargetNode As GmpNode
	
	''' <summary>
	''' For each node, these hold the edges that bound its outgoing and incoming runs. In-edge
	''' bounds are stored as edges leaving the node, so the In accessors reverse them before
	''' returning.
	''' </summary>
	Private mobjFirstOutEdge As GmpNodeMap
	Private mobjLastOutEdge As GmpNodeMap
	Private mobjFirstInEdge As GmpNodeMap
	Private mobjLastInEdge As GmpNodeMap
	
	Private mobjCoordX As GmpNodeMap
	Private mobjCoordY As GmpNodeMap
	
	Private Sub _IGdpLayoutModule_DoLayout(ByRef Graph As GmpGraph, ByRef Layout As GdpLayout) Implements _IGdpLayoutModule.DoLayout
		On Error GoTo ErrorHandler
		
        Call DoLayout(Graph, Layout)
		
		Exit Sub
ErrorHandler: 
        ' SaveError records the error under the class and procedure name, and ReRaiseSavedErr
        ' passes it on to the caller. The same pattern closes almost every member.
        Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpLayoutModule_DoLayout", False)
        Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Public ReadOnly Property Graph() As GmpGraph
		Get
			On Error GoTo ErrorHandler
			
			Graph = mobjGraph
			
			Exit Property
ErrorHandler: 
            Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
            Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	Public ReadOnly Property Layout() As GdpLayout
		Get
			On Error GoTo ErrorHandler
			
			Layout = mobjLayout
			
			Exit Property
ErrorHandler: 
            Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Layout(Get)", False)
            Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	Public Property Order() As GmpNodeMap
		Get
			On Error GoTo ErrorHandler
			
			Order = mobjOrder
			
			Exit Property
ErrorHandler: 
            Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Order(Get)", False)
            Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
		Set(ByVal Value As GmpNodeMap)
			On Error GoTo ErrorHandler
			
			mobjOrder = Value
			
			Exit Property
ErrorHandler: 
            Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Order(Set)", False)
            Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	Public Property SourceEdge() As GmpEdge
		Get
			On Error GoTo ErrorHandler
			
			SourceEdge = mobjSourceEdge
			
			Exit Property
ErrorHandler: 
            Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SourceEdge(Get)", False)
            Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
		Set(ByVal Value As GmpEdge)
			On Error GoTo ErrorHandler
			
			mobjSourceEdge = Value
			' Value must not be Nothing, because its Source is read here to give the node where
			' both labelling walks start.
			mobjSourceNode = mobjSourceEdge.Source
			
			Exit Property
ErrorHandler: 
            Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SourceEdge(Set)", False)
            Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	Public Property TargetEdge() As GmpEdge
		Get
			On Error GoTo ErrorHandler
			
			TargetEdge = mobjTargetEdge
			
			Exit Property
ErrorHandler: 
            Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TargetEdge(Get)", False)
            Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
		Set(ByVal Value As GmpEdge)
			On Error GoTo ErrorHandler
			
			mobjTargetEdge = Value
			mobjTargetNode = mobjTargetEdge.Target
			
			Exit Property
ErrorHandler: 
            Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TargetEdge(Set)", False)
            Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	Public Property GridSize() As Integer
		Get
			On Error GoTo ErrorHandler
			
			GridSize = mlngGridSize
			
			Exit Property
ErrorHandler: 
            Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GridSize(Get)", False)
            Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
		Set(ByVal Value As Integer)
			On Error GoTo ErrorHandler
			
			mlngGridSize = Value
			
			Exit Property
ErrorHandler: 
            Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GridSize(Let)", False)
            Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	''' <summary>
	''' Order, SourceEdge and TargetEdge must be set before this call, because SetEdgePointers and
	''' the labelling walks read them.
	''' </summary>
	Public Sub DoLayout(ByRef Graph As GmpGraph, ByRef Layout As GdpLayout)
		On Error GoTo ErrorHandler
		
		Dim objV As GmpNode
		
		mobjGraph = Graph
		mobjLayout = Layout
		
		' The pointers must exist first, because the edge iterators used by DoDominoLayout read
		' only these maps.
		SetEdgePointers()
		DoDominoLayout()
		
		mobjLayout.RemoveAllBends()
		For	Each objV In mobjGraph.Nodes
			mobjLayout.NodeX(objV) = mobjCoordX.Item(objV)
			mobjLayout.NodeY(objV) = mobjCoordY.Item(objV)
		Next objV
		
		Exit Sub
ErrorHandler: 
        Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoLayout", False)
        Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	''' <summary>
	''' Finds each node's runs once, so the iterators can walk them without comparing order numbers
	''' again.
	''' </summary>
	Private Sub SetEdgePointers()
		On Error GoTo ErrorHandler
		
		Dim i As Double
		Dim j As Double
		Dim objEdge As GmpEdge
		Dim objV As GmpNode
		Dim objW As GmpNode
		
		For	Each objV In mobjGraph.Nodes
			' The source node has no incoming run. Its outgoing run starts at SourceEdge and,
			' walked by CyclicPred, wraps round to CyclicSucc(SourceEdge), which covers every
			' adjacent edge.
			If objV Is mobjSourceNode Then
				mobjFirstOutEdge.Item(objV) = mobjSourceEdge
				mobjLastOutEdge.Item(objV) = mobjSourceNode.AdjEdges.CyclicSucc(mobjSourceEdge)
				mobjFirstInEdge.Item(objV) = Nothing
				mobjLastInEdge.Item(objV) = Nothing
			Else
				' The target node is the mirror case: it has no outgoing run, and its incoming run
				' goes from the reversal of TargetEdge round to that edge's cyclic predecessor.
				If objV Is mobjTargetNode Then
					mobjFirstOutEdge.Item(objV) = Nothing
					mobjLastOutEdge.Item(objV) = Nothing
					mobjFirstInEdge.Item(objV) = mobjTargetEdge.Reversal
					mobjLastInEdge.Item(objV) = mobjTargetNode.AdjEdges.CyclicPred(mobjTargetEdge.Reversal)
				Else
					i = mobjOrder.Item(objV)
					objEdge = objV.AdjEdges.First
					' The scan first finds an edge to a lower-numbered neighbour, which lies
					' inside the incoming run. Each other node must have at least one lower and
					' one higher neighbour for these scans to stop.
					While Not objEdge Is Nothing
						objW = objEdge.Target
						j = mobjOrder.Item(objW)
						If j < i Then Exit While
						objEdge = objV.AdjEdges.Succ(objEdge)
					End While
					
					Do 
						objEdge = objV.AdjEdges.CyclicSucc(objEdge)
						objW = objEdge.Target
						j = mobjOrder.Item(objW)
						If j > i Then Exit Do
					Loop 
					' Moving forward, the first edge to a higher neighbour is stored as LastOut,
					' because NextOutEdge walks the run backwards. The edge just before it closes
					' the incoming run.
					mobjLastOutEdge.Item(objV) = objEdge
					mobjLastInEdge.Item(objV) = objV.AdjEdges.CyclicPred(objEdge)
					
					Do 
						objEdge = objV.AdjEdges.CyclicSucc(objEdge)
						objW = objEdge.Target
						j = mobjOrder.Item(objW)
						If j < i Then Exit Do
					Loop 
					' Take a node numbered 5 whose edges, in successor order, reach nodes numbered
					' 3, 7, 9 and 2. Then LastIn is the edge to 3, LastOut the edge to 7, FirstOut
					' the edge to 9 and FirstIn the edge to 2.
					mobjFirstOutEdge.Item(objV) = objV.AdjEdges.CyclicPred(objEdge)
					mobjFirstInEdge.Item(objV) = objEdge
				End If
			End If
		Next objV
		
		Exit Sub
ErrorHandler: 
        Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SetEdgePointers", False)
        Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	''' <summary>
	''' Returns the end with the larger order number, which is the neighbour reached when an edge is
	''' walked out of a node. If the numbers are equal, the source end is returned.
	''' </summary>
	Private Function HeadNode(ByRef objEdge As GmpEdge) As GmpNode
		On Error GoTo ErrorHandler
		
		Dim objV As GmpNode
		Dim objW As GmpNode
		
		objV = objEdge.Source
		objW = objEdge.Target
		
		If mobjOrder.Item(objV) < mobjOrder.Item(objW) Then
			HeadNode = objW
		Else
			HeadNode = objV
		End If
		
		Exit Function
ErrorHandler: 
        Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "HeadNode", False)
        Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	Private Function FirstOutEdge(ByRef objNode As GmpNode) As GmpEdge
		On Error GoTo ErrorHandler
		
		FirstOutEdge = mobjFirstOutEdge.Item(objNode)
		
		Exit Function
ErrorHandler: 
        Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FirstOutEdge", False)
        Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	''' <summary>
	''' Outgoing runs are walked from FirstOut towards LastOut by cyclic predecessor, and Nothing
	''' marks the end of the run. PredOutEdge steps the other way.
	''' </summary>
	Private Function NextOutEdge(ByRef objEdge As GmpEdge) As GmpEdge
		On Error GoTo ErrorHandler
		
		Dim objNode As GmpNode
		
		objNode = objEdge.Source
		If objEdge Is mobjLastOutEdge.Item(objNode) Then
			NextOutEdge = Nothing
		Else
			NextOutEdge = objNode.AdjEdges.CyclicPred(objEdge)
		End If
		
		Exit Function
ErrorHandler: 
        Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NextOutEdge", False)
        Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	Private Function PredOutEdge(ByRef objEdge As GmpEdge) As GmpEdge
		On Error GoTo ErrorHandler
		
		Dim objV As GmpNode
		
		objV = objEdge.Source
		If objEdge Is mobjFirstOutEdge.Item(objV) Then
			PredOutEdge = Nothing
		Else
			PredOutEdge = objV.AdjEdges.CyclicSucc(objEdge)
		End If
		
		Exit Function
ErrorHandler: 
        Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PredOutEdge", False)
        Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	Private Function LastOutEdge(ByRef objNode As GmpNode) As GmpEdge
		On Error GoTo ErrorHandler
		
		LastOutEdge = mobjLastOutEdge.Item(objNode)
		
		Exit Function
ErrorHandler: 
        Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LastOutEdge", False)
        Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	Private Function FirstInEdge(ByRef objNode As GmpNode) As GmpEdge
		On Error GoTo ErrorHandler
		
		FirstInEdge = mobjFirstInEdge.Item(objNode)
		' The stored entry must not be Nothing, because Reversal is read on it; it is Nothing for
		' the source node.
		FirstInEdge = FirstInEdge.Reversal
		
		Exit Function
ErrorHandler: 
        Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FirstInEdge", False)
        Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	Private Function NextInEdge(ByRef objEdge As GmpEdge) As GmpEdge
		On Error GoTo ErrorHandler
		
		Dim rev As GmpEdge
		Dim objV As GmpNode
		
		' The edge points into a node, so reversing it gives the entry in that node's adjacency
		' list. The step to the next entry is taken there, and the result is reversed back.
		rev = objEdge.Reversal
		objV = rev.Source
		If rev Is mobjLastInEdge.Item(objV) Then
			NextInEdge = Nothing
		Else
			NextInEdge = objV.AdjEdges.CyclicSucc(rev)
			NextInEdge = NextInEdge.Reversal
		End If
		
		Exit Function
ErrorHandler: 
        Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NextInEdge", False)
        Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	Private Function PredInEdge(ByRef objEdge As GmpEdge) As GmpEdge
		On Error GoTo ErrorHandler
		
		Dim rev As GmpEdge
		Dim objV As GmpNode
		
		rev = objEdge.Reversal
		objV = rev.Source
		If rev Is mobjFirstInEdge.Item(objV) Then
			PredInEdge = Nothing
		Else
			PredInEdge = objV.AdjEdges.CyclicPred(rev)
			PredInEdge = PredInEdge.Reversal
		End If
		
		Exit Function
ErrorHandler: 
        Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PredInEdge", False)
        Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	Private Function LastInEdge(ByRef objNode As GmpNode) As GmpEdge
		On Error GoTo ErrorHandler
		
		LastInEdge = mobjLastInEdge.Item(objNode)
		LastInEdge = LastInEdge.Reversal
		
		Exit Function
ErrorHandler: 
        Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LastInEdge", False)
        Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	''' <summary>
	''' The nodes are put in order by one labelling, and the other labelling decides when the next
	''' node moves along by one step.
	''' </summary>
	Private Sub DoDominoLayout()
		On Error GoTo ErrorHandler
		
		Dim lngCount As Integer
		Dim x As Integer
		Dim y As Integer
		Dim objPrelimX As GmpNodeMap
		Dim objPrelimY As GmpNodeMap
		Dim objOrderX As GmpNodeList
		Dim objOrderY As GmpNodeList
		Dim objU As GmpNode
		Dim objV As GmpNode
		
		objPrelimX = New GmpNodeMap
		lngCount = 0
		' The counter is reset before each walk, so both labellings give the source node 0.
		Call LabelX(mobjSourceNode, objPrelimX, lngCount)
		lngCount = 0
		objPrelimY = New GmpNodeMap
		Call LabelY(mobjSourceNode, objPrelimY, lngCount)
		
		objOrderX = SortNodesByCoord(objPrelimX)
		objOrderY = SortNodesByCoord(objPrelimY)
		
		' Every node starts at 0, and the first node in X order stays there. Each later node is
		' placed relative to the node just before it.
		Call mobjCoordX.InitGraph(mobjGraph, 0)
		objU = objOrderX.First
		mobjCoordX.Item(objU) = 0
		
		objV = objOrderX.Succ(objU)
		Do While Not objV Is Nothing
			' The node moves one GridSize past its predecessor if the predecessor has the larger Y
			' label, or if the predecessor's outgoing bounds and the node's incoming bounds each
			' coincide; otherwise it takes the same X. With GridSize 100, a predecessor at 200
			' with Y label 300, followed by a node with Y label 100, puts the node at 300.
			If (objPrelimY.Item(objU) > objPrelimY.Item(objV)) Or ((FirstOutEdge(objU) Is LastOutEdge(objU)) And (FirstInEdge(objV) Is LastInEdge(objV))) Then
				x = mobjCoordX.Item(objU) + mlngGridSize
				mobjCoordX.Item(objV) = x
			Else
				mobjCoordX.Item(objV) = mobjCoordX.Item(objU)
			End If
			objU = objV
			objV = objOrderX.Succ(objU)
		Loop 
		
		Call mobjCoordY.InitGraph(mobjGraph, 0)
		objU = objOrderY.First
		mobjCoordY.Item(objU) = 0
		
		objV = objOrderY.Succ(objU)
		Do While Not objV Is Nothing
			' This is the same compaction along Y, which walks the Y order and compares X labels
			' instead.
			If (objPrelimX.Item(objU) > objPrelimX.Item(objV)) Or ((FirstOutEdge(objU) Is LastOutEdge(objU)) And (FirstInEdge(objV) Is LastInEdge(objV))) Then
				y = mobjCoordY.Item(objU) + mlngGridSize
				mobjCoordY.Item(objV) = y
			Else
				mobjCoordY.Item(objV) = mobjCoordY.Item(objU)
			End If
			objU = objV
			objV = objOrderY.Succ(objU)
		Loop 
		
		Exit Sub
ErrorHandler: 
        Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoDominoLayout", False)
        Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	''' <summary>
	''' Assigns X labels in preorder by scanning the outgoing run from FirstOut to LastOut. The walk
	''' enters a neighbour only through the edge that is that neighbour's LastIn, so no node is
	''' labelled twice.
	''' </summary>
	Private Sub LabelX(ByRef objV As GmpNode, ByRef objPrelimX As GmpNodeMap, ByRef lngCount As Integer)
		On Error GoTo ErrorHandler
		
		Dim objEdge As GmpEdge
		Dim objW As GmpNode
		
		objPrelimX.Item(objV) = lngCount
		' lngCount is passed ByRef, so it keeps counting through the whole recursion: with
		' GridSize 100, the nodes entered get 0, 100, 200 and so on.
		lngCount = lngCount + mlngGridSize
		
		' Recursion stops at the target node. Every other node reached needs an outgoing run,
		' because HeadNode is called on the first edge before it is tested for Nothing.
		If Not objV Is mobjTargetNode Then
			objEdge = FirstOutEdge(objV)
			Do 
				objW = HeadNode(objEdge)
				If objEdge Is LastInEdge(objW) Then
					LabelX(objW, objPrelimX, lngCount)
				End If
				objEdge = NextOutEdge(objEdge)
			Loop While Not objEdge Is Nothing
		End If
		
		Exit Sub
ErrorHandler: 
        Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LabelX", False)
        Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	''' <summary>
	''' Mirror of LabelX: it scans from LastOut back to FirstOut and enters a neighbour through its
	''' FirstIn edge, so neighbours are labelled in the opposite order.
	''' </summary>
	Private Sub LabelY(ByRef objV As GmpNode, ByRef objPrelimY As GmpNodeMap, ByRef lngCount As Integer)
		On Error GoTo ErrorHandler
		
		Dim objEdge As GmpEdge
		Dim objW As GmpNode
		
		objPrelimY.Item(objV) = lngCount
		lngCount = lngCount + mlngGridSize
		
		If Not objV Is mobjTargetNode Then
			objEdge = LastOutEdge(objV)
			Do 
				objW = HeadNode(objEdge)
				If objEdge Is FirstInEdge(objW) Then
					LabelY(objW, objPrelimY, lngCount)
				End If
				objEdge = PredOutEdge(objEdge)
			Loop While Not objEdge Is Nothing
		End If
		
		Exit Sub
ErrorHandler: 
        Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LabelY", False)
        Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Private Function SortNodesByCoord(ByRef objCoords As GmpNodeMap) As GmpNodeList
		On Error GoTo ErrorHandler
		
		Dim objV As GmpNode
		Dim objResult As GmpNodeList
		
		' The Sort call reorders the caller's map itself. The loop then copies its nodes into a
		' new list in the order the map enumerates them.
		Call objCoords.Sort(Nothing, False)
		
		objResult = New GmpNodeList
		For	Each objV In objCoords
			Call objResult.InsertLast(objV)
		Next objV
		SortNodesByCoord = objResult
		
		Exit Function
ErrorHandler: 
        Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SortNodesByCoord", False)
        Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	Private Sub Class_Initialize_Renamed()
		On Error GoTo ErrorHandler
		
		mobjGraph = Nothing
		mobjOrder = Nothing
		mobjLayout = Nothing
		
		' Both labelling walks and both compaction passes move in steps of this size.
		mlngGridSize = 100
		
		mobjSourceEdge = Nothing
		mobjSourceNode = Nothing
		mobjTargetEdge = Nothing
		mobjTargetNode = Nothing
		
		mobjFirstOutEdge = New GmpNodeMap
		mobjLastOutEdge = New GmpNodeMap
		mobjFirstInEdge = New GmpNodeMap
		mobjLastInEdge = New GmpNodeMap
		
		mobjCoordX = New GmpNodeMap
		mobjCoordY = New GmpNodeMap
		
		Exit Sub
ErrorHandler:
        Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Public Sub New()
		Call Class_Initialize_Renamed()
	End Sub
	
	''' <summary>
	''' Releases every reference. Unlike the other members, a failure here is shown through
	''' DisplaySavedErrAsException instead of being raised again.
	''' </summary>
	Private Sub Class_Terminate_Renamed()
		On Error GoTo ErrorHandler
		
		mobjGraph = Nothing
		mobjOrder = Nothing
		mobjLayout = Nothing
		
		mobjSourceEdge = Nothing
		mobjSourceNode = Nothing
		mobjTargetEdge = Nothing
		mobjTargetNode = Nothing
		
		mobjFirstOutEdge = Nothing
		mobjLastOutEdge = Nothing
		mobjFirstInEdge = Nothing
		mobjLastInEdge = Nothing
		
		mobjCoordX = Nothing
		mobjCoordY = Nothing
		
		Exit Sub
ErrorHandler: 
        Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        Call MGlobals.TheErrorManager.DisplaySavedErrAsException()
	End Sub
	
End Class

Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
Imports i2.Notebook.GraphPack


''' <summary>
''' Pairs an original graph G with a working copy H. Arrays indexed by element Index map each way,
''' and each G edge maps to the chain of H edges that together replace it.
''' </summary>
Public Class GdpPlaneGraphCopy

	Const strCOMPONENT_NAME As String = "GdpPlaneGraphCopy"

	Private mobjGraphG As GmpGraph
	Private mobjGraphH As GmpGraph
	Private mobjNodeInG_To_NodeInH() As GmpNode
	Private mobjNodeInH_To_NodeInG() As GmpNode
	Private mobjEdgeInG_To_ChainInH() As GmpEdgeList
	Private mobjEdgeInH_To_ChainInH() As GmpEdgeList
	Private mobjEdgeInH_To_EdgeInG() As GmpEdge
	
	
	' @created 6 October 2000
	' @param Graph the graph to be copied
	' @desc
	'	Copy the graph <p Graph>, and set up all the companion objects to the copied
	'	graph. The edges in ExcludeEdges, and their reversals, are removed from
	'	the copied graph.
	Public Sub Initialise(ByRef Graph As GmpGraph, Optional ByRef ExcludeEdges As GmpEdgeList = Nothing)
		On Error GoTo ErrorHandler
		
		Dim objEdgeInG As GmpEdge
		Dim objEdgeInH, objEdgeInGReversal As GmpEdge
		Dim objNodeInG, objNodeInH As GmpNode
		Dim objChain As GmpEdgeList
		Dim objExcludedEdges As GmpEdgeList
		
		mobjGraphG = Graph
		' The array sizes below depend on H's indexes, so the copy must exist before
		' CheckArraySizeG and CheckArraySizeH run.
		mobjGraphH = mobjGraphG.Copy
		
		CheckArraySizeG()
		CheckArraySizeH()
		
		For Each objNodeInH In mobjGraphH.Nodes
			' NodeProp and EdgeProp of the copy give back the original element, which fills both
			' directions of the mapping.
			objNodeInG = CType(mobjGraphH.NodeProp(objNodeInH), GmpNode)
			mobjNodeInG_To_NodeInH(objNodeInG.Index) = objNodeInH
			mobjNodeInH_To_NodeInG(objNodeInH.Index) = objNodeInG
		Next
		
		For Each objEdgeInH In mobjGraphH.Edges
			objEdgeInG = CType(mobjGraphH.EdgeProp(objEdgeInH), GmpEdge)
			objChain = New GmpEdgeList
			objChain.InsertLast(objEdgeInH)
			' The same list object is stored for the G edge and the H edge. Later splits extend it
			' through either array and are seen through both.
			mobjEdgeInG_To_ChainInH(objEdgeInG.Index) = objChain
			mobjEdgeInH_To_ChainInH(objEdgeInH.Index) = objChain
			mobjEdgeInH_To_EdgeInG(objEdgeInH.Index) = objEdgeInG
		Next
		
		' Reversals are added so both directions of every excluded edge leave H. The Contains test
		' stops a pair listed in both directions from being queued twice.
		If Not ExcludeEdges Is Nothing Then
			objExcludedEdges = ExcludeEdges.Copy
			For Each objEdgeInG In ExcludeEdges
				objEdgeInGReversal = objEdgeInG.Reversal
				If Not objExcludedEdges.Contains(objEdgeInGReversal) Then
					objExcludedEdges.InsertLast(objEdgeInGReversal)
				End If
			Next
			While objExcludedEdges.Count > 0
				objEdgeInG = objExcludedEdges.PopFirst
				objChain = mobjEdgeInG_To_ChainInH(objEdgeInG.Index)
				objEdgeInH = objChain.First
				' The G edge keeps an empty chain rather than Nothing. NewEdgeChain can later
				' refill it, and until then TransformLayout adds no bends for it.
				objChain.Clear()
				mobjEdgeInH_To_ChainInH(objEdgeInH.Index) = Nothing
				mobjEdgeInH_To_EdgeInG(objEdgeInH.Index) = Nothing
				mobjGraphH.DeleteEdge(objEdgeInH)
			End While
		End If
		
		Exit Sub
ErrorHandler: 
		' Errors are saved under this component and method name, then raised again to the caller.
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	
	Private Sub CheckArraySizeG(Optional ByRef lngIncEdges As Integer = 0, Optional ByRef lngIncNodes As Integer = 0)
		On Error GoTo ErrorHandler
		
		Dim lngOldUBound As Integer
		Dim lngNewUBound As Integer
		
		lngOldUBound = UBound(Me.mobjEdgeInG_To_ChainInH)
		' Grows with 500 spare slots so that not every call needs a ReDim. Example: an EdgeIndex
		' of 10 with a bound of 1 gives a new bound of 510.
		lngNewUBound = mobjGraphG.EdgeIndex + lngIncEdges
		If lngNewUBound > lngOldUBound Then
			lngNewUBound = lngNewUBound + 500
			ReDim Preserve mobjEdgeInG_To_ChainInH(lngNewUBound)
		End If
		
		lngOldUBound = UBound(Me.mobjNodeInG_To_NodeInH)
		lngNewUBound = mobjGraphG.NodeIndex + lngIncNodes
		If lngNewUBound > lngOldUBound Then
			lngNewUBound = lngNewUBound + 500
			ReDim Preserve mobjNodeInG_To_NodeInH(lngNewUBound)
		End If
		
		Exit Sub
ErrorHandler: 
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CheckArraySizeG", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	
	Private Sub CheckArraySizeH(Optional ByRef lngIncEdges As Integer = 0, Optional ByRef lngIncNodes As Integer = 0)
		On Error GoTo ErrorHandler
		
		Dim lngOldUBound As Integer
		Dim lngNewUBound As Integer
		
		lngOldUBound = UBound(Me.mobjEdgeInH_To_ChainInH)
		' The increments reserve room for elements the next graph call creates, because the arrays
		' are written right after that call.
		lngNewUBound = mobjGraphH.EdgeIndex + lngIncEdges
		If lngNewUBound > lngOldUBound Then
			lngNewUBound = lngNewUBound + 500
			ReDim Preserve mobjEdgeInH_To_ChainInH(lngNewUBound)
			ReDim Preserve mobjEdgeInH_To_EdgeInG(lngNewUBound)
		End If
		
		lngOldUBound = UBound(Me.mobjNodeInH_To_NodeInG)
		lngNewUBound = mobjGraphH.NodeIndex + lngIncNodes
		If lngNewUBound > lngOldUBound Then
			lngNewUBound = lngNewUBound + 500
			ReDim Preserve mobjNodeInH_To_NodeInG(lngNewUBound)
		End If
		
		Exit Sub
ErrorHandler: 
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CheckArraySizeH", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	
	Private Sub Class_Initialize_Renamed()
		On Error GoTo ErrorHandler
		
		' Set the graph members to nothing
		mobjGraphG = Nothing
		mobjGraphH = Nothing
		
		' Arrays start with bound 1 so that UBound in CheckArraySizeG and CheckArraySizeH works
		' before the first growth.
		ReDim mobjEdgeInG_To_ChainInH(1)
		ReDim mobjNodeInG_To_NodeInH(1)
		ReDim mobjEdgeInH_To_ChainInH(1)
		ReDim mobjEdgeInH_To_EdgeInG(1)
		ReDim mobjNodeInH_To_NodeInG(1)
		
		Exit Sub
ErrorHandler: 
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Public Sub New()
        MyBase.New()
		Call Class_Initialize_Renamed()
	End Sub
	
	Private Sub Class_Terminate_Renamed()
		On Error GoTo ErrorHandler
		
		' Release references to external objects
		mobjGraphG = Nothing
		
		mobjGraphH.Clear()
		
		mobjGraphH = Nothing
		
		Exit Sub
ErrorHandler: 
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
		Call MGlobals.TheErrorManager.DisplaySavedErrAsException()
	End Sub
	
	Public ReadOnly Property OriginalGraph() As GmpGraph
		Get
			On Error GoTo ErrorHandler
			
			OriginalGraph = mobjGraphG
			
			Exit Property
ErrorHandler: 
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OriginalGraph(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	' @created 6 October 2000
	' @param
	'	Input Node in the copied graph
	' @desc
	'	Get the node in the original graph corresponding to Node, a node in the
	'	copied graph. Return Nothing if it's a dummy node.
	Public Default ReadOnly Property OriginalNode(ByVal Node As GmpNode) As GmpNode
		Get
			On Error GoTo ErrorHandler
			
			' Node must belong to H, because its index is used directly. Nothing marks a split
			' point added by SplitMapEdge.
			OriginalNode = mobjNodeInH_To_NodeInG(Node.Index)
			
			Exit Property
ErrorHandler: 
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OriginalNode(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	' @created 6 October 2000
	' @param
	'	Input Edge in the copied graph
	' @desc
	'	Get the original edge of which the given edge is a split, in the original
	'	graph. Return Nothing if it's a dummy edge.
	Public ReadOnly Property OriginalEdge(ByVal Edge As GmpEdge) As GmpEdge
		Get
			On Error GoTo ErrorHandler
			
			' Nothing for edges added by AugmentGraph or SplitFace.
			OriginalEdge = mobjEdgeInH_To_EdgeInG(Edge.Index)
			
			Exit Property
ErrorHandler: 
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OriginalEdge(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	' @created 6 October 2000
	' @desc
	'	Get the copy of the original graph.
	Public ReadOnly Property CopyGraph() As GmpGraph
		Get
			On Error GoTo ErrorHandler
			
			CopyGraph = mobjGraphH
			
			Exit Property
ErrorHandler: 
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CopyGraph(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	' @created 6 October 2000
	' @param NodeInOriginal a node in the original graph
	' @desc
	'	Get the corresponding node in the copy graph.
	Public ReadOnly Property CopyNode(ByVal NodeInOriginal As GmpNode) As GmpNode
		Get
			On Error GoTo ErrorHandler
			
			CopyNode = mobjNodeInG_To_NodeInH(NodeInOriginal.Index)
			
			Exit Property
ErrorHandler: 
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CopyNode(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	' @created 6 October 2000
	' @desc
	'	Get the edge chain corresponding to EdgeInOriginal .
	Public ReadOnly Property CopyChain(ByVal EdgeInOriginal As GmpEdge) As GmpEdgeList
		Get
			On Error GoTo ErrorHandler
			
			' Returns the stored list itself, so changing it changes the mapping. It is empty for
			' excluded edges until NewEdgeChain refills it.
			CopyChain = mobjEdgeInG_To_ChainInH(EdgeInOriginal.Index)
			
			Exit Property
ErrorHandler: 
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CopyChain(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	' @created 6 October 2000
	' @param Edge an edge in the copied graph
	' @desc
	'	Get the chain of edges in the copied graph that Edge belongs to.
	Public ReadOnly Property Chain(ByVal Edge As GmpEdge) As GmpEdgeList
		Get
			On Error GoTo ErrorHandler
			
			' Nothing for the copy of an excluded edge, since Initialise deleted it.
			Chain = mobjEdgeInH_To_ChainInH(Edge.Index)
			
			Exit Property
ErrorHandler: 
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Chain(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	' @created 6 October 2000
	' @param Node a node in the copy graph
	' @desc
	'	Test if Node is a dummy, with no node in the original graph.
	Public ReadOnly Property IsDummyNode(ByVal Node As GmpNode) As Boolean
		Get
			On Error GoTo ErrorHandler
			
			IsDummyNode = mobjNodeInH_To_NodeInG(Node.Index) Is Nothing
			
			Exit Property
ErrorHandler: 
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsDummyNode(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	' @created 6 October 2000
	' @param Edge an edge in the copy graph
	' @desc
	'	Test if Edge has no corresponding edge in the original graph.
	Public ReadOnly Property IsDummyEdge(ByVal Edge As GmpEdge) As Boolean
		Get
			On Error GoTo ErrorHandler
			
			IsDummyEdge = mobjEdgeInH_To_EdgeInG(Edge.Index) Is Nothing
			
			Exit Property
ErrorHandler: 
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsDummyEdge(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	Public Function SubGraph(ByRef SubGraphModule As _IGdpSubGraphModule) As GmpEdges
		On Error GoTo ErrorHandler
		
		Exit Function
ErrorHandler: 
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SubGraph", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	Public Function AugmentGraph(ByRef AugmentationModule As _IGdpAugmentationModule) As GmpEdges
		On Error GoTo ErrorHandler
		
		Dim objChain As GmpEdgeList
		Dim objEdgeInH As GmpEdge
		Dim objNewEdges As GmpEdgeList = New GmpEdgeList
		
		' The module adds edges to H and reports them in objNewEdges. Their indexes are only known
		' afterwards, so the size check follows the call.
		AugmentationModule.DoCommand(mobjGraphH, objNewEdges)
		
		CheckArraySizeH()
		For Each objEdgeInH In objNewEdges
			objChain = New GmpEdgeList
			objChain.InsertLast(objEdgeInH)
			mobjEdgeInH_To_ChainInH(objEdgeInH.Index) = objChain
			' Added edges are dummies, each in a chain of its own with no G edge.
			mobjEdgeInH_To_EdgeInG(objEdgeInH.Index) = Nothing
		Next
		
		Exit Function
ErrorHandler: 
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AugmentGraph", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	' @created 6 October 2000
	' @param OriginalLayout The original layout to be transformed to
	'	match the copy layout.
	' @param CopyLayout The copy layout based on which the node positions
	'	and bends in the copy graph are assigned to the original layout.
	' @desc
	'	All the node coords and bend positions in the copied graph is
	'	transformed to the original graph.
	Public Sub TransformLayout(ByRef OriginalLayout As GdpLayout, ByRef CopyLayout As GdpLayout)
		On Error GoTo ErrorHandler
		
		Dim objNodeInG As GmpNode
		Dim objNodeInH As GmpNode
		Dim objEdgeInG As GmpEdge
		Dim objEdgeInH As GmpEdge
		Dim lngBend As Integer
		Dim objChainInH As GmpEdgeList
		Dim ptNodePosInH As GmpPoint
		Dim ptBendPosInH As GmpPoint
		
		' First transform node positions
		For Each objNodeInG In mobjGraphG.Nodes
			objNodeInH = CopyNode(objNodeInG)
			ptNodePosInH = CopyLayout(objNodeInH)
			OriginalLayout.NodeX(objNodeInG) = ptNodePosInH.x
			OriginalLayout.NodeY(objNodeInG) = ptNodePosInH.y
		Next
		
		' Old bends are cleared first so repeated calls do not pile them up.
		Call OriginalLayout.RemoveAllBends()
		
		' Now add all the bends to the original layout
		For Each objEdgeInG In mobjGraphG.Edges
			' Only the lower-indexed edge of each reversal pair is taken, so each connection's
			' bends are added once.
			If objEdgeInG.Index < objEdgeInG.Reversal.Index Then
				objChainInH = CopyChain(objEdgeInG)
				For Each objEdgeInH In objChainInH
					For lngBend = 1 To CopyLayout.BendCount(objEdgeInH)
						ptBendPosInH = CopyLayout.BendPoint(objEdgeInH, lngBend)
						OriginalLayout.AddBend(objEdgeInG, 0, ptBendPosInH.x, ptBendPosInH.y)
					Next lngBend
					' A dummy target is a split point from SplitMapEdge and becomes a bend. The
					' last piece ends at a real node and adds none.
					If IsDummyNode(objEdgeInH.Target) Then
						ptBendPosInH = CopyLayout(objEdgeInH.Target)
						OriginalLayout.AddBend(objEdgeInG, 0, ptBendPosInH.x, ptBendPosInH.y)
					End If
				Next
			End If
		Next 
		
		Exit Sub
ErrorHandler: 
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TransformLayout", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Public Function SplitMapEdge(ByRef Edge As GmpEdge) As GmpEdge
		On Error GoTo ErrorHandler
		
		Dim objSplitEdge As GmpEdge
		Dim objEdgeInG As GmpEdge
		Dim objNodeInG As GmpNode
		Dim objEdgeInGReversal As GmpEdge
		Dim objNewEdgeInGReversal As GmpEdge
		Dim objChain As GmpEdgeList
		
		' Reserves room for one new node and two new edges, the split edge and its reversal. Edge
		' is an edge of H: it is passed to H's SplitMapEdge and indexes the H arrays.
		CheckArraySizeH(2,1)
		objEdgeInG = Edge
		objEdgeInGReversal = objEdgeInG.Reversal
		objSplitEdge = mobjGraphH.SplitMapEdge(objEdgeInG)
		objNewEdgeInGReversal = objSplitEdge.Reversal
		
		objNodeInG = objSplitEdge.Source
		' The new middle node is the split edge's source and has no original. This makes it a
		' dummy for IsDummyNode and TransformLayout.
		mobjNodeInH_To_NodeInG(objNodeInG.Index) = Nothing
		
		objChain = mobjEdgeInH_To_ChainInH(objEdgeInG.Index)
		mobjEdgeInH_To_ChainInH(objSplitEdge.Index) = objChain
		' Inserting after Edge here, and before its reversal below, keeps each chain ordered along
		' its own direction. Both new pieces inherit the original edge.
		objChain.InsertAfter(objSplitEdge, objEdgeInG)
		mobjEdgeInH_To_EdgeInG(objSplitEdge.Index) = mobjEdgeInH_To_EdgeInG(objEdgeInG.Index)
		
		objChain = mobjEdgeInH_To_ChainInH(objEdgeInGReversal.Index)
		mobjEdgeInH_To_ChainInH(objNewEdgeInGReversal.Index) = objChain
		objChain.InsertBefore(objNewEdgeInGReversal, objEdgeInGReversal)
		mobjEdgeInH_To_EdgeInG(objNewEdgeInGReversal.Index) = mobjEdgeInH_To_EdgeInG(objEdgeInGReversal.Index)
		
		SplitMapEdge = objSplitEdge
		
		Exit Function
ErrorHandler: 
        Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SplitMapEdge", False)
        Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	' @created 6 October 2000
	' @param
	'	Edge1 and Edge2 the two edges determining the face in the
	'	copy graph to be split.
	' @desc
	'	Split the face between Edge1 and Edge2 in the copy graph. Set up the
	'	companion objects. (The nodes are mapping to the same nodes
	'	respectively.)
	Public Function SplitFace(ByRef Edge1 As GmpEdge, ByRef Edge2 As GmpEdge) As GmpEdge
		On Error GoTo ErrorHandler
		
		Dim objNewEdge As GmpEdge
		Dim objNewEdgeReversal As GmpEdge
		Dim objNewChain As GmpEdgeList
		
		CheckArraySizeH(2)
		' The new edge and its reversal get separate one-edge chains and no original, so they
		' belong to no G edge's chain.
		objNewEdge = mobjGraphH.SplitFace(Edge1, Edge2)
		objNewEdgeReversal = objNewEdge.Reversal
		objNewChain = New GmpEdgeList
		objNewChain.InsertLast(objNewEdge)
		mobjEdgeInH_To_ChainInH(objNewEdge.Index) = objNewChain
		mobjEdgeInH_To_EdgeInG(objNewEdge.Index) = Nothing
		objNewChain = New GmpEdgeList
		objNewChain.InsertLast(objNewEdgeReversal)
		mobjEdgeInH_To_ChainInH(objNewEdgeReversal.Index) = objNewChain
		mobjEdgeInH_To_EdgeInG(objNewEdgeReversal.Index) = Nothing
		
		SplitFace = objNewEdge
		
		Exit Function
ErrorHandler: 
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SplitFace", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	' @created 6 October 2000
	' @param
	'	EdgeInOriginal the edge in the original graph to be represented by
	'	a chain of edges in the copy graph.
	'	FromEdge, ToEdge two edges in the copy graph representing the
	'	end edges of the chain in the faces to be split.
	'	Crossings an ordered list of immediate crossings edges in the copy
	'	graph with which the required chain intersects before reaching the
	'	ToEdge face.
	' @desc
	'	Set up a companion chain for EdgeInOriginal in the copy graph. This
	'	chain is constructed by repetitive SplitFaces and SplitEdges.
	Public Sub NewEdgeChain(ByRef EdgeInOriginal As GmpEdge, ByRef FromEdge As GmpEdge, ByRef ToEdge As GmpEdge, ByRef Crossings As GmpEdgeList)
		On Error GoTo ErrorHandler
		
		Dim objNewEdge As GmpEdge
		Dim objSplitEdge As GmpEdge
		Dim objEdgeInH As GmpEdge
		Dim objEdgeInG As GmpEdge
		
		' Example: two crossings give two dummy nodes and three new pieces appended to
		' EdgeInOriginal's chain, plus three on its reversal's chain. With no crossings, one face
		' split joins FromEdge to ToEdge.
		objEdgeInH = FromEdge
		For Each objEdgeInG In Crossings
			' Crossings must be in path order. Each split edge closes the current face, and the
			' crossing's reversal opens the next one.
			objSplitEdge = SplitMapEdge(objEdgeInG)
			objNewEdge = SplitFaceInH(objEdgeInH, objSplitEdge, EdgeInOriginal)
			objEdgeInH = objEdgeInG.Reversal
		Next
		
		objNewEdge = SplitFaceInH(objEdgeInH, ToEdge, EdgeInOriginal)
		
		Exit Sub
ErrorHandler: 
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NewEdgeChain", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	' @created 19 September 2000
	' @param
	'	objSourceEdgeInH and objTargetEdgeInH, two edges in the copied graph
	'	that bound the face to be split.
	'	objEdgeInG, the edge in the original graph whose chain receives the
	'	new edge; its reversal's chain receives the new edge's reversal.
	' @return
	'	objNewEdgeInH, the new edge added by splitting the face.
	' @desc
	'	Split the face in the copied graph described above and set up all the
	'	companion objects.
	
	Private Function SplitFaceInH(ByRef objSourceEdgeInH As GmpEdge, ByRef objTargetEdgeInH As GmpEdge, ByRef objEdgeInG As GmpEdge) As GmpEdge
		On Error GoTo ErrorHandler
		
		Dim objChain As GmpEdgeList
		Dim objNewEdgeInH As GmpEdge
		Dim objNewEdgeInHReversal As GmpEdge
		Dim objNewChain As GmpEdgeList
		Dim objEdgeInGReversal As GmpEdge
		
		CheckArraySizeH(2)
		objNewEdgeInH = mobjGraphH.SplitFace(objSourceEdgeInH, objTargetEdgeInH)
		objNewEdgeInHReversal = objNewEdgeInH.Reversal
		' EdgeInOriginal and its reversal must already have chains, as Initialise gives every G
		' edge.
		objChain = mobjEdgeInG_To_ChainInH(objEdgeInG.Index)
		mobjEdgeInH_To_ChainInH(objNewEdgeInH.Index) = objChain
		' Appending here and prepending the reversal below keeps both chains in walking order.
		' TransformLayout follows that order when adding bends.
		objChain.InsertLast(objNewEdgeInH)
		mobjEdgeInH_To_EdgeInG(objNewEdgeInH.Index) = objEdgeInG
		objEdgeInGReversal = objEdgeInG.Reversal
		objNewChain = mobjEdgeInG_To_ChainInH(objEdgeInGReversal.Index)
		mobjEdgeInH_To_ChainInH(objNewEdgeInHReversal.Index) = objNewChain
		objNewChain.InsertFirst(objNewEdgeInHReversal)
		mobjEdgeInH_To_EdgeInG(objNewEdgeInHReversal.Index) = objEdgeInGReversal
		SplitFaceInH = objNewEdgeInH
		
		Exit Function
ErrorHandler: 
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SplitFaceInH", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	
End Class

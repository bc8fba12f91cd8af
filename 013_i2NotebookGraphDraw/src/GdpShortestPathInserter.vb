' Inserts a list of edges of the original graph into a planar copy graph by routing each one along
' a shortest path of face crossings. DoCommand first builds a dual graph D of the copy graph H, in
' which each node carries a face of H and each edge carries the H edge it crosses. For each
' insertion edge it picks the cheapest route through D, turns it into a list of crossed H edges,
' and has the copy graph build the chain. It then patches D in place so that the next insertion
' sees the faces and edges the chain created. OuterEdge must be set before DoCommand if routing
' around the outer face is to be discouraged.
Option Strict Off
Option Explicit On

Imports i2.Notebook.GraphPack


Public Class GdpShortestPathInserter

Implements _IGdpEdgeInsertionModule


Const strCOMPONENT_NAME As String = "GdpShortestPathInserter"

' DoCommand data
Private mobjCopyGraph As GdpPlaneGraphCopy
''' <summary>
''' The caller's list. DoCommand only consumes a copy of it.
''' </summary>
Private mobjInsertionEdges As GmpEdgeList

Private mobjGraphG As GmpGraph
''' <summary>
''' H is the copy graph that receives the chains. G is the original graph that the insertion edges
''' belong to.
''' </summary>
Private mobjGraphH As GmpGraph

' information related to the outer face
Private mobjOuterEdgeInH As GmpEdge
''' <summary>
''' Taken once from OuterEdge when DoCommand starts. It stays Nothing if OuterEdge was never set.
''' </summary>
Private mobjOuterFaceInH As GmpFace

' dual map of h
Private mobjEdgeInH_To_EdgeInD As GmpEdgeMap
''' <summary>
''' These maps invert the properties stored in D, so that a face or edge of H can reach its dual
''' counterpart directly. Both must be updated whenever D gains nodes or edges.
''' </summary>
Private mobjFaceInH_To_NodeInD As GmpFaceMap

''' <summary>
''' Owned by this instance. It is built by MakeDualMap and then edited incrementally as chains are
''' inserted.
''' </summary>
Private mobjGraphD As GmpGraph


Private Sub Class_Initialize_Renamed()
On Error GoTo ErrorHandler

	mobjCopyGraph = Nothing
	mobjInsertionEdges = Nothing
	
	mobjGraphG = Nothing
	mobjGraphH = Nothing
	
	mobjOuterEdgeInH = Nothing
	mobjOuterFaceInH = Nothing
	
	mobjEdgeInH_To_EdgeInD = Nothing
	mobjFaceInH_To_NodeInD = Nothing
	mobjGraphD = Nothing

	Exit Sub

ErrorHandler:

   	Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
   	Call TheErrorManager().ReRaiseSavedErr(False)
End Sub

Public Sub New()

	Class_Initialize_Renamed()
End Sub

Private Sub Class_Terminate_Renamed()
On Error GoTo ErrorHandler

	mobjCopyGraph = Nothing
	mobjInsertionEdges = Nothing
	
	mobjGraphG = Nothing
	mobjGraphH = Nothing
	
	mobjOuterEdgeInH = Nothing
	mobjOuterFaceInH = Nothing
	
	mobjEdgeInH_To_EdgeInD = Nothing
	mobjFaceInH_To_NodeInD = Nothing
	If mobjGraphD Is Nothing = False Then
		Call mobjGraphD.Clear
	End If
	mobjGraphD = Nothing

	Exit Sub

ErrorHandler:

   	Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
   	Call TheErrorManager().DisplaySavedErrAsException
End Sub


''' <summary>
''' Returns H, the working copy graph, rather than the GdpPlaneGraphCopy wrapper. It is Nothing
''' until DoCommand has run.
''' </summary>
Public ReadOnly Property CopyGraph() As GmpGraph
	Get
On Error GoTo ErrorHandler
		CopyGraph = mobjGraphH

   Exit Property

ErrorHandler:

   	Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "CopyGraph(Get)", False)
   	Call TheErrorManager().ReRaiseSavedErr(False)
	End Get
End Property


''' <summary>
''' An edge of H whose adjacent face is treated as the outer face. It must be set before DoCommand
''' to have any effect.
''' </summary>
Public Property OuterEdge() As GmpEdge
	Get
On Error GoTo ErrorHandler
		OuterEdge = mobjOuterEdgeInH

   Exit Property

ErrorHandler:

   	Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "OuterEdge(Get)", False)
   	Call TheErrorManager().ReRaiseSavedErr(False)
	End Get
	Set(ByVal Value As GmpEdge)
On Error GoTo ErrorHandler
		mobjOuterEdgeInH = Value

   Exit Property

ErrorHandler:

   	Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "OuterEdge(Set)", False)
   	Call TheErrorManager().ReRaiseSavedErr(False)
	End Set
End Property


Private ReadOnly Property _IGdpEdgeInsertionModule_CopyGraph() As GmpGraph
	Get
On Error GoTo ErrorHandler
		_IGdpEdgeInsertionModule_CopyGraph = mobjGraphH

   Exit Property

ErrorHandler:

   	Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "IGdpEdgeInsertionModule_CopyGraph(Get)", False)
   	Call TheErrorManager().ReRaiseSavedErr(False)
	End Get
End Property


''' <summary>
''' Returns the list exactly as it was passed to DoCommand.
''' </summary>
Public ReadOnly Property InsertionEdges() As GmpEdgeList
	Get
On Error GoTo ErrorHandler
		InsertionEdges = mobjInsertionEdges

   Exit Property

ErrorHandler:

   	Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "IGdpEdgeInsertionModule_InsertionEdges(Get)", False)
   	Call TheErrorManager().ReRaiseSavedErr(False)
	End Get
End Property




' Public Interface

Public Sub DoCommand(ByRef CopyGraph As GdpPlaneGraphCopy, ByRef InsertionEdges As GmpEdgeList)
On Error GoTo ErrorHandler

	' Each insertion edge appears in the list with its reversal. The loop below pops one direction
	' and drops the other, so each undirected edge becomes one chain. D must be complete before
	' the first insertion, because every insertion both reads and updates it.
	mobjCopyGraph = CopyGraph
	mobjInsertionEdges = InsertionEdges
	
	mobjGraphG = mobjCopyGraph.OriginalGraph
	mobjGraphH = mobjCopyGraph.CopyGraph
	
	Call MakeDualMapD()
	Call FindOuterFaceInH()
	
	Dim objCopyInsertionEdges As GmpEdgeList
	Dim objEdgeInG As GmpEdge
	
	' Working on a copy leaves the caller's list unchanged by the popping below.
	objCopyInsertionEdges = mobjInsertionEdges.Copy
	
	Do While objCopyInsertionEdges.Count > 0
		objEdgeInG = objCopyInsertionEdges.PopFirst
		Call objCopyInsertionEdges.Remove(objEdgeInG.Reversal)
		Call InsertEdgeInG(objEdgeInG)
	Loop
	
	Exit Sub

ErrorHandler:

   	Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "DoCommand", False)
   	Call TheErrorManager().ReRaiseSavedErr(False)
End Sub

Private Sub MakeDualMapD()
On Error GoTo ErrorHandler

	' The dual graph stores, as node properties, the H faces and, as edge properties, the H edges.
	' The two loops build the reverse lookups from those properties.
	mobjGraphD = GmpSingletons.TheGraphManager().MakeDualMap(mobjGraphH, False)
	
	Dim objEdgeInH As GmpEdge
	Dim objEdgeInD As GmpEdge
	Dim objNodeInD As GmpNode
	Dim objFaceInH As GmpFace

	mobjEdgeInH_To_EdgeInD = New GmpEdgeMap
	
	For	Each objEdgeInD In mobjGraphD.Edges
		objEdgeInH = CType(mobjGraphD.EdgeProp(objEdgeInD), GmpEdge)
		mobjEdgeInH_To_EdgeInD.Item(objEdgeInH) = objEdgeInD
	Next
	
	mobjFaceInH_To_NodeInD = New GmpFaceMap
	
	For	Each objNodeInD In mobjGraphD.Nodes
		objFaceInH = CType(mobjGraphD.NodeProp(objNodeInD), GmpFace)
		mobjFaceInH_To_NodeInD.Item(objFaceInH) = objNodeInD
	Next

Exit Sub

ErrorHandler:

   	Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "MakeDualMapD", False)
   	Call TheErrorManager().ReRaiseSavedErr(False)
End Sub


Private Sub FindOuterFaceInH()
On Error GoTo ErrorHandler

	' With no outer edge there is no outer face. In that case no dual edge gets the large penalty
	' in FindShortestPathInD.
	If mobjOuterEdgeInH Is Nothing Then
		mobjOuterFaceInH = Nothing
	Else
		mobjOuterFaceInH = mobjOuterEdgeInH.AdjFace
	End If

Exit Sub

ErrorHandler:

   	Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "FindOuterFaceInH", False)
   	Call TheErrorManager().ReRaiseSavedErr(False)
End Sub


Private Sub InsertEdgeInG(ByRef objEdgeInG As GmpEdge)
On Error GoTo ErrorHandler

	Dim objShortestPathInH As GmpEdgeList
	Dim objSourceEdgeInH As GmpEdge
	Dim objTargetEdgeInH As GmpEdge
	
	Dim objSourceInH As GmpNode
	Dim objTargetInH As GmpNode
	
	' These are ByRef outputs of FindShortestPathInH. They stay Nothing if no adjacent edge of an
	' endpoint lies on the chosen face.
	objSourceEdgeInH = Nothing
	objTargetEdgeInH = Nothing

	objSourceInH = mobjCopyGraph.CopyNode(objEdgeInG.Source)
	objTargetInH = mobjCopyGraph.CopyNode(objEdgeInG.Target)

	objShortestPathInH = FindShortestPathInH(objSourceInH, objTargetInH, objSourceEdgeInH, objTargetEdgeInH)
	' The source and target edges tell NewEdgeChain which face the chain leaves from at each
	' endpoint. The path lists the H edges it must cross, in order.
	Call mobjCopyGraph.NewEdgeChain(objEdgeInG, objSourceEdgeInH, objTargetEdgeInH, objShortestPathInH)
	' Must follow NewEdgeChain, because it reads the chain that was just created in H.
	Call UpdateDualMapD(objEdgeInG)

	Exit Sub

ErrorHandler:

   	Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InsertEdgeInG", False)
   	Call TheErrorManager().ReRaiseSavedErr(False)
End Sub


Private Function FindShortestPathInH(ByRef objSourceInH As GmpNode, ByRef objTargetInH As GmpNode, ByRef objSourceEdgeInH As GmpEdge, ByRef objTargetEdgeInH As GmpEdge) As GmpEdgeList
On Error GoTo ErrorHandler

	Dim objEdgeInD As GmpEdge
	Dim objEdgeInH As GmpEdge
	Dim objSourceFaceInH As GmpFace
	Dim objTargetFaceInH As GmpFace

	Dim objShortestPathInD As GmpEdgeList
	Dim objShortestPathInH As GmpEdgeList
	
	objShortestPathInH  = New GmpEdgeList
	objShortestPathInD = FindShortestPathInD(objSourceInH, objTargetInH)
	
	' An empty dual path means no edge has to be crossed. The endpoints then share a face, and the
	' chain is drawn inside that face.
	If objShortestPathInD.Count > 0 Then
		objSourceFaceInH = CType(mobjGraphD.NodeProp(objShortestPathInD.First.Source), GmpFace)
		objTargetFaceInH = CType(mobjGraphD.NodeProp(objShortestPathInD.Last.Target), GmpFace)
	Else
		objTargetFaceInH = FindCommonFace(objSourceInH, objTargetInH)
		objSourceFaceInH = objTargetFaceInH
	End If
	
	' Finds the endpoint's edge that borders the chosen face, so that the chain starts in that
	' face.
	For	Each objEdgeInH In objSourceInH.AdjEdges
		If objEdgeInH.AdjFace Is objSourceFaceInH Then
			objSourceEdgeInH = objEdgeInH
			Exit For
		End If
	Next
	
	For	Each objEdgeInH In objTargetInH.AdjEdges
		If objEdgeInH.AdjFace Is objTargetFaceInH Then
			objTargetEdgeInH = objEdgeInH
			Exit For
		End If
	Next
	
	' Each dual edge's property is the H edge it crosses, so the D path converts one to one into H
	' edges.
	Do While objShortestPathInD.Count > 0
		objEdgeInD = objShortestPathInD.PopFirst
		objEdgeInH = CType(mobjGraphD.EdgeProp(objEdgeInD), GmpEdge)
		Call objShortestPathInH.InsertLast(objEdgeInH)
	Loop
	
	FindShortestPathInH = objShortestPathInH
	
	Exit Function

ErrorHandler:

   	Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "FindShortestPathInH", False)
   	Call TheErrorManager().ReRaiseSavedErr(False)
End Function


Private Function FindShortestPathInD(ByRef objSourceInH As GmpNode, ByRef objTargetInH As GmpNode) As GmpEdgeList
On Error GoTo ErrorHandler

	Dim objEdgeInH As GmpEdge
	Dim objFaceInH As GmpFace
	Dim objNodeInD As GmpNode

	Dim objSourceInD As GmpNode
	Dim objTargetInD As GmpNode
	Dim objEdgeInD As GmpEdge
	
	Dim lngInf As Double
	
	Dim objLengthD As GmpEdgeMap
	Dim objPredEdgeD As GmpNodeMap
	Dim objPredEdgeInD As GmpNodeMap
	Dim objShortestPathInD As GmpEdgeList
	
	objLengthD = New GmpEdgeMap
	objPredEdgeD = New GmpNodeMap
	objPredEdgeInD = New GmpNodeMap
	objShortestPathInD = New GmpEdgeList
	
	objSourceInD = Nothing
	objTargetInD = Nothing
	
	' The search starts from the first non-outer face around each endpoint. The outer face is used
	' only when every face around the endpoint is the outer face.
	For	Each objEdgeInH In objSourceInH.AdjEdges
		objFaceInH = objEdgeInH.AdjFace
		If (objFaceInH Is mobjOuterFaceInH) = False Then
			objSourceInD = CType(mobjFaceInH_To_NodeInD.Item(objFaceInH), GmpNode)
			Exit For
		End If
	Next
	If objSourceInD Is Nothing Then objSourceInD = CType(mobjFaceInH_To_NodeInD.Item(mobjOuterFaceInH), GmpNode)
	
	For	Each objEdgeInH In objTargetInH.AdjEdges
		objFaceInH = objEdgeInH.AdjFace
		If (objFaceInH Is mobjOuterFaceInH) = False Then
			objTargetInD = CType(mobjFaceInH_To_NodeInD.Item(objFaceInH), GmpNode)
			Exit For
		End If
	Next
	If objTargetInD Is Nothing Then objTargetInD = CType(mobjFaceInH_To_NodeInD.Item(mobjOuterFaceInH), GmpNode)
	
	' Every crossing costs 1 by default.
	Call objLengthD.InitGraph(mobjGraphD, 1.0)
	
	' Dual edges crossing the edges at either endpoint cost 0. This lets the search move freely
	' between the faces around an endpoint, so the start face picked above does not bias the
	' result.
	For	Each objEdgeInH In objSourceInH.AdjEdges
		objEdgeInD = CType(mobjEdgeInH_To_EdgeInD.Item(objEdgeInH), GmpEdge)
		objLengthD.Item(objEdgeInD) = 0.0
		objLengthD.Item(objEdgeInD.Reversal) = 0.0
	Next
	
	For	Each objEdgeInH In objTargetInH.AdjEdges
		objEdgeInD = CType(mobjEdgeInH_To_EdgeInD.Item(objEdgeInH), GmpEdge)
		objLengthD.Item(objEdgeInD) = 0.0
		objLengthD.Item(objEdgeInD.Reversal) = 0.0
	Next
	
	' This is ten times the number of dual edges, which is larger than any path made only of
	' unit-cost edges. For example, with 12 dual edges, crossing into the outer face costs 120,
	' while any other route costs less than 12.
	lngInf = 10 * mobjGraphD.EdgeCount
	
	' This runs after the zero-cost loops, so outer-face edges stay expensive even when they touch
	' an endpoint.
	If mobjOuterFaceInH Is Nothing = False Then

		For	Each objEdgeInH In mobjOuterFaceInH.AdjEdges
			objEdgeInD = CType(mobjEdgeInH_To_EdgeInD.Item(objEdgeInH), GmpEdge)
			objLengthD.Item(objEdgeInD) = lngInf
			objLengthD.Item(objEdgeInD.Reversal) = lngInf
		Next

	End If
	
	' Fills objPredEdgeInD with, for each reached dual node, the dual edge it was entered by.
	Call GmpSingletons.TheGraphManager().ShortestPath(mobjGraphD, objSourceInD, objLengthD, objPredEdgeD, objPredEdgeInD)
	
	objNodeInD = objTargetInD
	
	' Walks the predecessor edges back from the target's face to the source's face. Zero-cost
	' edges only rotate around an endpoint, so they are skipped. For example, costs 0, 1, 1, 0
	' along the walk keep just the two middle edges.
	Do While objNodeInD Is objSourceInD = False
		objEdgeInD = CType(objPredEdgeInD.Item(objNodeInD), GmpEdge)
		If objLengthD.Item(objEdgeInD) > 0.0 Then Call objShortestPathInD.InsertFirst(objEdgeInD)
		objNodeInD = objEdgeInD.Source
	Loop
	
	FindShortestPathInD = objShortestPathInD

	Exit Function

ErrorHandler:

   	Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "FindShortestPathInD", False)
   	Call TheErrorManager().ReRaiseSavedErr(False)
End Function


''' <summary>
''' Returns the first face around the target that also lies around the source. It returns Nothing if
''' the two endpoints share no face.
''' </summary>
Private Function FindCommonFace(ByRef objSourceInH As GmpNode, ByRef objTargetInH As GmpNode) As GmpFace
On Error GoTo ErrorHandler

	Dim objEdgeInH As GmpEdge
	Dim objFaceInH As GmpFace
	Dim objFaceListInH As GmpFaceList
	
	objFaceListInH = New GmpFaceList
	
	For	Each objEdgeInH In objSourceInH.AdjEdges
		Call objFaceListInH.InsertLast(objEdgeInH.AdjFace)
	Next
	
	For	Each objEdgeInH In objTargetInH.AdjEdges
		If objFaceListInH.Contains(objEdgeInH.AdjFace) Then
			FindCommonFace = objEdgeInH.AdjFace
			Exit Function
		End If
	Next

	Exit Function

ErrorHandler:

   	Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "FindCommonFace", False)
   	Call TheErrorManager().ReRaiseSavedErr(False)
End Function


Private Sub UpdateDualMapD(ByRef objEdgeInG As GmpEdge)
On Error GoTo ErrorHandler

	Dim objChainInH As GmpEdgeList
	Dim objEdgeInH As GmpEdge

	objChainInH = mobjCopyGraph.CopyChain(objEdgeInG)
	
	' Every chain edge except the last ends at an inner point of the chain, where a crossed H edge
	' was split in two. The face-cycle neighbours around that point give the existing piece and
	' its new partner. Every chain edge, including the last, also splits a face.
	For	Each objEdgeInH In objChainInH
		If (objEdgeInH Is objChainInH.Last) = False Then
			Call UpdateSplitEdgeInH(objEdgeInH.Reversal.FaceCyclePred, objEdgeInH.FaceCycleSucc)
		End If
		Call UpdateSplitFaceInH(objEdgeInH)
	Next
	
	Exit Sub

ErrorHandler:

   	Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "UpdateDualMapD", False)
   	Call TheErrorManager().ReRaiseSavedErr(False)
End Sub


Private Sub UpdateSplitEdgeInH(ByRef objEdgeInH As GmpEdge, ByRef objNewEdgeInH As GmpEdge)
On Error GoTo ErrorHandler

	Dim objReversalInH As GmpEdge
	Dim objNewReversalInH As GmpEdge
	
	Dim objEdgeInD As GmpEdge
	Dim objNewEdgeInD As GmpEdge
	Dim objReversalInD As GmpEdge

	' The new piece gets a dual pair parallel to the dual edge of the old piece. The two new dual
	' edges connect the same two face nodes.
	objReversalInH = objEdgeInH.Reversal
	objEdgeInD = CType(mobjEdgeInH_To_EdgeInD.Item(objEdgeInH), GmpEdge)
	objNewReversalInH = objNewEdgeInH.Reversal
	
	' The edge goes Before the old dual edge at one end and the reversal goes After it at the
	' other. This keeps the rotation at each dual node consistent with the opposite directions of
	' the two edges.
	objNewEdgeInD = mobjGraphD.CreateEdge2(objEdgeInD, objEdgeInD.Target, GmpGraphManager.GmpListPos.Before, objNewEdgeInH)
	mobjEdgeInH_To_EdgeInD.Item(objNewEdgeInH) = objNewEdgeInD
	objReversalInD = mobjGraphD.CreateEdge2(objEdgeInD.Reversal, objEdgeInD.Source, GmpGraphManager.GmpListPos.After, objNewReversalInH)
	mobjEdgeInH_To_EdgeInD.Item(objNewReversalInH) = objReversalInD
	' Pairs the two new dual edges so that each one's Reversal returns the other.
	Call mobjGraphD.SetReversal(objNewEdgeInD, objReversalInD)

	Exit Sub

ErrorHandler:

   	Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "UpdateSplitEdgeInH", False)
   	Call TheErrorManager().ReRaiseSavedErr(False)
End Sub


Private Sub UpdateSplitFaceInH(ByRef objNewEdgeInH As GmpEdge)
On Error GoTo ErrorHandler

	Dim objFaceInH As GmpFace
	Dim objReversalInH As GmpEdge
	Dim objFaceInH_Rev As GmpFace

	Dim objEdgeInD As GmpEdge
	Dim objReversalInD As GmpEdge
	Dim objPredInD As GmpEdge
	Dim objSuccInD As GmpEdge
	Dim objEdgeOnBeginFaceCycleInD As GmpEdge
	Dim objNewEdgeInD As GmpEdge

	Dim objNodeInD As GmpNode
	Dim objSplitNodeInD As GmpNode
	Dim objFaceInD As GmpFace
	Dim objNewEdgeInD_Rev As GmpEdge
	
	' objFaceInH is the face that the new chain edge created. It gets a fresh dual node. The
	' reversal's face keeps the existing node, objNodeInD.
	objFaceInH = objNewEdgeInH.AdjFace
	objReversalInH = objNewEdgeInH.Reversal
	objFaceInH_Rev = objReversalInH.AdjFace

	' These are the dual edges on either side of the reversal in its face cycle. They bound the
	' range of dual edges at objNodeInD that must move to the new node.
	objSuccInD = CType(mobjEdgeInH_To_EdgeInD.Item(objReversalInH.FaceCycleSucc), GmpEdge)
	objPredInD = CType(mobjEdgeInH_To_EdgeInD.Item(objReversalInH.FaceCyclePred), GmpEdge)
	objNodeInD = CType(mobjFaceInH_To_NodeInD.Item(objFaceInH_Rev), GmpNode)

	objSplitNodeInD = mobjGraphD.CreateNode(objFaceInH)
	mobjFaceInH_To_NodeInD.Item(objFaceInH) = objSplitNodeInD
	' Placed beside objPredInD in objNodeInD's rotation, because the loop below walks that
	' rotation starting from this edge.
	objReversalInD = mobjGraphD.CreateEdge2(objPredInD, objSplitNodeInD, GmpGraphManager.GmpListPos.Before, objReversalInH)
	mobjEdgeInH_To_EdgeInD.Item(objReversalInH) = objReversalInD
	objNewEdgeInD = mobjGraphD.CreateEdge(objSplitNodeInD, objNodeInD, objNewEdgeInH)
	mobjEdgeInH_To_EdgeInD.Item(objNewEdgeInH) = objNewEdgeInD
	Call mobjGraphD.SetReversal(objReversalInD, objNewEdgeInD)

	' Each pass moves the edge that follows objReversalInD in objNodeInD's rotation onto the split
	' node. That edge then leaves objNodeInD's rotation, so the successor is recomputed. The loop
	' ends when objSuccInD is reached, which stays where it is. This requires objSuccInD to be in
	' objNodeInD's rotation.
	objEdgeOnBeginFaceCycleInD = objNodeInD.AdjEdges.CyclicSucc(objReversalInD)
	
	Do While objEdgeOnBeginFaceCycleInD Is objSuccInD = False
		objEdgeInD = objEdgeOnBeginFaceCycleInD
		objNewEdgeInD_Rev = objEdgeInD.Reversal
		' The edge's source moves to the split node, placed after objNewEdgeInD. Its reversal's
		' target moves to the split node as well, and the pair is then re-linked.
		Call mobjGraphD.MoveEdge2(objEdgeInD, objNewEdgeInD, objEdgeInD.Target, GmpGraphManager.GmpListPos.After)
		Call mobjGraphD.MoveEdge2(objNewEdgeInD_Rev, objNewEdgeInD_Rev, objSplitNodeInD, GmpGraphManager.GmpListPos.After)
		Call mobjGraphD.SetReversal(objEdgeInD, objNewEdgeInD_Rev)
		objEdgeOnBeginFaceCycleInD = objNodeInD.AdjEdges.CyclicSucc(objReversalInD)
	Loop

Exit Sub

ErrorHandler:

   	Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "UpdateSplitFaceInH", False)
   	Call TheErrorManager().ReRaiseSavedErr(False)
End Sub


''' <summary>
''' The interface entry point forwards to the public DoCommand.
''' </summary>
Private Sub _IGdpEdgeInsertionModule_DoCommand(ByRef CopyGraph As GdpPlaneGraphCopy, ByRef InsertionEdges As GmpEdgeList) Implements _IGdpEdgeInsertionModule.DoCommand
On Error GoTo ErrorHandler

	Call DoCommand(CopyGraph, InsertionEdges)

	Exit Sub

ErrorHandler:

   	Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "IGdpEdgeInsertionModule_DoCommand", False)
   	Call TheErrorManager().ReRaiseSavedErr(False)
End Sub


End Class

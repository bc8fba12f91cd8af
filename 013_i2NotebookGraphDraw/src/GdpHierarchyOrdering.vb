' Computes a starting left-to-right order for the nodes of each rank of a GdpHierarchy. It walks a
' copy of the hierarchy's graph from its start nodes and numbers each node within its rank in the
' order the node is first reached. Initialise must supply the hierarchy before DoOrderAssignment
' runs, and Clear drops it again; the interface members only forward to these public methods. The
' finished position map goes back through RestoreNodePos, and each node in it is then unlocked.
Option Explicit On

Imports i2.Notebook.GraphPack

Public Class GdpHierarchyOrdering

Implements _IGdpOrderAssignmentModule

'******************************************************************************
' Class:	GdpHierarchyOrdering
'
' Purpose:	Assigns nodes to ranks and positions within ranks to minimise the
'			number of crossings.
'
'******************************************************************************


	'   Private variables
	'   -----------------
Private Const strCOMPONENT_NAME As String = "GdpHierarchyOrdering"

''' <summary>
''' The hierarchy being ordered. Initialise sets it and Clear releases it, and DoOrderAssignment
''' uses it without a Nothing check.
''' </summary>
Private mobjHierarchy 	As GdpHierarchy
Private mblnDfsOrder	As Boolean
''' <summary>
''' When True the walk starts at nodes with no in-edges and follows out-edges; when False it starts
''' at nodes with no out-edges and follows in-edges.
''' </summary>
Private mblnTopDown	As Boolean


Private Sub Class_Initialize_Renamed()
	
	' Each routine records the error under its own routine name through TheErrorManager and
	' re-raises it, so callers get the failure with this component's context.
	On Error GoTo ErrorHandler

	mobjHierarchy = Nothing
	mblnDfsOrder = True
	mblnTopDown = True

	Exit Sub
ErrorHandler: 
	 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
	 TheErrorManager.ReRaiseSavedErr(False)
	
End Sub

Public Sub New()
	MyBase.New()
	Class_Initialize_Renamed()
End Sub

Private Sub Class_Terminate_Renamed()
	
	On Error GoTo ErrorHandler

'   Deallocate memory
	mobjHierarchy = Nothing
	Exit Sub
' Unlike the other handlers, this one displays the saved error rather than re-raising it.
ErrorHandler: 
	 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
	 TheErrorManager.DisplaySavedErrAsException()
	
End Sub

''' <summary>
''' The interface entry points only delegate, so both access paths share the behaviour of the public
''' methods.
''' </summary>
Private Sub _IGdpOrderAssignmentModule_Initialise(ByRef Hierarchy As GdpHierarchy) Implements _IGdpOrderAssignmentModule.Initialise
	
	On Error GoTo ErrorHandler

	Initialise(Hierarchy)
	
	Exit Sub
ErrorHandler: 
	 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpOrderAssignmentModule_Initialise", False)
	 TheErrorManager.ReRaiseSavedErr(False)
	
End Sub

Private Sub _IGdpOrderAssignmentModule_Clear() Implements _IGdpOrderAssignmentModule.Clear
	
	On Error GoTo ErrorHandler

	Clear()
	
	Exit Sub
ErrorHandler: 
	 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpOrderAssignmentModule_Clear", False)
	 TheErrorManager.ReRaiseSavedErr(False)
	
End Sub

Private Sub _IGdpOrderAssignmentModule_DoOrderAssignment() Implements _IGdpOrderAssignmentModule.DoOrderAssignment
	
	On Error GoTo ErrorHandler

	DoOrderAssignment()
	
	Exit Sub
ErrorHandler: 
	 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpOrderAssignmentModule_DoOrderAssignment", False)
	 TheErrorManager.ReRaiseSavedErr(False)
	
End Sub

Public ReadOnly Property Hierarchy As GdpHierarchy
	Get
		
		On Error GoTo ErrorHandler

		Hierarchy = mobjHierarchy
		
		Exit Property
ErrorHandler: 
		 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Hierarchy(Get)", False)
		 TheErrorManager.ReRaiseSavedErr(False)
		
	End Get
End Property

Public Property DfsOrder() As Boolean
	Get
		
		On Error GoTo ErrorHandler

		DfsOrder = mblnDfsOrder
		
		Exit Property
ErrorHandler: 
		 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DfsOrder(Get)", False)
		 TheErrorManager.ReRaiseSavedErr(False)
		
	End Get
	Set(ByVal Value As Boolean)
		
		On Error GoTo ErrorHandler

		mblnDfsOrder = Value
		
		Exit Property
ErrorHandler: 
		 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DfsOrder(Let)", False)
		 TheErrorManager.ReRaiseSavedErr(False)
		
	End Set
End Property

Public Property TopDown() As Boolean
	Get
		
		On Error GoTo ErrorHandler

		TopDown = mblnTopDown
		
		Exit Property
ErrorHandler: 
		 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TopDown(Get)", False)
		 TheErrorManager.ReRaiseSavedErr(False)
		
	End Get
	Set(ByVal Value As Boolean)
		
		On Error GoTo ErrorHandler

		mblnTopDown = Value
		
		Exit Property
ErrorHandler: 
		 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TopDown(Let)", False)
		 TheErrorManager.ReRaiseSavedErr(False)
		
	End Set
End Property

Public Sub Initialise(ByRef Hierarchy As GdpHierarchy)
	
	On Error GoTo ErrorHandler

	mobjHierarchy = Hierarchy
	
	Exit Sub
ErrorHandler: 
	 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise", False)
	 TheErrorManager.ReRaiseSavedErr(False)
	
End Sub

Public Sub Clear()
	
	On Error GoTo ErrorHandler

	mobjHierarchy = Nothing
	
	Exit Sub
ErrorHandler: 
	 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear", False)
	 TheErrorManager.ReRaiseSavedErr(False)
	
End Sub

Public Sub DoOrderAssignment()
	
	On Error GoTo ErrorHandler

	Dim i 			As Integer
	Dim l_NodeRank 	As Integer
	Dim RankGraph 	As GmpGraph
	Dim NodePos 	As GmpNodeMap
	Dim RankLen() 	As Integer
	Dim Node 		As GmpNode
	Dim OtherNode 	As GmpNode
	Dim Edge 		As GmpEdge
	Dim NodeStack 	As GmpNodeStack

	' The walk, the rank lookups and the returned map all use nodes of this copy.
	RankGraph = mobjHierarchy.GraphCopy.CopyGraph

	NodePos = New GmpNodeMap
	' RankLen(r) counts the nodes already placed in rank r, so it also gives the next free
	' position; only slots 1 to MaxRank are reset.
	ReDim RankLen(mobjHierarchy.MaxRank)
	For i = 1 To mobjHierarchy.MaxRank
		RankLen(i) = 0
	Next i
	NodeStack = New GmpNodeStack()
	For	Each Node In RankGraph.Nodes
		' -1 marks a node that has no position yet. Every node starts this way, but only nodes
		' with no incoming edges (no outgoing edges when not TopDown) seed the stack.
		NodePos.Item(Node) = -1
		If mblnTopDown Then
			If Node.InEdges.Count = 0 Then
				NodeStack.Push(Node)
			End If
		Else
			If Node.OutEdges.Count = 0 Then
				NodeStack.Push(Node)
			End If
		End If
	Next Node
	
	' A node can be pushed more than once before it is popped, because the push check only tests
	' whether it already has a position. The test after Pop turns later copies into no-ops.
	' Example: nodes A and B of rank 2, popped in that order, get positions 1 and 2, and a second
	' pop of A changes nothing.
	While NodeStack.Count > 0
		Node = NodeStack.Pop()
		If NodePos.Item(Node) = -1 Then
			l_NodeRank = mobjHierarchy.NodeRank(Node)
			RankLen(l_NodeRank) = RankLen(l_NodeRank) + 1
			NodePos.Item(Node) = RankLen(l_NodeRank)
			If mblnTopDown Then
				For	Each Edge In Node.OutEdges
					OtherNode = Edge.Target
					If NodePos.Item(OtherNode) = -1 Then
						NodeStack.Push(OtherNode)
					End If
				Next Edge
			Else
                For	Each Edge In Node.InEdges
                    OtherNode = Edge.Source
                    If NodePos.Item(OtherNode) = -1 Then
                        NodeStack.Push(OtherNode)
                    End If
                Next Edge
			End If
		End If
	End While
	
	' A node the walk never reaches keeps -1 in the map handed back here.
	mobjHierarchy.RestoreNodePos(NodePos)
	For	Each Node In NodePos
		mobjHierarchy.NodeLock(Node) = False
	Next Node
	
	Exit Sub
ErrorHandler: 
	 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoOrderAssignment", False)
	 TheErrorManager.ReRaiseSavedErr(False)
	
End Sub
End Class

Option Strict Off
Option Explicit On

''' <summary>
''' One block of a graph: its nodes, edges and articulation points, plus the articulation point that
''' links it to its parent. The node, edge and articulation lists keep insertion order until
''' SortNodes or OrderNodes rearranges them.
''' </summary>
Public Class GmpBlock
	Private Const strCOMPONENT_NAME As String = "GmpBlock"

	Private mobjGraph As GmpGraph
	Private mlngIndex As Integer
	Private mstrKey As String


	Private mobjNodes As GmpNodes
	Private mobjNodeList As GmpNodeList
	Private mobjNodeArtic As GmpNodeMap

	Private mobjEdges As GmpEdges
	Private mobjEdgeList As GmpEdgeList

	Private mobjArtics As GmpArtics
	Private mobjArticList As GmpArticList
	Private mobjParentArtic As GmpArtic

	'------------------------------------------------------------------------
	'Public interface to Block

	Public ReadOnly Property Graph() As GmpGraph
		Get
			On Error GoTo L0
			'UPGRADE_WARNING: Couldn't resolve default property of object Graph. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Graph = mobjGraph
			Exit Property

L0:
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property

	Public ReadOnly Property Index() As Integer
		Get
			On Error GoTo L0
			Index = mlngIndex
			Exit Property

L0:
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Index(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property

	Public ReadOnly Property Key() As String
		Get
			On Error GoTo L0
			'UPGRADE_WARNING: Couldn't resolve default property of object Key. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Key = mstrKey
			Exit Property

L0:
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Key(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property

	Public ReadOnly Property Nodes() As GmpNodes
		Get
			On Error GoTo L0
			'UPGRADE_WARNING: Couldn't resolve default property of object Nodes. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Nodes = mobjNodes
			Exit Property

L0:
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Nodes(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property

	Public ReadOnly Property NodeCount() As Integer
		Get
			On Error GoTo L0
			NodeCount = mobjNodeList.Count()
			Exit Property

L0:
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeCount(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property

	Public ReadOnly Property Edges() As GmpEdges
		Get
			On Error GoTo L0
			'UPGRADE_WARNING: Couldn't resolve default property of object Edges. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Edges = mobjEdges
			Exit Property

L0:
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Edges(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property

	Public ReadOnly Property EdgeCount() As Integer
		Get
			On Error GoTo L0
			EdgeCount = mobjEdgeList.Count()
			Exit Property

L0:
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EdgeCount(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property

	Default Public ReadOnly Property NodeArtic(ByVal Node As GmpNode) As GmpArtic
		Get
			On Error GoTo L0
			NodeArtic = CType(mobjNodeArtic.Item(Node), GmpArtic)
			Exit Property

L0:
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeArtic(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property

	Public ReadOnly Property Artics() As GmpArtics
		Get
			On Error GoTo L0
			'UPGRADE_WARNING: Couldn't resolve default property of object Artics. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Artics = mobjArtics
			Exit Property

L0:
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Artics(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property

	Public ReadOnly Property ArticCount() As Integer
		Get
			On Error GoTo L0
			ArticCount = mobjArticList.Count()
			Exit Property

L0:
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ArticCount(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property

	Public Property ParentArtic() As GmpArtic
		Get
			On Error GoTo L0
			'UPGRADE_WARNING: Couldn't resolve default property of object ParentArtic. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			ParentArtic = mobjParentArtic
			Exit Property

L0:
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ParentArtic(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
		Set(ByVal Value As GmpArtic)
			On Error GoTo L0
			mobjParentArtic = Value
			Exit Property

L0:
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ParentArtic(Set)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property

	Public ReadOnly Property IsBridgeBlock() As Boolean
		Get
			On Error GoTo L0
			' True when the block has exactly two nodes and both are articulation points. For
			' example, a block of nodes A and B, where each links to another block, gives
			' NodeCount 2 and ArticCount 2.
			IsBridgeBlock = (NodeCount = 2 And ArticCount = 2)
			Exit Property

L0:
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsBridgeBlock(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property

	Public ReadOnly Property IsLeafBlock() As Boolean
		Get
			On Error GoTo L0
			' A count of 0 covers a block with no articulation points. A count of 1 covers a block
			' attached to the rest of the graph through one point.
			IsLeafBlock = (ArticCount <= 1)
			Exit Property

L0:
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsLeafBlock(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property

	'Private Functions and Subs

	'------------------------------------------------------------------------
	'Default constructor

	Private Sub Class_Initialize_Renamed()
		On Error GoTo L0
		mobjGraph = Nothing
		' An index of -1 means Initialise has not run yet.
		mlngIndex = -1
		' A new GUID is created for each instance, so every block gets its own key.
		mstrKey = System.Guid.NewGuid.ToString

		'Node containers
		mobjNodeList = New GmpNodeList
		mobjNodes = New GmpNodes
		' The public Nodes collection wraps the same list that NodeCount counts. The edge and
		' articulation collections below are set up the same way.
		mobjNodes.Initialise(mobjNodeList)

		mobjNodeArtic = New GmpNodeMap

		'Edge containers
		mobjEdgeList = New GmpEdgeList
		mobjEdges = New GmpEdges
		mobjEdges.Initialise(mobjEdgeList)

		'Articulation Points containers
		mobjArticList = New GmpArticList
		mobjArtics = New GmpArtics
		mobjArtics.Initialise(mobjArticList)

		mobjParentArtic = Nothing
		Exit Sub

L0:
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)

	End Sub
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub

	'------------------------------------------------------------------------
	'Default destructor

	Private Sub Class_Terminate_Renamed()
		'Note: Any Set statements must be here to make sure the references
		'      have been unset by the time the destructor is called.
		On Error GoTo L0
		Exit Sub

L0:
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
		' A finalizer has no caller to re-raise to, so the error is displayed instead.
		Call MGlobals.TheErrorManager.DisplaySavedErrAsException()
	End Sub
	Protected Overrides Sub Finalize()
		Class_Terminate_Renamed()
		MyBase.Finalize()
	End Sub

	'------------------------------------------------------------------------
	'initialisation and teardown

	Friend Sub Initialise(ByRef objGraph As GmpGraph, ByRef lngIndex As Integer)
		On Error GoTo L0
		mobjGraph = objGraph
		mlngIndex = lngIndex
		Exit Sub

L0:
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)

	End Sub

	Friend Sub TearDown()
		On Error GoTo L0
		' TearDown runs only when a graph is set. A second call, or a call before Initialise, does
		' nothing.
		If Not mobjGraph Is Nothing Then
			mobjGraph = Nothing
			mobjNodes = Nothing

			'UPGRADE_NOTE: Object mobjNodeList may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			mobjNodeList.Clear()
			mobjNodeArtic = Nothing
			'UPGRADE_NOTE: Object mobjNodeList may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			mobjNodeList = Nothing

			mobjEdges = Nothing
			'UPGRADE_NOTE: Object mobjEdgeList may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			mobjEdgeList.Clear()
			'UPGRADE_NOTE: Object mobjEdgeList may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			mobjEdgeList = Nothing

			mobjArtics = Nothing
			'UPGRADE_NOTE: Object mobjArticList may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			mobjArticList.Clear()
			'UPGRADE_NOTE: Object mobjArticList may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			mobjArticList = Nothing

			mobjParentArtic = Nothing
		End If
		Exit Sub

L0:
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TearDown", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)

	End Sub

	Friend Sub AddNode(ByRef objNode As GmpNode)
		On Error GoTo L0
		' A node that is already in the list is ignored, so its map entry is not reset.
		If Not mobjNodeList.Contains(objNode) Then
			mobjNodeList.InsertLast(objNode)
			' The node is mapped to Nothing, so NodeArtic returns Nothing for a node that is not
			' an articulation point. Call AddNode before AddArtic for the same node. Otherwise
			' this line overwrites the articulation entry that AddArtic stored, because the node
			' is not yet in the list.
			mobjNodeArtic.Item(objNode) = Nothing
		End If
		Exit Sub

L0:
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AddNode", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub

	Friend Sub AddEdge(ByRef objEdge As GmpEdge)
		On Error GoTo L0
		If Not mobjEdgeList.Contains(objEdge) Then
			mobjEdgeList.InsertLast(objEdge)
		End If
		Exit Sub

L0:
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AddEdge", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub

	Friend Sub AddArtic(ByRef objArtic As GmpArtic)
		On Error GoTo L0
		If Not mobjArticList.Contains(objArtic) Then
			mobjArticList.InsertLast(objArtic)
			' This replaces the Nothing entry that AddNode left, so NodeArtic(node) now returns
			' this articulation point.
			mobjNodeArtic.Item(objArtic.Node) = objArtic
		End If
		Exit Sub

L0:
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AddArtic", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub

	'------------------------------------------------------------------------
	'Public general functions to fiddle with block

	Public Sub SortNodes(Optional ByRef CompareNodes As CustomCompare = Nothing, Optional ByRef Reverse As Boolean = False)
		On Error GoTo L0
		Dim objArtic As GmpArtic
		Dim objNode As GmpNode
		Dim objTempNodeList As New GmpNodeList

		Call mobjNodeList.Sort(CompareNodes, Reverse)

		' The articulation list is emptied and rebuilt in the same sort order as the nodes. Each
		' articulation point is looked up again through the node map, so every articulation node
		' must have gone through AddArtic.
		While (mobjArticList.Count > 0)
			objArtic = mobjArticList.PopFirst()
			Call objTempNodeList.InsertLast(objArtic.Node)
		End While

		Call objTempNodeList.Sort(CompareNodes, Reverse)

		For Each objNode In objTempNodeList
			' Each node in the temporary list came from an articulation point, so this lookup
			' finds that articulation point again.
			Call mobjArticList.InsertLast(CType(mobjNodeArtic.Item(objNode), GmpArtic))
		Next objNode

		Exit Sub

L0:
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SortNodes", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)

	End Sub

	Public Sub OrderNodes(ByRef NodeMap As GmpNodeMap, Optional ByRef Reverse As Boolean = False)
		On Error GoTo L0
		Dim objArtic As GmpArtic
		Dim objNode As GmpNode
		Dim objTempNodeList As New GmpNodeList

		' The node list is ordered with the same Reverse flag as the articulation ordering below.
		Call mobjNodeList.Order(NodeMap, Reverse)

		While (mobjArticList.Count > 0)
			objArtic = mobjArticList.PopFirst()
			Call objTempNodeList.InsertLast(objArtic.Node)
		End While

		' The articulation list is rebuilt through the node map, the same way as in SortNodes.
		Call objTempNodeList.Order(NodeMap, Reverse)

		For Each objNode In objTempNodeList
			Call mobjArticList.InsertLast(CType(mobjNodeArtic.Item(objNode), GmpArtic))
		Next objNode

		Exit Sub

L0:
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OrderNodes", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub

	Public Function MakeGraph() As GmpGraph
		On Error GoTo L0
		Dim objOrigEdge As GmpEdge
		Dim objOrigNode As GmpNode
		Dim objNewGraph As GmpGraph
		Dim objNodeMap As New GmpNodeMap
		Dim objEdgeMap As New GmpEdgeMap

		objNewGraph = New GmpGraph
		' The new graph keeps a reference back to this block.
		objNewGraph.GraphProp = Me

		' mobjGraph must have been set by Initialise before this call, because its Directed flag
		' is read here.
		If mobjGraph.Directed = False Then
			objNewGraph.MakeUnDirected()
		End If

		' Every node is copied before any edge, so that CreateEdge can look up both ends in
		' objNodeMap.
		For Each objOrigNode In Me.mobjNodeList
			objNodeMap.Item(objOrigNode) = objNewGraph.CreateNode(objOrigNode)
		Next objOrigNode

		'//Go through all the Nodes and if the edge has a target and source in the block add it
		'//to the graph. If it has target and source outside the block do not add it

		For Each objOrigNode In mobjNodeList
			For Each objOrigEdge In objOrigNode.AdjEdges
				' Each edge is visited from both of its end nodes. Copying it only from its source
				' side adds it once, and an edge whose target lies outside the block is left out.
				If objOrigEdge.Source Is objOrigNode And _
				   mobjNodeList.Contains(objOrigEdge.Target) Then
					objEdgeMap(objOrigEdge) = objNewGraph.CreateEdge(objNodeMap.Item(objOrigEdge.Source), objNodeMap.Item(objOrigEdge.Target), objOrigEdge)
				End If
			Next objOrigEdge
		Next objOrigNode

		' Reversal pairs are linked only after all edges exist. Both the edge and its reversal are
		' looked up in objEdgeMap.
		For Each objOrigEdge In Me.mobjEdgeList
			If (Not objOrigEdge.Reversal Is Nothing) Then
				objNewGraph.SetReversal(objEdgeMap(objOrigEdge), objEdgeMap(objOrigEdge.Reversal))
			End If
		Next

		MakeGraph = objNewGraph
		Exit Function
L0:
		Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "MakeGraph", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function

End Class

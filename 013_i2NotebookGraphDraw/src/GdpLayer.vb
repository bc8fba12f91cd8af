' Holds the nodes of one rank of a GdpHierarchy as a 1-based array, together with a map from each
' node to its index. Every mutator updates both, so Node(NodePos(n)) gives back n. Initialise
' fills them in list order, and SortNodes, SetNodePos, SwapNodes and Shuffle rearrange them in
' place. AdjLayer and AdjEdges reach the neighbouring rank through the owning hierarchy.
' GdpLayerSortRecord carries the per-node weights that SortNodes orders through CompareTo.
Option Explicit On

Imports i2.Notebook.GraphPack

Public Class GdpLayer

'******************************************************************************
' Class:	GdpLayer
'
' Purpose:	See GdpHierarchy.  Maintains a list of nodes assigned to a
'			particular layer.  Maintains a mapping between nodes and their
'			positions within the layer.  Manipulates the members of a layer
'			(e.g. swaps, shuffles) to produce the next candidate solution.
'
'******************************************************************************

	'   Private variables
	'   -----------------
Private Const strCOMPONENT_NAME As String = "GdpLayer"

Private Const GDP_LAYER_SORT_RECORD_SIZE	As Integer = 28

Private mobjHierarchy 		As GdpHierarchy
Private mlngRank 			As Integer
Private mlngLength 			As Integer
''' <summary>
''' Index 0 is allocated but unused; positions run from 1 to mlngLength.
''' </summary>
Private mobjNodeArray() 	As GmpNode
''' <summary>
''' Inverse of mobjNodeArray: node to its index in this layer.
''' </summary>
Private mobjNodePositions 	As GmpNodeMap

Private Sub Class_Initialize_Renamed()
	
	On Error GoTo ErrorHandler

	mobjHierarchy = Nothing
	mobjNodePositions = Nothing
	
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

	Dim i As Integer
	
	' Only a layer that has been initialised has arrays to release.
	If Not mobjHierarchy Is Nothing Then
		mobjHierarchy = Nothing
		mobjNodePositions = Nothing
		For i = 1 To mlngLength
			mobjNodeArray(i) = Nothing
		Next i
		mobjNodeArray = Nothing
	End If
	
	Exit Sub
ErrorHandler: 
	 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
	 TheErrorManager.DisplaySavedErrAsException()
	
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

Public ReadOnly Property Rank As Integer
	Get
		
		On Error GoTo ErrorHandler

		Rank = mlngRank
		
		Exit Property
ErrorHandler: 
		 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Rank", False)
		 TheErrorManager.ReRaiseSavedErr(False)
		
	End Get
End Property

Public ReadOnly Property Length As Integer
	Get
		
		On Error GoTo ErrorHandler

		Length = mlngLength
		
		Exit Property
ErrorHandler: 
		 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Length", False)
		 TheErrorManager.ReRaiseSavedErr(False)
		
	End Get
End Property

''' <summary>
''' Valid indices are 1 to Length; index 0 is the unused slot.
''' </summary>
Default Public ReadOnly Property Node(ByVal i As Integer) As GmpNode
	Get
		
		On Error GoTo ErrorHandler

		Node = mobjNodeArray(i)
		
		Exit Property
ErrorHandler: 
		 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Node", False)
		 TheErrorManager.ReRaiseSavedErr(False)
		
	End Get
End Property

Public ReadOnly Property NodePos(ByVal Node As GmpNode) As Integer
	Get
		
		On Error GoTo ErrorHandler

		NodePos = mobjNodePositions.Item(Node)
		
		Exit Property
ErrorHandler: 
		 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodePos", False)
		 TheErrorManager.ReRaiseSavedErr(False)
		
	End Get
End Property

Public ReadOnly Property AdjEdges(ByVal Node As GmpNode, ByVal AdjDir As GdpPublicEnums.GdpHierarchyDirection) As GmpEdges
	Get
		
		On Error GoTo ErrorHandler

		' Upward pairs out-edges with the layer at rank plus one, and any other direction pairs
		' in-edges with rank minus one, so AdjEdges and AdjLayer agree for the same direction.
		If AdjDir = GdpPublicEnums.GdpHierarchyDirection.Upward Then
			AdjEdges = Node.OutEdges
		Else
			AdjEdges = Node.InEdges
		End If
		
		Exit Property
ErrorHandler: 
		 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AdjEdges", False)
		 TheErrorManager.ReRaiseSavedErr(False)
		
	End Get
End Property

Public ReadOnly Property AdjLayer(ByVal AdjDir As GdpPublicEnums.GdpHierarchyDirection) As GdpLayer
	Get
		
		On Error GoTo ErrorHandler

		If AdjDir = GdpPublicEnums.GdpHierarchyDirection.Upward Then
			AdjLayer = mobjHierarchy.Layer(mlngRank + 1)
		Else
			AdjLayer = mobjHierarchy.Layer(mlngRank - 1)
		End If
		
		Exit Property
ErrorHandler: 
		 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AdjLayer(Get)", False)
		 TheErrorManager.ReRaiseSavedErr(False)
		
	End Get
End Property

''' <summary>
''' Positions follow the enumeration order of objLayerNodes: a list A, B, C gives A=1, B=2 and C=3.
''' </summary>
Friend Sub Initialise(ByRef objHierarchy As GdpHierarchy,
	ByRef objLayerNodes As GmpNodeList, ByRef lngLayerRank As Integer)
	
	On Error GoTo ErrorHandler

	Dim i 			As Integer
	Dim objNode		As GmpNode
	
	mobjHierarchy = objHierarchy
	mlngRank = lngLayerRank
	mlngLength = objLayerNodes.Count
	ReDim mobjNodeArray(mlngLength)
	mobjNodePositions = New GmpNodeMap()
	i = 0
	For	Each objNode In objLayerNodes
		i = i + 1
		mobjNodeArray(i) = objNode
		mobjNodePositions.Item(objNode) = i
	Next objNode
	
	Exit Sub
ErrorHandler: 
	 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise", False)
	 TheErrorManager.ReRaiseSavedErr(False)
	
End Sub

Public Sub SortNodes(ByRef NodeWeight() As GdpLayerSortRecord)
	
	On Error GoTo ErrorHandler

	Dim i 		As Integer
	Dim objNode As GmpNode
	
	' NodeWeight must hold one record for each node of this layer in slots 1 to Length. The helper
	' is passed Length, and after sorting, slot i names the node placed at position i.
	MSortHelper.Sort1ToN(NodeWeight, Length)
	
	For i = 1 To mlngLength
		objNode = NodeWeight(i).Node
		mobjNodeArray(i) = objNode
		mobjNodePositions.Item(objNode) = i
	Next i
	
	Exit Sub
ErrorHandler: 
	 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SortNodes", False)
	 TheErrorManager.ReRaiseSavedErr(False)
	
End Sub

Public Sub SetNodePos(ByRef NodePositions As GmpNodeMap)
	
	On Error GoTo ErrorHandler

	Dim i 		As Integer
	Dim Node 	As GmpNode
	
	' Walks this layer's own nodes and takes each node's index from NodePositions, ignoring any
	' other entries. Each node needs a distinct index from 1 to Length; if two nodes share an
	' index, the later write overwrites the earlier one and another slot stays stale.
	For	Each Node In mobjNodePositions
		i = NodePositions.Item(Node)
		mobjNodeArray(i) = Node
		mobjNodePositions.Item(Node) = i
	Next Node
	
	Exit Sub
ErrorHandler: 
	 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SetNodePos", False)
	 TheErrorManager.ReRaiseSavedErr(False)
	
End Sub

''' <summary>
''' Updates the array and the map for both nodes; when Pos1 equals Pos2 the same node is written
''' back and nothing changes.
''' </summary>
Public Sub SwapNodes(ByRef Pos1 As Integer, ByRef Pos2 As Integer)
	
	On Error GoTo ErrorHandler

	Dim Node1 	As GmpNode
	Dim Node2 	As GmpNode
	
	Node1 = mobjNodeArray(Pos1)
	Node2 = mobjNodeArray(Pos2)
	
	mobjNodeArray(Pos1) = Node2
	mobjNodePositions.Item(Node2) = Pos1
	
	mobjNodeArray(Pos2) = Node1
	mobjNodePositions.Item(Node1) = Pos2
	
	Exit Sub
ErrorHandler: 
	 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SwapNodes", False)
	 TheErrorManager.ReRaiseSavedErr(False)
	
End Sub

Public Sub Shuffle()
	
	On Error GoTo ErrorHandler

	Dim i 			As Integer
	Dim j			As Integer
	Dim objTmpNode 	As GmpNode
	
        ' Works from the last slot down. Slot i is exchanged with the slot j that the random
        ' manager returns for bounds 1 and i, and both moved nodes get their map entries
        ' rewritten. With Length 3 the loop runs for i=3 and then i=2; a layer of 0 or 1 nodes
        ' stays unchanged.
        For i = mlngLength To 2 Step -1
            j = TheTppRandomManager.Random(1, i)
		objTmpNode = mobjNodeArray(j)
        mobjNodeArray(j) = mobjNodeArray(i)
		mobjNodeArray(i) = objTmpNode
		' When j equals i, both lines write i for the same node, so the map stays correct.
		mobjNodePositions.Item(mobjNodeArray(j)) = j
		mobjNodePositions.Item(objTmpNode) = i
	Next i
	
	Exit Sub
ErrorHandler: 
	 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Shuffle", False)
	 TheErrorManager.ReRaiseSavedErr(False)
	
End Sub

'******************************************************************************
' Class:	GdpLayerSortRecord
'
' Purpose:	A node weight record, used during sorting of a layer.
'
'******************************************************************************

Public Structure GdpLayerSortRecord

	Implements IComparable

	Public Node 		As GmpNode
	Public Weight1		As Double
	Public Weight2		As Double
	Public OldPos 		As Integer
	Public Locked 		As Boolean
	Public Comparable 	As Boolean
	
	''' <summary>
	''' Orders records for SortNodes. Two locked records keep their OldPos order, and two comparable
	''' records compare Weight1, then Weight2, then OldPos. Any other pair falls back to OldPos, so
	''' a record that is not comparable keeps its old order relative to the others.
	''' </summary>
	Public Function CompareTo(ByVal obj As Object) As Integer _
		Implements IComparable.CompareTo
		Dim other As GdpLayerSortRecord
		
		On Error GoTo ErrorHandler
		
		' Because On Error GoTo is active, this ArgumentException goes to the handler below, which
		' records it and re-raises it.
		If Not TypeOf obj Is GdpLayerSortRecord Then
			Throw New ArgumentException("Argument must be an instance of GdpLayerSortRecord.", "obj")
		End If
		
		other = CType(obj, GdpLayerSortRecord)
		
		' If both are locked, compare OldPos
		If Locked And other.Locked Then
			If OldPos < other.OldPos Then
				Return -1
			ElseIf OldPos > other.OldPos Then
				Return 1
			Else
				Return 0
			End If
		End If
		
		' Example: weights (1.5, 0) against (1.5, 2) tie on Weight1, and Weight2 returns -1. Equal
		' weights fall through to OldPos, so records with different old positions never compare as
		' equal.
		If Comparable And other.Comparable Then
			If Weight1 < other.Weight1 Then
				Return -1
			ElseIf Weight1 > other.Weight1 Then
				Return 1
			ElseIf Weight2 < other.Weight2 Then
				Return -1
			ElseIf Weight2 > other.Weight2 Then
				Return 1
			ElseIf OldPos < other.OldPos Then
				Return -1
			ElseIf OldPos > other.OldPos Then
				Return 1
			Else
				Return 0
			End If
		Else
			If OldPos < other.OldPos Then
				Return -1
			ElseIf OldPos > other.OldPos Then
				Return 1
			Else
				Return 0
			End If
		End If
		
' Reached only on error, since every other path returns above.
ErrorHandler: 
		 TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GdpLayerSortRecord.CompareTo", False)
		 TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
End Structure
End Class

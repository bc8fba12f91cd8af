' Finds a set of feedback edges by giving the graph's nodes a linear numbering and collecting
' every edge that points from a higher number to a lower one. DoCycleRemoval stores the graph and
' calls FindFeedBackSet. That builds a bucket workspace, then repeatedly moves sinks to the right
' end and sources to the left end of the numbering. When neither exists, it moves the node with
' the greatest out-minus-in degree to the left. Each move goes through DeActivateNode, which
' detaches the node from its active neighbours and rebuckets them. The workspace fields exist only
' during one call, and the result is also kept for the Graph and FeedBackEdges properties.
Option Strict Off
Option Explicit On

Imports i2.Notebook.GraphPack
Public Class GdpGreedyCycleRemoval
	Implements _IGdpSubGraphModule
	
	'==================================================
	'GdpGreedyCycleRemoval.CLS
	'
	'Description:
	'
	' Implements the Eades-Lin-Smyth algorithm to remove
	' cycles from a graph.
	'
	'Notes:
	' A precursor to Hierarchy drawing to be invoked by a client
	' app.
	'
	'Dependencies:
	'
	' a fully features graph implementation eg GdpGraph,
	' commonly implemented GDP interfaces eg IGdpSubGraphModule
	'
	'==================================================
	Private Const strCOMPONENT_NAME As String = "GdpGreedyCycleRemoval"
	
	'Interface IGdpSubGraphModule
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
	Private ReadOnly Property _IGdpSubGraphModule_SubEdges() As GmpEdgeList
		Get
			On Error GoTo ErrorHandler
			_IGdpSubGraphModule_SubEdges = mobjFeedBackEdges
			
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpSubGraphModule_SubEdges(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
			
		End Get
	End Property
	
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
	''' <summary>
	''' Returns the list built by the last DoCycleRemoval call, or Nothing if none has run yet.
	''' </summary>
	Public ReadOnly Property FeedBackEdges() As GmpEdgeList
		Get
			On Error GoTo ErrorHandler
			FeedBackEdges = mobjFeedBackEdges
			
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FeedBackEdges(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	Private Function IGdpSubGraphModule_DoSubGraph(ByRef Graph As GmpGraph) As GmpEdgeList Implements _IGdpSubGraphModule.DoSubGraph
		On Error GoTo ErrorHandler
		
		IGdpSubGraphModule_DoSubGraph = DoCycleRemoval(Graph)
		
		Exit Function
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpSubGraphModule_DoSubGraph", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	
	Private mobjGraph As GmpGraph
	Private mobjFeedBackEdges As GmpEdgeList
	''' <summary>
	''' Per node index, the edge lists used for degrees during a run; DeActivateNode shrinks them as
	''' neighbours leave, so counts here are current degrees among active nodes.
	''' </summary>
	Private mobjInEdges() As GmpEdgeList
	Private mobjOutEdges() As GmpEdgeList
	''' <summary>
	''' Highest bucket index that may hold a node: raised on insert and lowered by
	''' SelectNodeFromBucket, so no non-empty ordinary bucket lies above it.
	''' </summary>
	Private mlngTopBucket As Integer
	''' <summary>
	''' Offset added to out-degree minus in-degree so that negative differences still map to a valid
	''' array index.
	''' </summary>
	Private mlngZeroBucket As Integer
	Private mlngMaxBuckets As Integer
	''' <summary>
	''' Per node index, the list the node currently sits in, so removal needs no search; Nothing
	''' once the node has been removed.
	''' </summary>
	Private mobjNodeBucket() As GmpNodeList
	Private mobjBucketArray() As GmpNodeList
	Private mobjSinkBucket As GmpNodeList
	Private mobjSourceBucket As GmpNodeList
	Private mlngActiveNodeCount As Integer
	''' <summary>
	''' Final position of each node: sinks count down from NodeCount, while sources and selected
	''' nodes count up from 1; 0 while unassigned.
	''' </summary>
	Private mlngNodeNum() As Integer
	Private mblnWorkspaceAllocated As Boolean
	
	Private Sub Class_Initialize_Renamed()
		On Error GoTo ErrorHandler
		
		mobjGraph = Nothing
		mobjFeedBackEdges = Nothing
		mblnWorkspaceAllocated = False
		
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
		
		mobjGraph = Nothing
		mobjFeedBackEdges = Nothing
		
		ReleaseWorkspace()
		
		Exit Sub
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
		TheErrorManager.DisplaySavedErrAsException()
	End Sub
	
	
	Public Function DoCycleRemoval(ByRef Graph As GmpGraph) As GmpEdgeList
		On Error GoTo ErrorHandler
		mobjGraph = Graph
		
		mobjFeedBackEdges = FindFeedBackSet()
		
		DoCycleRemoval = mobjFeedBackEdges
		
		Exit Function
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoCycleRemoval", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	Private Function FindFeedBackSet() As GmpEdgeList
		On Error GoTo ErrorHandler
		Dim lngLeftNum As Integer
		Dim lngRightNum As Integer
		Dim objEdge As GmpEdge
		Dim objFedBackSet As GmpEdgeList
		Dim objNode As GmpNode
		
		InitialiseWorkspace()
		lngLeftNum = 0
		' Starts one past NodeCount because it is decremented before use, so the first sink gets
		' NodeCount; left and right numbers together use each of 1..NodeCount once.
		lngRightNum = mobjGraph.NodeCount + 1
		
		While mlngActiveNodeCount > 0
			' Deactivating a sink can turn its predecessors into sinks, which this same loop picks
			' up before moving on.
			While mobjSinkBucket.Count > 0
				objNode = mobjSinkBucket.First
				DeActivateNode(objNode)
				lngRightNum = lngRightNum - 1
				mlngNodeNum(objNode.Index) = lngRightNum
			End While
			
			While mobjSourceBucket.Count > 0
				objNode = mobjSourceBucket.First
				DeActivateNode(objNode)
				lngLeftNum = lngLeftNum + 1
				mlngNodeNum(objNode.Index) = lngLeftNum
			End While
			
			' With no sink or source left, every active node has both in and out edges, so one is
			' forced to the left; its incoming edges from still-active nodes will get higher
			' numbers and become feedback edges.
			If mlngActiveNodeCount > 0 Then
				objNode = SelectNodeFromBucket()
				DeActivateNode(objNode)
				lngLeftNum = lngLeftNum + 1
				mlngNodeNum(objNode.Index) = lngLeftNum
			End If
		End While
		
		objFedBackSet = New GmpEdgeList
        For Each objEdge In mobjGraph.Edges
            ' Take the cycle A→B→C→A with A first in its bucket: A is selected (1), C becomes a
            ' sink (3), then B becomes a sink (2); only C→A has 3 > 1, so it is the single
            ' feedback edge.
            If mlngNodeNum(objEdge.Source.Index) > mlngNodeNum(objEdge.Target.Index) Then
                objFedBackSet.InsertLast(objEdge)
            End If
        Next
		
		ReleaseWorkspace()
		
		FindFeedBackSet = objFedBackSet
		
		Exit Function
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FindFeedBackSet", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	Private Sub InitialiseWorkspace()
		On Error GoTo ErrorHandler
        Dim lngNodeCount As Integer
        Dim objNode As GmpNode

		lngNodeCount = mobjGraph.NodeCount
		
		' Out-minus-in lies between -(n-1) and n-1, so adding n keeps it inside 0..2n; for n = 5,
		' a node with out 1 and in 3 lands in bucket 3.
		mlngMaxBuckets = 2 * lngNodeCount
		mlngZeroBucket = lngNodeCount
		mlngTopBucket = 0
		ReDim mobjBucketArray(mlngMaxBuckets)
		ReDim mobjNodeBucket(mobjGraph.NodeIndex)
		mlngActiveNodeCount = lngNodeCount
		mobjSinkBucket = New GmpNodeList
		mobjSourceBucket = New GmpNodeList
		ReDim mobjInEdges(mobjGraph.NodeIndex)
		ReDim mobjOutEdges(mobjGraph.NodeIndex)
		' The per-index arrays are sized by the graph's NodeIndex, not by NodeCount, because they
		' are addressed by node Index.
		ReDim mlngNodeNum(mobjGraph.NodeIndex)
		
        For Each objNode In mobjGraph.Nodes
            mobjInEdges(objNode.Index) = objNode.InEdges.List()
            mobjOutEdges(objNode.Index) = objNode.OutEdges.List()
            ' Needs both edge arrays filled for this node first, since bucket choice reads its
            ' degrees from them.
            InsertNodeInBucket(objNode)
            mlngNodeNum(objNode.Index) = 0
        Next
		
		mblnWorkspaceAllocated = True
		
		Exit Sub
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InitialiseWorkspace", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Private Sub ReleaseWorkspace()
		On Error GoTo ErrorHandler
		
		' The flag lets this run both after FindFeedBackSet and again at termination without
		' repeating the release.
		If mblnWorkspaceAllocated Then
			mobjSinkBucket = Nothing
			mobjSourceBucket = Nothing
			mobjBucketArray = Nothing
			mobjNodeBucket = Nothing
			mobjInEdges = Nothing
			mobjOutEdges = Nothing
			mlngNodeNum = Nothing
			mblnWorkspaceAllocated = False
		End If
		
		
		Exit Sub
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReleaseWorkspace", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Private Sub InsertNodeInBucket(ByRef objNode As GmpNode)
		On Error GoTo ErrorHandler
        Dim lngNodeIndex As Integer
        Dim lngDis As Integer
        Dim lngInDegree As Integer
        Dim lngOutDegree As Integer
        Dim objNodeList As GmpNodeList
        Dim lngBucket As Integer

		lngNodeIndex = objNode.Index
		lngOutDegree = mobjOutEdges(lngNodeIndex).Count
		lngInDegree = mobjInEdges(lngNodeIndex).Count
		
		' A node with no out edges is a sink even if it also has no in edges, so isolated nodes
		' are numbered from the right; a node with only out edges is a source.
		Select Case lngInDegree
			Case 0
				Select Case lngOutDegree
					Case 0
						'sink
						mobjSinkBucket.InsertLast(objNode)
						mobjNodeBucket(lngNodeIndex) = mobjSinkBucket
					Case Else
						'dsv >= 1
                        'source
                        mobjSourceBucket.InsertLast(objNode)
                        mobjNodeBucket(lngNodeIndex) = mobjSourceBucket
					
				End Select
			Case Else
				Select Case lngOutDegree
					Case 0
						'sink
						mobjSinkBucket.InsertLast(objNode)
						mobjNodeBucket(lngNodeIndex) = mobjSinkBucket
					Case Else
						'dsv >= 1
                        'ordinary node
                        lngDis = lngOutDegree - lngInDegree
                        ' For example, with n = 4, out 3 and in 1 give 2 + 4 = 6; a higher bucket
                        ' means more outgoing than incoming edges.
                        lngBucket = lngDis + mlngZeroBucket
                        objNodeList = mobjBucketArray(lngBucket)
                        If objNodeList Is Nothing Then
                            objNodeList = New GmpNodeList
                            mobjBucketArray(lngBucket) = objNodeList
                        End If
                        objNodeList.InsertLast(objNode)
                        mobjNodeBucket(lngNodeIndex) = objNodeList
                        If lngBucket > mlngTopBucket Then mlngTopBucket = lngBucket
				End Select
		End Select
		
		
		Exit Sub
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertNodeInBucket", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Private Sub RemoveNodeFromBucket(ByRef objNode As GmpNode)
		On Error GoTo ErrorHandler
        Dim lngNodeIndex As Integer
        Dim objNodeList As GmpNodeList

		lngNodeIndex = objNode.Index
		
		' Requires the node to be in a bucket; clearing its slot afterwards leaves it out of every
		' bucket until InsertNodeInBucket places it again.
		objNodeList = mobjNodeBucket(lngNodeIndex)
        objNodeList.Remove(objNode)
        mobjNodeBucket(lngNodeIndex) = Nothing
		
		Exit Sub
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RemoveNodeFromBucket", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Private Function SelectNodeFromBucket() As GmpNode
		On Error GoTo ErrorHandler
        Dim lngBucket As Integer
        Dim objMinNode As GmpNode
        Dim intMinInDegree As Integer
        Dim objNodeList As GmpNodeList
        Dim objCurNode As GmpNode
		
		SelectNodeFromBucket = Nothing
		
		' Scans downward from the top so that the first non-empty bucket found holds the largest
		' out-minus-in.
		For lngBucket = mlngTopBucket To 0 Step -1
			objNodeList = mobjBucketArray(lngBucket)
			If objNodeList Is Nothing Then
			Else
				If objNodeList.Count > 0 Then
					' Lowering the top here is sound because every bucket above was just found
					' empty.
					mlngTopBucket = lngBucket
					objMinNode = objNodeList.First
                    intMinInDegree = mobjInEdges(objMinNode.Index).Count
					objCurNode = objMinNode
					' Within the chosen bucket, the node with the smallest current in-degree wins,
					' and among equal in-degrees the first in list order wins.
					Do 
                        Dim intNodeInDegree As Integer
                        intNodeInDegree = mobjInEdges(objCurNode.Index).Count
                        If intNodeInDegree < intMinInDegree Then
                            objMinNode = objCurNode
                            intMinInDegree = intNodeInDegree
                        End If

                        objCurNode = objNodeList.Succ(objCurNode)
                        If objCurNode Is Nothing Then Exit Do
					Loop 
					SelectNodeFromBucket = objMinNode
					Exit Function
				End If
			End If
		Next lngBucket
		
		' Falls through with Nothing only if no ordinary bucket holds a node.
		Exit Function
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SelectNodeFromBucket", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	Private Sub DeActivateNode(ByRef objNode As GmpNode)
		On Error GoTo ErrorHandler
        Dim objEdge As GmpEdge
        Dim objInNode As GmpNode
        Dim objOutNode As GmpNode
        Dim objInEdges As GmpEdgeList
        Dim objOutEdges As GmpEdgeList
		
		' The node leaves its bucket and the active count first; its own edge lists are not
		' changed, but each neighbour is pulled out, loses the shared edge, and is reinserted so
		' its bucket matches its new degrees, possibly as a new sink or source.
		RemoveNodeFromBucket(objNode)
		mlngActiveNodeCount = mlngActiveNodeCount - 1
		
		objInEdges = mobjInEdges(objNode.Index)
		For Each objEdge In objInEdges
			objInNode = objEdge.Source
			RemoveNodeFromBucket(objInNode)
			mobjOutEdges(objInNode.Index).Remove(objEdge)
			InsertNodeInBucket(objInNode)
		Next objEdge
		
		objOutEdges = mobjOutEdges(objNode.Index)
		For Each objEdge In objOutEdges
			objOutNode = objEdge.Target
			RemoveNodeFromBucket(objOutNode)
			mobjInEdges(objOutNode.Index).Remove(objEdge)
			InsertNodeInBucket(objOutNode)
		Next objEdge
		
		Exit Sub
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DeActivateNode", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
End Class

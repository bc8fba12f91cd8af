Option Explicit On

Friend Module MGenerators
#Region "Declarations"
	'The component name used by the error is the collection class
	Private Const strCOMPONENT_NAME As String = "MGenerators"
#End Region

	'
	' Complete Graph Generator
	'
	' CompleteGraph returns a new complete graph Result
	' of size N. A complete graph is a connected graph in
	' which there exists an edge from every node to all
	' other nodes.
	'

	Public Function CompleteGraph(ByRef N As Integer) As GmpGraph

		On Error GoTo ErrorHandler

		Dim i As Integer
		Dim j As Integer
		Dim strNodeName As String
		' The array has slots 0..N. Slot 0 is unused so node i sits at index i. An N of 0 or less
		' yields a graph with no nodes.
		Dim objNodeArray(N) As GmpNode

		Dim objTempModule As GmpGraph = New GmpGraph

		'Create all the nodes based on the number of nodes passed in
		For i = 1 To N
			strNodeName = "N" & i
			objNodeArray(i) = objTempModule.CreateNode(strNodeName)
		Next i

		'Create an edge between every node in the graph
		For i = 1 To N
			' Starting j at i+1 creates each pair once, directed from the lower to the higher
			' index. That gives N*(N-1)/2 edges, e.g. N=4 gives 6.
			For j = i + 1 To N
				strNodeName = "N" & i & "->N" & j
				objTempModule.CreateEdge(objNodeArray(i), objNodeArray(j), strNodeName)
			Next j
		Next i

		CompleteGraph = objTempModule
		Exit Function

ErrorHandler:
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, ("CompleteGraph"), False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function

	'
	' Complete Bipartite Graph Generator
	'
	' CompleteBipartiteGraph returns a new complete bipartite graph
	' Result of size N and M. A complete bipartite graph is a
	' connected bipartite graph in which there exists an edge
	' from every node of the partition of size N to all nodes
	' of the partition of size M.
	'

	Public Function CompleteBipartiteGraph(ByRef N As Integer, ByRef M As Integer) As GmpGraph

		On Error GoTo ErrorHandler

		Dim i As Integer
		Dim j As Integer
		Dim strNodeName As String

		Dim objTempModule As GmpGraph = New GmpGraph

		Dim objANodeArray(N) As GmpNode
		Dim objBNodeArray() As GmpNode

		'Create N nodes in graph for each unique value in N
		For i = 1 To N
			strNodeName = "A" & i
			objANodeArray(i) = objTempModule.CreateNode(strNodeName)
		Next i

		' As in the A array, index 0 is unused so B node i sits at index i.
		ReDim objBNodeArray(M)

		'Create M nodes in graph for each unique value in M
		For i = 1 To M
			strNodeName = "B" & i
			objBNodeArray(i) = objTempModule.CreateNode(strNodeName)
		Next i

		'Connect every node from N to every node in M
		For i = 1 To N
			For j = 1 To M
				strNodeName = "A" & i & "->B" & j
				objTempModule.CreateEdge(objANodeArray(i), objBNodeArray(j), strNodeName)
			Next j
		Next i

		CompleteBipartiteGraph = objTempModule
		Exit Function

ErrorHandler:
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, ("CompleteBipartiteGraph"), False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
End Module

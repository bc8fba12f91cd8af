Option Strict Off
Option Explicit On

''' <summary>
''' Computes integer layout coordinates for the class graph: a level per node, a left and right
''' column per node, and a column per edge. Results are read through the indexed properties after
''' DoVisibility has run.
''' </summary>
Public Class GdpVisibility
    '===========================================
    '
    'Purpose: Determine the vertical and horizontal positions
    '   to assign to the class nodes in 
    '   the Visibility layout style.
    '
    Private Const strCOMPONENT_NAME As String = "GdpVisibility"
    '
    'Public Properties:
    '   Graph - graph object
    '===========================================

    Private mobjGraph As GraphPack.GmpGraph 'class graph

    '   NodeX1 - left dual node x position
    '   NodeY - node y position
    '   NodeX2 - right dual node x position
    '   EdgeX - edge x position 

    Private mobjAboveTable As GraphPack.GmpNodeMap 'reference to classes reachable from a class
    Private mobjBelowTable As GraphPack.GmpNodeMap 'reference to classes from which a class is reachable

    Private mobjNodeS As GraphPack.GmpNode 'top-most node
    Private mobjNodeT As GraphPack.GmpNode 'bottom-most node
    ''' <summary>
    ''' Indexed by Node.Index, from 0 up to the graph's NodeIndex.
    ''' </summary>
    Private mlngNodeY() As Integer

    Private mlngNodeX1() As Integer
    Private mlngNodeX2() As Integer

    ''' <summary>
    ''' Indexed by Edge.Index. An edge and its reversal always hold the same value.
    ''' </summary>
    Private mlngEdgeX() As Integer

    Private mobjDualGraph As GraphPack.GmpGraph 'dual of class graph
    Private mobjDualNodeS As GraphPack.GmpNode 'top-most dual node
    Private mobjDualNodeT As GraphPack.GmpNode 'bottom-most dual node
    ''' <summary>
    ''' Maps each extended edge to the dual node of the region on its face-cycle side. Dual edges,
    ''' node extents and edge columns are all read from here.
    ''' </summary>
    Private mobjDualNodeOfEdge As GraphPack.GmpEdgeMap 'dual of extended edge

    '-----------------------------------------
    'Graph public property
    '-----------------------------------------
    Public ReadOnly Property Graph() As GraphPack.GmpGraph
        Get
            On Error GoTo ErrorHandler

            Graph = mobjGraph

            Exit Property

ErrorHandler:
            ' The error is saved and raised again so the caller sees it with this component and
            ' member recorded.
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    ''' <summary>
    ''' This is the default property, so indexing the object with a node returns its level. Before
    ''' DoVisibility has allocated the arrays, reading it raises through the error handler.
    ''' </summary>
    Default Public ReadOnly Property NodeY(ByVal Node As GraphPack.GmpNode) As Integer
        '-----------------------------------------
        'NodeY public property
        '-----------------------------------------
        Get
            On Error GoTo ErrorHandler

            NodeY = mlngNodeY(Node.Index)

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeY(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property NodeX1(ByVal Node As GraphPack.GmpNode) As Integer
        '-----------------------------------------
        'NodeX1 public property
        '-----------------------------------------
        Get
            On Error GoTo ErrorHandler

            NodeX1 = mlngNodeX1(Node.Index)

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeX1(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property NodeX2(ByVal Node As GraphPack.GmpNode) As Integer
        '-----------------------------------------
        'NodeX2 public property
        '-----------------------------------------
        Get
            On Error GoTo ErrorHandler

            NodeX2 = mlngNodeX2(Node.Index)

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeX2(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property EdgeX(ByVal Edge As GraphPack.GmpEdge) As Integer
        '-----------------------------------------
        'EdgeX public property
        '-----------------------------------------
        Get
            On Error GoTo ErrorHandler

            EdgeX = mlngEdgeX(Edge.Index)

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EdgeX(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Private Sub Class_Initialize_Renamed()
        '-----------------------------------------
        'Class initialize routine
        '-----------------------------------------
        On Error GoTo ErrorHandler

        mobjGraph = Nothing
        mobjAboveTable = Nothing
        mobjBelowTable = Nothing

        mobjNodeS = Nothing
        mobjNodeT = Nothing

        mobjDualGraph = Nothing
        mobjDualNodeS = Nothing
        mobjDualNodeT = Nothing
        mobjDualNodeOfEdge = Nothing

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        '-----------------------------------------
        'Class terminate routine
        '-----------------------------------------
        On Error GoTo ErrorHandler

        If Not mobjGraph Is Nothing Then
            ' The arrays are erased only when a graph was set, since they are allocated only after
            ' one is.
            ReleaseWorkArrays()
            mobjGraph = Nothing
        End If

        mobjAboveTable = Nothing
        mobjBelowTable = Nothing

        mobjNodeS = Nothing
        mobjNodeT = Nothing
        ReleaseDualGraph()

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        ' Here a failure is displayed instead of raised again.
        TheErrorManager.DisplaySavedErrAsException()
    End Sub

    Private Sub AllocateWorkArrays()
        '-----------------------------------------
        'Initialize the work arrays
        '-----------------------------------------
        On Error GoTo ErrorHandler

        'upper bound is the highest index
        ReDim mlngNodeY(mobjGraph.NodeIndex)
        ReDim mlngNodeX1(mobjGraph.NodeIndex)
        ReDim mlngNodeX2(mobjGraph.NodeIndex)
        ReDim mlngEdgeX(mobjGraph.EdgeIndex)

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AllocateWorkArrays", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Private Sub ReleaseWorkArrays()
        '-----------------------------------------
        'Release the work arrays
        '-----------------------------------------
        On Error GoTo ErrorHandler

        Erase mlngNodeY
        Erase mlngNodeX1
        Erase mlngNodeX2
        Erase mlngEdgeX

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReleaseWorkArrays", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Sets the graph and tables, then fills every coordinate array. Precondition: each edge has a
    ''' Reversal and a FaceCycleSucc, and the above and below tables give each node's leaving and
    ''' entering edges in left-to-right order. A later call overwrites all earlier results.
    ''' </summary>
    Public Sub DoVisibility(ByRef Graph As GraphPack.GmpGraph, _
                             ByRef AboveTable As GraphPack.GmpNodeMap, _
                             ByRef BelowTable As GraphPack.GmpNodeMap)
        '-----------------------------------------
        'Determine the visibility coordinates
        '-----------------------------------------

        On Error GoTo ErrorHandler

        'declare variables
        Dim lngIndex As Integer

        Dim objAboveEdgeList As GraphPack.GmpEdgeList
        Dim objBelowEdgeList As GraphPack.GmpEdgeList
        Dim objNodeLongest As GraphPack.GmpNodeMap
        Dim objDualNodeLongest As GraphPack.GmpNodeMap

        Dim objEdge As GraphPack.GmpEdge
        Dim objNode As GraphPack.GmpNode

        'get the class graph
        mobjGraph = Graph

        'get the above table
        mobjAboveTable = AboveTable

        'get the below table
        mobjBelowTable = BelowTable

        'determine the top and bottom nodes
        For Each objNode In mobjGraph.Nodes
            '
            'To be the top-most node, the node cannot have
            '   an entering edge
            'To be the bottom-most node, the node cannot have
            '   a leaving edge
            '
            'You know these conditions are satisified by testing if the
            'associated table of the node is empty.  The Count 
            'property returns the size of the list, so
            '   Count = 0 tests if the list is empty.
            '
            'Whenever a condition succeeds, the node found becomes
            'the top-most or bottom-most node.
            '
            'Test for the top-most node
            objBelowEdgeList = mobjBelowTable(objNode)
            ' If several nodes have no entering edges, the last one found is used as the top node.
            If objBelowEdgeList.Count = 0 Then
                mobjNodeS = objNode
            End If
            'Test for the bottom-most node
            objAboveEdgeList = mobjAboveTable(objNode)
            ' Likewise, the last node with no leaving edges becomes the bottom node.
            If objAboveEdgeList.Count = 0 Then
                mobjNodeT = objNode
            End If
        Next objNode

        'allocate work arrays
        AllocateWorkArrays()

        'calculate y and x values, using the dual
        'of the extended grpah

        'make the dual graph
        MakeDualGraph()

        'determine longest path lengths to nodes in class graph
        objNodeLongest = LongestPathLengths()

        'determine longest path lengths to nodes in dual graph
        objDualNodeLongest = LongestDualPathLengths()

        For Each objNode In mobjGraph.Nodes

            lngIndex = objNode.Index

            'x-coordinates can easily be found from the
            'longest path lengths in the dual graph
            mlngNodeX1(lngIndex) = CInt(objDualNodeLongest(LeftDualOfNode(objNode)))
            ' The right dual region's path length is one past the node's last column. For example,
            ' left region 2 and right region 5 give a span of columns 2 to 4.
            mlngNodeX2(lngIndex) = CInt(objDualNodeLongest(RightDualOfNode(objNode)) - 1)

            'y-coordinates can be easily found from the
            'longest path lengths in the graph
            mlngNodeY(lngIndex) = CInt(objNodeLongest(objNode))

            'assign the edges the x-value of the dual node
            'of the edge.  Each edge also assigns its reversal
            'the same value
            objAboveEdgeList = mobjAboveTable(objNode)
            For Each objEdge In objAboveEdgeList
                lngIndex = objEdge.Index
                mlngEdgeX(lngIndex) = CInt(objDualNodeLongest(DualOfEdge(objEdge)))
                ' Only above-table edges are walked here, so each reversal is given the same
                ' column explicitly. Without this line, reversed edges would keep the array's
                ' default of 0.
                mlngEdgeX(objEdge.Reversal.Index) = mlngEdgeX(lngIndex)
            Next
        Next

        'release the dual graph
        ReleaseDualGraph()

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoVisibility", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Private Sub MakeDualGraph()
        '-----------------------------------------
        'Make the dual graph
        '-----------------------------------------
        On Error GoTo ErrorHandler

        'declare variables
        Dim objAboveEdgeList As GraphPack.GmpEdgeList
        Dim objEdge As GraphPack.GmpEdge
        Dim objDualEdge As GraphPack.GmpEdge
        Dim objBelowEdgeList As GraphPack.GmpEdgeList
        Dim objDualNodeS As GraphPack.GmpNode
        Dim objDualNodeT As GraphPack.GmpNode
        Dim objNode As GraphPack.GmpNode
        Dim objEdgeNode As GraphPack.GmpNode
        Dim objVisitedTable As GraphPack.GmpEdgeMap

        'create a new graph
        mobjDualGraph = New GraphPack.GmpGraph

        mobjDualNodeOfEdge = New GraphPack.GmpEdgeMap

        'initialize visited flags to false
        objVisitedTable = New GraphPack.GmpEdgeMap
        ' Every edge starts unvisited, so any edge the outer walks do not reach gets a region from
        ' the loop over all edges.
        objVisitedTable.InitGraph(mobjGraph, False)

        'create dual node for external region to the left of the top-most edge
        mobjDualNodeS = mobjDualGraph.CreateNode(Nothing)
        '
        'Build a list of edges on this portion
        'of the extended graph so we can instantiate the corresponding
        'dual nodes later.  The segment points to the top-most node.
        '   1. Get the above edgelist.
        '   2. Head on up the first edge of the list.
        '   3. Follow the faceCycleSucc until the source is the bottom-most node
        '   4. Each instantiated edge points to the newly created dual node
        '      and gets marked visited
        '
        objAboveEdgeList = mobjAboveTable(mobjNodeS)
        objEdge = objAboveEdgeList.First
        ' Precondition: the face cycle from the first above edge of the top node must reach an
        ' edge whose source is mobjNodeT. Every edge before that one is assigned to the left outer
        ' region. The edge leaving mobjNodeT is not marked, so the loop below gives it a region.
        Do While Not (objEdge.Source Is mobjNodeT)
            mobjDualNodeOfEdge(objEdge) = mobjDualNodeS
            objVisitedTable(objEdge) = True
            objEdge = objEdge.FaceCycleSucc
        Loop

        'create dual node for external region to the right of the bottom-most edge
        mobjDualNodeT = mobjDualGraph.CreateNode(Nothing)
        '
        'Build the list of edges on this portion
        'of the extended graph so we can instantiate the corresponding
        'dual nodes later.  The segment points to the bottom-most node.
        '   Mimics the loop for the top-most node
        '
        objBelowEdgeList = mobjBelowTable(mobjNodeT)
        objEdge = objBelowEdgeList.Last.Reversal
        ' Mirrors the left walk: it starts from the reversal of the last entering edge of the
        ' bottom node and stops at the first edge whose source is mobjNodeS.
        Do While Not (objEdge.Source Is mobjNodeS)
            mobjDualNodeOfEdge(objEdge) = mobjDualNodeT
            objVisitedTable(objEdge) = True
            objEdge = objEdge.FaceCycleSucc
        Loop

        'create dual nodes for other regions and instantiate all regions
        For Each objEdge In mobjGraph.Edges
            'Test if an edge has been visited.
            'If the returned value is false, then
            'a dual node for this region has
            'not yet been created
            If CBool(Not objVisitedTable(objEdge)) Then
                'create dual node for this region
                objEdgeNode = mobjDualGraph.CreateNode(Nothing)
                ' This variable is used as a cursor over extended edges in the class graph, not
                ' over dual edges.
                objDualEdge = objEdge
                'instantiate on this side of the traversed region
                Do
                    mobjDualNodeOfEdge(objDualEdge) = objEdgeNode
                    'mark arc as visited
                    objVisitedTable(objDualEdge) = True
                    'get next extended edge
                    objDualEdge = objDualEdge.FaceCycleSucc
                Loop While (objDualEdge Is objEdge) = False
            End If
        Next objEdge

        'on the other side of the extended edges, instantiate the dual nodes
        For Each objNode In mobjGraph.Nodes
            objAboveEdgeList = mobjAboveTable(objNode)
            ' One dual edge is made per above-table edge, from the region on the edge's side to
            ' the region on its reversal's side. The dual graph's longest paths then give the
            ' column numbers.
            For Each objEdge In objAboveEdgeList
                'get the two dual nodes
                objDualNodeS = mobjDualNodeOfEdge(objEdge)
                ' Precondition: every edge's reversal already has a dual node from the region
                ' walks.
                objDualNodeT = mobjDualNodeOfEdge(objEdge.Reversal)
                'create the edge using them
                objDualEdge = mobjDualGraph.CreateEdge(objDualNodeS, objDualNodeT, Nothing)
            Next
        Next

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeDualGraph", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Private Sub ReleaseDualGraph()
        '-----------------------------------------
        'Release dual graph
        '-----------------------------------------
        On Error GoTo ErrorHandler

        If Not mobjDualGraph Is Nothing Then
            ' The dual graph is cleared before the reference is dropped.
            mobjDualGraph.Clear()
            mobjDualGraph = Nothing
        End If

        mobjDualNodeS = Nothing
        mobjDualNodeT = Nothing
        mobjDualNodeOfEdge = Nothing

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReleaseDualGraph", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Private Function LongestPathLengths() As GraphPack.GmpNodeMap
        '-----------------------------------------
        'Calculate longest path lengths to nodes in the graph
        '-----------------------------------------
        On Error GoTo ErrorHandler

        'The active node table holds the number of entering
        'edges still to be visited for each node.
        'When a node is ready to be visited (count = 0),
        'it is pushed onto the stack.  When it is popped,
        'its leaving edges are traversed.  Each adjacent
        'node's longest path length is increased if necessary
        'and its count is decremented.

        'declare variables
        Dim lngParentLength As Integer
        Dim lngUpdateLength As Integer
        Dim lngEdgeCount As Integer

        Dim objLongest As GraphPack.GmpNodeMap
        Dim objActiveNodeTable As GraphPack.GmpNodeMap
        Dim objBelowEdgeList As GraphPack.GmpEdgeList
        Dim objStack As GraphPack.GmpNodeQueue
        Dim objNeighborQueue As GraphPack.GmpEdgeList
        Dim objEdge As GraphPack.GmpEdge
        Dim objNode As GraphPack.GmpNode
        Dim objNeighbor As GraphPack.GmpNode

        'allocate tables
        objLongest = New GraphPack.GmpNodeMap
        objActiveNodeTable = New GraphPack.GmpNodeMap
        'allocate the stack
        objStack = New GraphPack.GmpNodeQueue
        'loop searching for nodes with no entering edges
        'Their below tables are empty
        For Each objNode In mobjGraph.Nodes
            objBelowEdgeList = mobjBelowTable(objNode)
            ' Precondition: the below-table count must equal the number of above-table edges that
            ' target this node, or the count never reaches 0.
            lngEdgeCount = objBelowEdgeList.Count
            'save the number of entering edges
            objActiveNodeTable(objNode) = lngEdgeCount
            'initialize the longest path length to each node to 0
            objLongest(objNode) = 0
            'Only nodes with no entering edges may be
            '   pushed onto the stack.
            If lngEdgeCount = 0 Then
                objStack.Push(objNode)
            End If
        Next objNode

        'traverse until the stack is empty
        Do While objStack.Count > 0
            'get the node from the top of the stack
            objNode = objStack.Pop()
            'increment the parent's longest path length
            '   to compare to a given child node's, then
            '   assign it to the child if it is greater
            '   than the child's
            lngParentLength = CInt(objLongest(objNode))
            ' Example: a node with parents at levels 0 and 2 ends at level 3. A chain a→b→c gives
            ' levels 0, 1, 2.
            lngUpdateLength = lngParentLength + 1
            'get the node's above edge list to begin traversing
            objNeighborQueue = mobjAboveTable(objNode)
            For Each objEdge In objNeighborQueue
                objNeighbor = objEdge.Target
                'if the Neighbor's current longest path is less than the 
                '   one that is being assigned, assign the greater
                lngEdgeCount = CInt(objLongest(objNeighbor))
                If lngUpdateLength > lngEdgeCount Then
                    objLongest(objNeighbor) = lngUpdateLength
                End If
                'keep track of the number of edges left to visit for each node
                objActiveNodeTable(objNeighbor) = objActiveNodeTable(objNeighbor) - 1
                'if there are no edges left to check for the node, push it onto the stack
                '   in order to increment the longest path length of its children
                If objActiveNodeTable(objNeighbor) = 0 Then
                    objStack.Push(objNeighbor)
                End If
            Next
        Loop
        'finally, return the longest path lengths
        LongestPathLengths = objLongest

        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LongestPathLengths", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function LongestDualPathLengths() As GraphPack.GmpNodeMap
        '-----------------------------------------
        'Calculate longest path lengths to nodes in the dual graph
        '-----------------------------------------
        On Error GoTo ErrorHandler

        'Similar technique to LongestPathLengths
        'but uses the InDegree property of the
        'dual node to mark the in-degree of the
        'node.  When the node is ready to be visited
        '(count = 0), the visiting node's OutEdges
        'are traversed.  Each adjacent node's longest
        'path length is increased if necessary and its
        'count is decremented.

        'declare variables
        Dim lngUpdateLength As Integer
        Dim lngParentDepth As Integer
        Dim lngCurrentDepth As Integer

        Dim objLongest As GraphPack.GmpNodeMap
        Dim objActiveNodeTable As GraphPack.GmpNodeMap
        Dim objStack As GraphPack.GmpNodeQueue
        Dim objEdge As GraphPack.GmpEdge
        Dim objNode As GraphPack.GmpNode
        Dim objNodeChild As GraphPack.GmpNode

        'allocate tables
        objLongest = New GraphPack.GmpNodeMap
        objActiveNodeTable = New GraphPack.GmpNodeMap
        'allocate the stack
        objStack = New GraphPack.GmpNodeQueue
        'loop searching for nodes of the dual graph with no entering edges
        For Each objNode In mobjDualGraph.Nodes
            ' InDegree comes from the dual edges created in MakeDualGraph. Regions with no
            ' incoming dual edge start at column 0.
            lngCurrentDepth = objNode.InDegree
            'save the number of entering edges
            objActiveNodeTable(objNode) = lngCurrentDepth
            'initialize the longest path length to each node to 0
            objLongest(objNode) = 0
            'Only nodes with no entering edges may be
            '   pushed onto the stack.
            If lngCurrentDepth = 0 Then
                objStack.Push(objNode)
            End If
        Next objNode

        'traverse until the stack is empty
        Do While objStack.Count > 0
            'get the node from the top of the stack
            objNode = objStack.Pop()
            'increment the parent's longest path length
            '   to compare to a given child node's, then
            '   assign it to the child if it is greater
            '   than the child's
            lngParentDepth = CInt(objLongest(objNode))
            ' Each dual edge moves at least one column right, so two regions joined by a dual edge
            ' never share a column.
            lngUpdateLength = lngParentDepth + 1
            'traverse the node's leaving edges
            For Each objEdge In objNode.OutEdges
                objNodeChild = objEdge.Target
                'if the child's current longest path is less than the 
                '   one that is being assigned, assign the greater
                lngCurrentDepth = CInt(objLongest(objNodeChild))
                If lngUpdateLength > lngCurrentDepth Then
                    objLongest(objNodeChild) = lngUpdateLength
                End If
                'keep track of the number of edges left to visit for each node
                objActiveNodeTable(objNodeChild) = objActiveNodeTable(objNodeChild) - 1
                'if there are no edges left to check for the node, push it onto the stack
                '   in order to increment the longest path length of its children
                If objActiveNodeTable(objNodeChild) = 0 Then
                    objStack.Push(objNodeChild)
                End If
            Next
        Loop
        'finally, return the longest path lengths
        LongestDualPathLengths = objLongest

        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LongestDualPathLengths", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function DualOfEdge(ByRef objEdge As GraphPack.GmpEdge) As GraphPack.GmpNode
        '-----------------------------------------
        'Returns the dual node of a specified edge
        '-----------------------------------------
        On Error GoTo ErrorHandler

        DualOfEdge = mobjDualNodeOfEdge(objEdge)

        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DualOfEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function LeftDualOfNode(ByRef objNode As GraphPack.GmpNode) As GraphPack.GmpNode
        '-----------------------------------------
        'Returns the dual node located to the left of
        'the specified class node
        '-----------------------------------------
        On Error GoTo ErrorHandler

        ' The bottom node has no above edges, so .First cannot be used for it. The left outer
        ' region stands in instead.
        If objNode Is mobjNodeT Then Return mobjDualNodeS

        With CType(mobjAboveTable(objNode), GraphPack.GmpEdgeList)
            ' A node's left region is the region of the first edge in its above list.
            Return DualOfEdge(.First)
        End With

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LeftDualOfNode", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function RightDualOfNode(ByRef objNode As GraphPack.GmpNode) As GraphPack.GmpNode
        '-----------------------------------------
        'Returns the dual node located to the right of
        'the specified class node
        '-----------------------------------------
        On Error GoTo ErrorHandler

        ' For the same reason as the left case, the bottom node uses the right outer region.
        If objNode Is mobjNodeT Then Return mobjDualNodeT

        With CType(mobjAboveTable(objNode), GraphPack.GmpEdgeList)
            ' The right region is taken from the reversal of the last above edge, which is the
            ' region on the far side of the node's rightmost leaving edge.
            Return DualOfEdge(.Last.Reversal)
        End With

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RightDualOfNode", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function
End Class

Option Strict Off
Option Explicit On

Module MEulerTour
Const strCOMPONENT_NAME As String = "MEulerTour"


    Public Function EulerTour(ByVal Graph As GmpGraph, Optional ByVal StartNode As GmpNode = Nothing) As GmpEdgeList
        'Purpose   This function returns a list containing the darts corresponding
        '          to an Euler tour in the given graph. The graph must have all nodes
        '          of even degree.
        '
        'Comments  An Euler cycle (or circuit) is a walk in a graph that originates
        '          at a node, end at the same node, and uses every edge exactly once.
        '          A graph is called Eulerian if it has an Euler cycle. According to
        '          the following formal characterisation, a connected graph G is
        '          Eulerian if and only if every node has even degree. The reason is
        '
        '          that in an Eulerian graph we expect to enter and leave a node the
        '          same number of times.
        '
        '          The algorithm that we present in this function determines an Euler
        '          cycle in a connected, Eulerian graph G. The cycle is empty if G
        '          has no edges. The algorithm operation as follows: starting at a
        '          node St, a sequence of nodes, loops u1, u2,..., uk are determined
        '          beginning at St. If we arrive at a node u1 which has no
        '          unexplored edges, terminates after k steps. At this point, some
        '          nodes u1, u2,..., uk may be unvisited and adjacent to an already
        '          visited node with some unexplored edges emanate from it. By
        '          combining the current loop with a loop starting at ui we get a
        '          longer loop. The main routine finds sorter loops until the current
        '          loop cannot be further extended.

        On Error GoTo ErrorHandler

        Dim objTour As GmpEdgeList     'tour of the Eulerian graph
        Dim objUnexpEdges As GmpNodeMap  'allows direct addressing to the unexplored dart lists of each node
        Dim objUnexpUEdges As GmpEdgeList 'current unexplored dart list
        Dim objCurEdge As GmpEdge
        Dim objCurNode As GmpNode
        Dim objStartNode As GmpNode
        Dim objSEdge As GmpEdge
        Dim objNextNode As GmpNode
        Dim objEdge As GmpEdge

        ' IIf evaluates both arguments, so Graph.Nodes.First is read even when StartNode is given.
        objStartNode = IIf(StartNode Is Nothing, Graph.Nodes.First, StartNode)
        ' If the graph has no edges, then the tour is empty.
        objTour = New GmpEdgeList

        'Check if graph is Eulerian, i.e. all nodes have even degree
        objUnexpEdges = New GmpNodeMap
        For Each objCurNode In Graph.Nodes

            ' A nonzero remainder converts to True. Any odd-degree node shows a message box and
            ' raises 5048.
            If objCurNode.Degree Mod 2 Then
                MsgBox("Raise odd degree node exception")
                TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_INVALID_ODD_DEGREE_NODE, strCOMPONENT_NAME)

            End If

            'initially all edges incident with a node are unexplored.
            objUnexpEdges(objCurNode) = objCurNode.UEdges.List
        Next

        'Starting at a node StartNode, we determine the first loop in G.
        objCurNode = objStartNode
        objCurEdge = Nothing
        objUnexpUEdges = objUnexpEdges(objStartNode)
        ' Both the loop search and the later scan along the tour start from this dart.
        objSEdge = objUnexpUEdges.First

        ' Ends when the scan returns to the start node with no unexplored edge left.
        Do While objUnexpUEdges.Count > 0

            'Continue until the tour is closed
            Do While objUnexpUEdges.Count > 0
                ' Each edge sits in the lists of both endpoints. It is popped here and removed at
                ' the far end below, so it is walked only once.
                objEdge = objUnexpUEdges.PopFirst
                objNextNode = objEdge(objCurNode)

                If objTour.Count = 0 Then
                    objTour.InsertFirst(objEdge)
                Else
                    ' Inserting after objCurEdge splices each new loop into the tour at the node
                    ' where the scan stopped.
                    objTour.InsertAfter(objEdge, objCurEdge)
                End If

                objCurEdge = objEdge
                objCurNode = objNextNode
                objUnexpUEdges = objUnexpEdges(objCurNode)
                objUnexpUEdges.Remove(objCurEdge)
            Loop

            'Now, determine nodes which are unvisited and adjacency to a node visited
            'and come up with a subloop to be included into the tour.
            Do
                ' Moves forward one tour edge at a time until it reaches a node with unexplored
                ' edges or comes back round to the first tour edge.
                objCurNode = objSEdge(objCurNode)
                objSEdge = objTour.CyclicSucc(objSEdge)
                objUnexpUEdges = objUnexpEdges(objCurNode)

            Loop While Not ((objSEdge Is objTour.First) Or (objUnexpUEdges.Count > 0))

            ' The next loop is spliced right after the tour edge that ends at this node.
            objCurEdge = objTour.CyclicPred(objSEdge)
            objSEdge = objUnexpUEdges.First

            'If we find such an unvisited node, go to Tour search again
        Loop

        ' A tour shorter than the edge count means some edges could not be reached from the start
        ' node, and 5047 is raised.
        If objTour.Count < Graph.EdgeCount Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_IS_NOT_CONNECTED, strCOMPONENT_NAME)
        End If

        Return objTour


ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EulerTour")
        TheErrorManager.ReRaiseSavedErr()
        Exit Function

    End Function

End Module

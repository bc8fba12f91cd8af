' Builds planar triangulations of a point set and derives Delaunay structures from them.
' TriangulatePoints sorts the points lexicographically and sweeps through them. It joins each new
' point to the part of the current hull it lies beyond, using paired darts whose face cycles
' encode the embedding, and then walks the outer face to mark hull darts. DelaunayTriangulation
' passes that graph to DelaunayFlipping, which flips edges that fail the circle test and marks
' cocircular edges as non-diagram darts. DelaunayDiagram deletes those marked darts, and
' EuclideanMinimumSpanningTree keeps only the Delaunay edges picked by a minimum spanning tree
' over Euclidean lengths.
Option Strict Off
Option Explicit On 

Module MDelaunay
Const strCOMPONENT_NAME As String = "MDelaunay"


    Public Function TriangulatePoints(ByRef Points As GmpPointList, _
                                      ByRef HullDart As GmpEdge) As GmpGraph
        On Error GoTo ErrorHandler

        Dim objGraph As New GmpGraph
        ' The result is assigned before anything else, so an empty Points list returns an empty
        ' graph with HullDart left as Nothing.
        TriangulatePoints = objGraph

        Dim objPoint As GmpPoint
        Dim objFirstPoint As GmpPoint

        HullDart = Nothing

        ' Ignore zero points.
        If Points.Count = 0 Then
            Exit Function
        End If

        Dim objSortedPoints As GmpPointList
        objSortedPoints = Points.Copy
        ' After lexicographic sorting, each later point lies outside the hull of the earlier ones,
        ' which the sweep below depends on. Sorting also makes duplicate points adjacent, so the
        ' Equals checks only need to compare against the previous distinct point.
        objSortedPoints.Sort(AddressOf MGeometry.ComparePointsLexicographic, False)

        ' Get first point, skip over multiple occurences of it.
        objFirstPoint = objSortedPoints.PopFirst

        Dim objTheNode As GmpNode

        objTheNode = objGraph.CreateNode(objFirstPoint)
        ' Drops further copies of the first point, so the input (0,0),(0,0),(1,2) yields a single
        ' node for (0,0).
        Do While objSortedPoints.Count <> 0
            objPoint = objSortedPoints.First
            If Not objPoint.Equals(objFirstPoint) Then _
                                Exit Do
            objSortedPoints.PopFirst()
        Loop

        Dim objTheEdge As GmpEdge
        Dim objReverseEdge As GmpEdge

        ' If more than one point is given:
        ' Create first edge
        If objSortedPoints.Count > 0 Then

            ' From here on, objFirstPoint holds the most recently placed distinct point, and the
            ' loop below compares against it to skip duplicates.
            objFirstPoint = objSortedPoints.PopFirst()

            Dim objNewNode As GmpNode
            objNewNode = objGraph.CreateNode(objFirstPoint)

            ' The first edge and its reversal form a two-dart outer face cycle that the sweep
            ' extends.
            objTheEdge = objGraph.CreateEdge(objTheNode, objNewNode, GmpGeometryManager.GmpDartType.Diagram_Dart)

            'The reversal of every edge is inserted at the end of the adjacency list of its source node.
            objReverseEdge = objGraph.CreateEdge(objNewNode, objTheNode, GmpGeometryManager.GmpDartType.Diagram_Dart)

            objGraph.SetReversal(objTheEdge, objReverseEdge)
            objTheNode = objNewNode

        End If
        'Loop over remaining points
        Dim objNextEdge As GmpEdge
        For Each objPoint In objSortedPoints
            If Not objPoint.Equals(objFirstPoint) Then
                ' The last adjacency edge of the previous node is the reversal created most
                ' recently for it. Because the previous point is lexicographically largest so far,
                ' it lies on the hull and is the starting point for the hull walk.
                objTheEdge = objTheNode.AdjEdges.Last
                objTheNode = objGraph.CreateNode(objPoint)
                objFirstPoint = objPoint

                'Go backwards until the outerface is left or a left bend occurs
                Do
                    ' Steps backwards along the face cycle while the new point lies strictly left
                    ' of the dart, and stops at the first dart where it does not.
                    objTheEdge = objTheEdge.FaceCyclePred
                Loop While LeftBend(objPoint, objGraph, objTheEdge)

                ' Moves forward, connecting the new node to the source of each successor dart with
                ' a pair of reversal darts, for as long as the new point lies strictly left of
                ' that successor. A collinear dart (orientation zero) ends the walk.
                Do

                    objNextEdge = objTheEdge.FaceCycleSucc
                    objTheEdge = objGraph.CreateEdge2(objNextEdge, objTheNode, GmpGraphManager.GmpListPos.After, GmpGeometryManager.GmpDartType.Diagram_Dart)
                    objReverseEdge = objGraph.CreateEdge(objTheNode, objNextEdge.Source, GmpGeometryManager.GmpDartType.Diagram_Dart)
                    objGraph.SetReversal(objTheEdge, objReverseEdge)
                    objTheEdge = objNextEdge
                Loop While LeftBend(objPoint, objGraph, objTheEdge)

            End If
        Next

        ' Mark hull dart.
        If objGraph.EdgeCount > 0 Then
            ' Walks FaceCycleSucc from the last created dart back to itself, so every dart in that
            ' face cycle becomes a Hull_Dart. DelaunayFlipping relies on these marks to leave hull
            ' edges untouched.
            HullDart = objGraph.Edges.Last
            objTheEdge = HullDart
            Do
                objGraph.EdgeProp(objTheEdge) = GmpGeometryManager.GmpDartType.Hull_Dart
                objTheEdge = objTheEdge.FaceCycleSucc
            Loop While Not objTheEdge Is HullDart
        End If

        Exit Function
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TriangulatePoints")
        TheErrorManager.ReRaiseSavedErr()
        Exit Function
    End Function

    Public Function DelaunayTriangulation(ByRef Points As GmpPointList, _
                                          ByRef HullDart As GmpEdge) As GmpGraph
        On Error GoTo ErrHandler
        Dim objGraph As GmpGraph

        objGraph = TriangulatePoints(Points, HullDart)
        ' With zero or one distinct point there are no edges, so flipping is skipped.
        If objGraph.EdgeCount > 0 Then
            DelaunayFlipping(objGraph)
        End If
        DelaunayTriangulation = objGraph
        Exit Function
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DelaunayTriangulation")
        TheErrorManager.ReRaiseSavedErr()
        Exit Function
    End Function

    Public Function DelaunayDiagram(ByRef Points As GmpPointList, _
                                    ByRef HullDart As GmpEdge) As GmpGraph
        On Error GoTo ErrorHandler

        Dim objGraph As GmpGraph
        objGraph = DelaunayTriangulation(Points, HullDart)

        ' Delete all edges marked as "non_diagram-dart".
        Dim objEdge As GmpEdge
        Dim objEdgeList As New GmpEdgeList
        For Each objEdge In objGraph.Edges
            ' Only DelaunayFlipping sets Non_Diagram_Dart, for diagonals of cocircular
            ' quadrilaterals. Deleting them merges those triangles into cocircular faces.
            If CInt(objGraph.EdgeProp(objEdge)) = GmpGeometryManager.GmpDartType.Non_Diagram_Dart Then
                objEdgeList.InsertLast(objEdge)
            End If
        Next
        objGraph.DeleteEdges(objEdgeList)
        DelaunayDiagram = objGraph
        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DelaunayDiagram")
        TheErrorManager.ReRaiseSavedErr()
        Exit Function
    End Function


    Private Function LeftBend(ByRef objPoint As GmpPoint, _
                              ByRef objGraph As GmpGraph, _
                              ByRef objEdge As GmpEdge) As Boolean

        On Error GoTo ErrHandler
        ' A positive orientation means the point lies strictly left of the directed segment from
        ' source to target, so collinear points do not count as a bend.
        LeftBend = MGeometry.Orientation(objPoint, objGraph(objEdge.Source), objGraph(objEdge.Target)) > 0
        Exit Function

ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LeftBend")
        TheErrorManager.ReRaiseSavedErr()
        Exit Function
    End Function


    Public Function DelaunayFlipping(ByRef TriGraph As GmpGraph) As Integer
        On Error GoTo ErrorHandler
        Dim intSide, intNumberOfFlips As Integer

        ' A Delaunay triangulation has a least 4 vertices
        If TriGraph.NodeCount <= 3 Then
            DelaunayFlipping = 0
            Exit Function
        End If

        'The following procedure uses edge flips to transform a given triangulation into a corresponding Delaunay triangulation.
        Dim objEdgeList As GmpList
        objEdgeList = New GmpList
        Dim objEdge As GmpEdge

        For Each objEdge In TriGraph.Edges
            ' Comparing indices with the reversal enqueues exactly one dart per undirected edge.
            If objEdge.Index < objEdge.Reversal.Index Then
                objEdgeList.InsertLast(objEdge)
            End If
        Next objEdge

        Dim ptrA, ptrB, ptrC, ptrD As GmpPoint
        Dim objD1, objD2, objD3, objD4, objBEdge As GmpEdge

        intNumberOfFlips = 0
        Do While objEdgeList.Count > 0
            objEdge = objEdgeList.PopFirst
            objBEdge = objEdge.Reversal
            ' Hull edges border only one triangle, so they are never flipped. An interior edge is
            ' reset to Diagram_Dart first, which clears an earlier cocircular mark when the edge
            ' is examined again.
            If CInt(TriGraph.EdgeProp(objEdge)) <> GmpGeometryManager.GmpDartType.Hull_Dart And CInt(TriGraph.EdgeProp(objBEdge)) <> GmpGeometryManager.GmpDartType.Hull_Dart Then
                TriGraph.EdgeProp(objEdge) = GmpGeometryManager.GmpDartType.Diagram_Dart
                TriGraph.EdgeProp(objBEdge) = GmpGeometryManager.GmpDartType.Diagram_Dart

                'upper triangle, spanned by (objD1=>objD2=>objD2.Reversal)==(objD1=>objD2=>objD1.Reversal)
                'bottom triangle, spanned by (objD3->objD4=>objD4.Reversal)==(objD3=>objD4=>objD3.Reversal)

                objD1 = objBEdge.FaceCycleSucc
                objD2 = objEdge.FaceCycleSucc
                ptrA = TriGraph(objD1.Source)
                ptrB = TriGraph(objD1.Target)
                ptrC = TriGraph(objD2.Source)
                ptrD = TriGraph(objD2.Target)

                ' A is the source and C the target of objEdge, while B and D are the opposite
                ' corners. The two left-turn tests require the quadrilateral to be convex at A and
                ' C, because a flip is only valid in a convex quadrilateral.
                If MGeometry.LeftTurn(ptrD, ptrA, ptrB) And MGeometry.LeftTurn(ptrB, ptrC, ptrD) Then
                    ' A zero result means D lies on the circle through A, B and C, so either
                    ' diagonal is valid and the edge is only marked. A positive result triggers
                    ' the flip.
                    intSide = MGeometry.SideOfCircle(ptrA, ptrB, ptrC, ptrD)
                    If intSide = 0 Then
                        TriGraph.EdgeProp(objEdge) = GmpGeometryManager.GmpDartType.Non_Diagram_Dart
                        TriGraph.EdgeProp(objBEdge) = GmpGeometryManager.GmpDartType.Non_Diagram_Dart
                    ElseIf intSide > 0 Then
                        objD3 = objD1.FaceCycleSucc
                        objD4 = objD2.FaceCycleSucc

                        ' The four outer edges of the quadrilateral go to the front of the queue
                        ' because the flip can make them fail the circle test.
                        objEdgeList.InsertFirst(objD1)
                        objEdgeList.InsertFirst(objD3)
                        objEdgeList.InsertFirst(objD2)
                        objEdgeList.InsertFirst(objD4)

                        ' Reattaches the two darts so that the diagonal A–C becomes D–B. The
                        ' reversal link is then restored below.
                        TriGraph.MoveEdge2(objEdge, objD3, objD4.Source, GmpGraphManager.GmpListPos.After)
                        TriGraph.MoveEdge2(objBEdge, objD4, objD3.Source, GmpGraphManager.GmpListPos.After)

                        TriGraph.SetReversal(objEdge, objBEdge)
                        intNumberOfFlips = intNumberOfFlips + 1
                    End If
                End If
            End If
        Loop
        ' Returns the number of flips performed, which is zero when the input already passed every
        ' test.
        DelaunayFlipping = intNumberOfFlips
        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DelaunayFlipping")
        TheErrorManager.ReRaiseSavedErr()
        Exit Function
    End Function


    Public Function EuclideanMinimumSpanningTree(ByVal Points As GmpPointList) As GmpGraph
        'Purpose:   Create a euclidean minimum spanning tree of the given set of points.

        On Error GoTo ErrorHandler
        Dim objTheGraph As GmpGraph
        Dim objLen As GmpEdgeMap
        Dim objEdgeList, objUsedEdges As GmpEdgeList
        Dim ptrEdge, ptrRev As GmpEdge

        'Compute the geometric triangulatio
        Dim Hull As GmpEdge = Nothing
        ' A Euclidean minimum spanning tree always lies within the Delaunay triangulation, so only
        ' its edges need weighing. The hull dart is not used.
        objTheGraph = MDelaunay.DelaunayTriangulation(Points, Hull)

        'Compute the edge lengths of the geometric triangulation
        objLen = ComputeDelaunayEdgeLengths(objTheGraph)

        'Compute a minimum spanning tree in the graph given by the geometric triangulation
        objEdgeList = MFunctions.MinimumSpanningTree(objTheGraph, objLen)

        'Delete all edges not in the minimum spanning tree
        objUsedEdges = New GmpEdgeList
        For Each ptrEdge In objTheGraph.Edges
            ptrRev = ptrEdge.Reversal
            ' Each undirected edge is examined once, and both of its darts are checked because the
            ' spanning tree list may hold either one. Both darts are deleted together.
            If ptrEdge.Index < ptrRev.Index Then
                If Not objEdgeList.Contains(ptrEdge) Then
                    If Not objEdgeList.Contains(ptrRev) Then
                        objUsedEdges.InsertLast(ptrEdge)
                        objUsedEdges.InsertLast(ptrRev)
                    End If
                End If
            End If
        Next
        objTheGraph.DeleteEdges(objUsedEdges)
        EuclideanMinimumSpanningTree = objTheGraph
        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EuclideanMinimumSpanningTree")
        TheErrorManager.ReRaiseSavedErr()
        Exit Function

    End Function

    Private Function ComputeDelaunayEdgeLengths(ByVal objDT As GmpGraph) As GmpEdgeMap
        On Error GoTo ErrorHandler

        'Purpose:   Determine the lengths (weights) of the edges of a Delaunay triangulation.

        Dim objLen As GmpEdgeMap
        Dim dblLen As Double
        Dim objEdge As GmpEdge

        'The lengths are determined as the Euclidian distance between the nodes incident with the corresponding edges.
        objLen = New GmpEdgeMap
        Dim objN1, objN2 As GmpPoint
        For Each objEdge In objDT.Edges
            If objEdge.Index < objEdge.Reversal.Index Then
                objN1 = objDT(objEdge.Source)
                objN2 = objDT(objEdge.Target)
                dblLen = MGeometry.PointDist(objN1, objN2)
                ' Both darts receive the same length, so the weights are symmetric. For example,
                ' points (0,0) and (3,4) give 5 for each direction.
                objLen(objEdge) = dblLen
                objLen(objEdge.Reversal) = dblLen
            End If
        Next
        ComputeDelaunayEdgeLengths = objLen
        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ComputeDelaunayEdgeLengths")
        TheErrorManager.ReRaiseSavedErr()
        Exit Function
    End Function

End Module

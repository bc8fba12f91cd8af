' Face queries on embedded plane graphs. A face is measured by following FaceCycleSucc from an
' edge until the walk returns to that edge, counting the steps. Each edge and its reversal can lie
' on different faces. The helpers use this to pick the edge on the longest face next to a given
' edge or node, or across a whole graph. FindMaxFace and MaxFaceOnGraph mark each walked edge in a
' GmpEdgeMap, so every face is traversed only once. Errors are saved and re-raised through the
' shared error manager.
Option Strict Off
Option Explicit On

Imports i2.Notebook.GraphPack

Friend Module MUtilityFunctions

    Private Const strCOMPONENT_NAME As String = "MUtilityFunctions"

    ''' <summary>
    ''' Maps an original edge to the first edge of its chain in the plane copy, then returns
    ''' whichever of that edge or its reversal lies on the longer face.
    ''' </summary>
    Public Function FindMaxFaceOnEdge(ByRef PlaneGraphCopy As GdpPlaneGraphCopy, ByRef OriginalEdge As GmpEdge) As GmpEdge

        On Error GoTo ErrorLabel

        Dim ChainList As GmpEdgeList
        Dim CopyEdge As GmpEdge
        Dim FaceLen1, FaceLen2 As Integer

        If OriginalEdge Is Nothing Then
            CopyEdge = Nothing
        Else
            ChainList = PlaneGraphCopy.CopyChain(OriginalEdge)
            ' An original edge with an empty copy chain yields Nothing, as does a Nothing input.
            If ChainList.Count = 0 Then
                CopyEdge = Nothing
            Else
                CopyEdge = ChainList.First
            End If
        End If

        If CopyEdge IsNot Nothing Then

            ' look for branches
            FaceLen1 = FaceCycleLength(CopyEdge)
            FaceLen2 = FaceCycleLength(CopyEdge.Reversal)
            ' find face of maximal length
            If FaceLen1 < FaceLen2 Then
                CopyEdge = CopyEdge.Reversal
            End If

        End If

        FindMaxFaceOnEdge = CopyEdge
        Exit Function
ErrorLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FindMaxFaceOnEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function
    '=======================================================================================
    'Find face of maximal length, in a plane graph
    '=======================================================================================
    Public Function FindMaxFace(ByRef objPlaneGraphCopy As GdpPlaneGraphCopy) As GmpEdge
        On Error GoTo ErrorLabel

        Dim lngFaceLen As Integer
        Dim objMaxFaceLen As Integer
        Dim objChain As GmpEdgeList
        Dim objEdge As GmpEdge
        Dim objEdge1 As GmpEdge
        Dim objMapEdgeVisited As GmpEdgeMap
        Dim objMaxFace As GmpEdge
        Dim objMaxFaceEdge As GmpEdge
        Dim objCopyGraph As GmpGraph

        objCopyGraph = objPlaneGraphCopy.CopyGraph

        objMapEdgeVisited = New GmpEdgeMap
        ' Every edge of the copy graph starts unvisited (False).
        objMapEdgeVisited.InitGraph(objCopyGraph, False)

        objMaxFace = Nothing
        objMaxFaceLen = 0

        For Each objEdge In objCopyGraph.Edges
            ' this face was already traversed
            If Not objMapEdgeVisited.Item(objEdge) Then
                'Get length of face
                lngFaceLen = 0
                ' Reset per face so that a face made only of dummy edges leaves no candidate and
                ' cannot win.
                objMaxFaceEdge = Nothing
                objEdge1 = objEdge
                Do
                    lngFaceLen = lngFaceLen + 1
                    ' store original edge on face
                    objChain = objPlaneGraphCopy.Chain(objEdge1)
                    ' Keeps the last non-dummy edge met on the walk, so the returned edge always
                    ' lies on a real, non-dummy edge of the face.
                    If Not objPlaneGraphCopy.IsDummyEdge(objEdge1) Then _
                        objMaxFaceEdge = objEdge1
                    ' Marking every edge of the walk makes the outer loop skip the rest of this
                    ' face's edges later.
                    objMapEdgeVisited.Item(objEdge1) = True
                    objEdge1 = objEdge1.FaceCycleSucc

                Loop While objEdge1 IsNot objEdge
                ' keep track of face of maximal length
                If objMaxFaceEdge IsNot Nothing Then
                    ' A strict comparison keeps the first face found among faces of equal length.
                    If lngFaceLen > objMaxFaceLen Then
                        objMaxFace = objMaxFaceEdge
                        objMaxFaceLen = lngFaceLen
                    End If
                End If
            End If
        Next
        ' Nothing when the copy graph has no edges or every face consists of dummy edges only.
        Return objMaxFace
ErrorLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FindMaxFace", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function
    '=======================================================================================
    'Returns the length of the face containing the given edge
    '=======================================================================================
    Public Function FaceCycleLength(ByRef Edge As GmpEdge) As Integer

        On Error GoTo ErrorLabel

        Dim CurrEdge As GmpEdge
        ' The count includes the starting edge; a triangle a, b, c walked from a returns 3. The
        ' loop ends only when the successor chain returns to Edge itself.
        FaceCycleLength = 0
        CurrEdge = Edge
        Do
            FaceCycleLength = FaceCycleLength + 1
            CurrEdge = CurrEdge.FaceCycleSucc
        Loop Until CurrEdge Is Edge

        Exit Function
ErrorLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FaceCycleLength", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    ''' <summary>
    ''' Walks the face of each edge leaving Node and returns the edge on the longest one; the first
    ''' such edge wins ties, and a node with no adjacent edges yields Nothing.
    ''' </summary>
    Public Function MaxFaceOnNode(ByRef Node As GmpNode) As GmpEdge
        On Error GoTo ErrorLabel

        Dim objCurrEdge As GmpEdge
        Dim objMaxFaceEdge As GmpEdge
        Dim objMaxFaceLen, FaceLen As Integer

        objMaxFaceEdge = Nothing
        objMaxFaceLen = 0

        For Each objCurrEdge In Node.AdjEdges
            FaceLen = FaceCycleLength(objCurrEdge)
            If FaceLen > objMaxFaceLen Then
                objMaxFaceEdge = objCurrEdge
                objMaxFaceLen = FaceLen
            End If
        Next

        Return objMaxFaceEdge
ErrorLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MaxFaceOnNode", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    Public Function MaxFaceOnEdge(ByRef Edge As GmpEdge) As GmpEdge

        On Error GoTo ErrorLabel

        ' look for branches
        If FaceCycleLength(Edge) > FaceCycleLength(Edge.Reversal) Then
            MaxFaceOnEdge = Edge
        Else
            MaxFaceOnEdge = Edge.Reversal
        End If

        Exit Function
ErrorLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MaxFaceOnEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    ''' <summary>
    ''' Finds the longest face of the graph but returns, on that face, the edge whose source node
    ''' has the highest out-degree rather than the edge the walk started from.
    ''' </summary>
    Public Function MaxFaceOnGraph(ByRef Graph As GmpGraph) As GmpEdge

        On Error GoTo ErrorLabel

        Dim curdegree, curfacelen, maxdegree, maxfacelen As Integer
        Dim CurrEdge, CurrEdge1, MaxFaceEdge As GmpEdge
        Dim MaxFaceDegEdge As GmpEdge = Nothing
        Dim FaceVisited As GmpEdgeMap

        FaceVisited = New GmpEdgeMap
        FaceVisited.InitGraph(Graph, False)

        MaxFaceEdge = Nothing
        maxfacelen = 0

        For Each CurrEdge In Graph.Edges

            ' this face was already traversed
            If Not FaceVisited.Item(CurrEdge) Then
                ' maxdegree restarts at zero for each face, so the degree search is local to the
                ' face being walked.
                maxdegree = 0
                curfacelen = 0
                CurrEdge1 = CurrEdge
                Do
                    curfacelen = curfacelen + 1
                    FaceVisited.Item(CurrEdge1) = True
                    curdegree = CurrEdge1.Source.OutDegree
                    ' A strict comparison keeps the first edge reaching the highest out-degree
                    ' along the walk.
                    If curdegree > maxdegree Then
                        MaxFaceDegEdge = CurrEdge1
                        maxdegree = curdegree
                    End If
                    CurrEdge1 = CurrEdge1.FaceCycleSucc
                Loop Until CurrEdge1 Is CurrEdge
                ' keep track of face of maximal length
                If curfacelen > maxfacelen Then
                    MaxFaceEdge = MaxFaceDegEdge
                    maxfacelen = curfacelen
                End If
            End If
        Next

        MaxFaceOnGraph = MaxFaceEdge
        Exit Function
ErrorLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MaxFaceOnGraph", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function
End Module

Option Strict Off
Option Explicit On

#Region " Stack Class"
'----------------------------------------------------------------------
'
' Class        : GmpStack
'
' Description  : manages a pile of points, based on VB Collection
'
' Instancing   : creatable
'
' Created      : 25-Jun-1998
'
'----------------------------------------------------------------------
Public Class GmpStack
  '----------------------------------------------------------------------
  '   Constants
  '----------------------------------------------------------------------
  Const strCOMPONENT_NAME As String = "GmpStack"

  '----------------------------------------------------------------------
  '   Local data
  '----------------------------------------------------------------------
  ' Collection: attach GmpPt classes (or integer or strings)
  '----------------------------------------------------------------------
  Dim mobjStack As Collection

  '----------------------------------------------------------------------
  '
  ' Property     : GmpStack.Count
  '
  ' Description  : total  nbr of entries in the stack
  '
  '----------------------------------------------------------------------
  Public ReadOnly Property Count() As Integer
    Get
      On Error GoTo ErrorHandler

      Count = mobjStack.Count

      On Error GoTo 0
      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
      Exit Property
    End Get
  End Property

  '----------------------------------------------------------------------
  '
  ' Function     : Class_Initialize
  '
  ' Description  : initializes stack
  '
  '----------------------------------------------------------------------
  Private Sub Class_Initialize_Renamed()
    On Error GoTo ErrorHandler

    mobjStack = New Collection()

    On Error GoTo 0
    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
    TheErrorManager.ReRaiseSavedErr(False)
    Exit Sub
  End Sub
  Public Sub New()
    MyBase.New()
    Class_Initialize_Renamed()
  End Sub

  '----------------------------------------------------------------------
  '
  ' Function     : Class_Terminate
  '
  ' Description  : removes all elements from the stack
  '
  '----------------------------------------------------------------------
  Private Sub Class_Terminate_Renamed()
    On Error GoTo ErrorHandler

    Call Clear()
    mobjStack = Nothing

    On Error GoTo 0
    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
    ' This runs from Finalize, where a re-raised exception would go unhandled on the finalizer
    ' thread, so the error is displayed instead.
    TheErrorManager.DisplaySavedErrAsException()
    Exit Sub
  End Sub
  Protected Overrides Sub Finalize()
    Class_Terminate_Renamed()
    MyBase.Finalize()
  End Sub

  '----------------------------------------------------------------------
  '
  ' Function     : Clear
  '
  ' Description  : removes all elements from the stack
  '
  '----------------------------------------------------------------------
  Public Sub Clear()
    On Error GoTo ErrorHandler

    ' mobjStack is Nothing once Class_Terminate has run, so Clear then does nothing.
    If (Not mobjStack Is Nothing) Then
      Do While (mobjStack.Count > 0)
        ' A Collection is 1-based, so removing index 1 repeatedly empties it whatever the count.
        mobjStack.Remove(1)
      Loop
    End If

    On Error GoTo 0
    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear", False)
    TheErrorManager.ReRaiseSavedErr(False)
    Exit Sub
  End Sub

  '----------------------------------------------------------------------
  '
  ' Routine      : Push
  '
  ' Description  : adds a new element at the stack end
  '
  '----------------------------------------------------------------------
  Public Sub Push(ByVal NewValue As Object)
    On Error GoTo ErrorHandler

    ' Items are added at the end without a key, so the highest index is always the top of the
    ' stack.
    mobjStack.Add(NewValue)

    On Error GoTo 0
    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Push", False)
    TheErrorManager.ReRaiseSavedErr(False)
    Exit Sub
  End Sub

  '----------------------------------------------------------------------
  '
  ' Function     : Pop
  '
  ' Description  : Removes the last element
  '                returns the element to be removed
  '
  '----------------------------------------------------------------------
  Public Function Pop() As Object
    On Error GoTo ErrorHandler

    Dim lngCount As Integer

    Pop = Nothing

    ' The top is at index Count. An empty stack returns Nothing instead of raising.
    lngCount = mobjStack.Count
    If (lngCount > 0) Then
      If (IsReference(mobjStack.Item(lngCount))) Then
        Pop = mobjStack.Item(lngCount)
      Else
        Pop = mobjStack.Item(lngCount)
      End If
      mobjStack.Remove(lngCount)
    End If

    On Error GoTo 0
    Exit Function

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Pop", False)
    TheErrorManager.ReRaiseSavedErr(False)
    Exit Function
  End Function

  '----------------------------------------------------------------------
  '
  ' Function     : Top
  '
  ' Description  : returns the last element (Top of stack)
  '
  '----------------------------------------------------------------------
  Public Function Top() As Object
    On Error GoTo ErrorHandler

    Dim lngCount As Integer

    Top = Nothing

    ' Same as Pop, but the item stays on the stack; an empty stack gives Nothing.
    lngCount = mobjStack.Count
    If (lngCount > 0) Then
      If (IsReference(mobjStack.Item(lngCount))) Then
        Top = mobjStack.Item(lngCount)
      Else
        Top = mobjStack.Item(lngCount)
      End If
    End If

    On Error GoTo 0
    Exit Function

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Top", False)
    TheErrorManager.ReRaiseSavedErr(False)
    Exit Function
  End Function
End Class


#End Region ' Stack

#Region " TSP Solver"
'----------------------------------------------------------------------
'
' Class        : GmpTSPSolver
'
' Description  : approximates a short tour thru a given point set
'
' Instancing   : creatable
'
' Created      : 08-Sep-1999
'
'----------------------------------------------------------------------
Public Class GmpTSPSolver
  '----------------------------------------------------------------------
  '   Constants
  '----------------------------------------------------------------------
  Const strCOMPONENT_NAME As String = "GmpTSPSolver"

  '-------------------------------------------------------------------
  '   Internal data
  '-------------------------------------------------------------------
  Private mobjRootPoint As GmpPoint
  Private mobjAllPoints As GmpPointList

  Private mdblPathLength As Double
  Private mlngPathCount As Integer
  Private mobjPathArray() As GmpPoint

  Private mblnChristofides As Boolean

  Private mblnReversePoints As Boolean

  Private mblnRemoveCrossings As Boolean

  Public Sub New()
    MyBase.New()
    Class_Initialize_Renamed()
  End Sub
#Region "Private Sub Class_Initialize()"
  '----------------------------------------------------------------------
  '
  ' Function     : Class_Initialize
  '
  ' Description  : constructor
  '
  '----------------------------------------------------------------------
  Private Sub Class_Initialize_Renamed()
    On Error GoTo ErrorHandler

    mobjRootPoint = Nothing
    mobjAllPoints = New GmpPointList()

    mdblPathLength = 0
    mlngPathCount = 0
    ' An upper bound of 1 gives two slots, which is enough for DoSimpleTsp, since it writes into
    ' the array without resizing it.
    ReDim mobjPathArray(1)

    mblnChristofides = True
    mblnReversePoints = True
    mblnRemoveCrossings = True

    On Error GoTo 0
    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
    TheErrorManager.ReRaiseSavedErr(False)
    Exit Sub
  End Sub
#End Region ' Private Sub Class_Initialize()

#Region "Private Sub Class_Terminate()"
  '----------------------------------------------------------------------
  '
  ' Function     : Class_Terminate
  '
  ' Description  : destructor
  '
  '----------------------------------------------------------------------
  Private Sub Class_Terminate_Renamed()
    On Error GoTo ErrorHandler

    mobjRootPoint = Nothing
    mobjAllPoints = Nothing

    Erase mobjPathArray

    On Error GoTo 0
    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
    ' As in GmpStack, the error is displayed rather than re-raised because this runs from
    ' Finalize.
    TheErrorManager.DisplaySavedErrAsException()
    Exit Sub
  End Sub
#End Region ' Private Sub Class_Terminate()

  Protected Overrides Sub Finalize()
    Class_Terminate_Renamed()
    MyBase.Finalize()
  End Sub

  '----------------------------------------------------------------------
  '
  ' Property     : Christofides - Get
  '
  ' Description  : TRUE if TSP approximation uses Christofides heruistic
  '
  '----------------------------------------------------------------------
  Public Overloads Property Christofides() As Boolean
    Get
      On Error GoTo ErrorHandler

      Christofides = mblnChristofides

      On Error GoTo 0
      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Christofides(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
      Exit Property
    End Get

    '----------------------------------------------------------------------
    '
    ' Property     : Christofides - Let
    '
    ' Description  : TRUE if TSP approximation uses Christofides heruistic
    '
    '----------------------------------------------------------------------
    Set(ByVal Value As Boolean)
      On Error GoTo ErrorHandler

      mblnChristofides = Value

      On Error GoTo 0
      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Christofides(Let)", False)
      TheErrorManager.ReRaiseSavedErr(False)
      Exit Property
    End Set
  End Property

  '----------------------------------------------------------------------
  '
  ' Property     : ReversePoints - Get
  '
  ' Description  : TRUE if we postoptimize each TSP path by reversing
  '                interior points
  '
  '----------------------------------------------------------------------
  Public Property ReversePoints() As Boolean
    Get
      On Error GoTo ErrorHandler

      ReversePoints = mblnReversePoints

      On Error GoTo 0
      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReversePoints (Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
      Exit Property
    End Get

    '----------------------------------------------------------------------
    '
    ' Property     : ReversePoints - Let
    '
    ' Description  : TRUE if we postoptimize each TSP path by reversing
    '                interior points
    '
    '----------------------------------------------------------------------
    Set(ByVal Value As Boolean)
      On Error GoTo ErrorHandler

      mblnReversePoints = Value

      On Error GoTo 0
      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReversePoints (Let)", False)
      TheErrorManager.ReRaiseSavedErr(False)
      Exit Property
    End Set
  End Property

  '----------------------------------------------------------------------
  '
  ' Property     : RemoveCrossings - Get
  '
  ' Description  : TRUE if we postoptimize each TSP path
  '                by removing crossings
  '
  '----------------------------------------------------------------------
  Public Property RemoveCrossings() As Boolean
    Get
      On Error GoTo ErrorHandler

      RemoveCrossings = mblnRemoveCrossings

      On Error GoTo 0
      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RemoveCrossings (Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
      Exit Property
    End Get

    '----------------------------------------------------------------------
    '
    ' Property     : RemoveCrossings - Let
    '
    ' Description  : TRUE if we postoptimize each TSP path
    '                by removing crossings
    '
    '----------------------------------------------------------------------
    Set(ByVal Value As Boolean)
      On Error GoTo ErrorHandler

      mblnRemoveCrossings = Value

      On Error GoTo 0
      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RemoveCrossings (Let)", False)
      TheErrorManager.ReRaiseSavedErr(False)
      Exit Property
    End Set
  End Property

  '----------------------------------------------------------------------
  '
  ' Property     : PathLength - Get
  '
  ' Description  : The approximatively shortest path added up to best
  '                approximation found (yet)
  '
  '----------------------------------------------------------------------
  Public ReadOnly Property PathLength() As Double
    Get
      On Error GoTo ErrorHandler

      PathLength = mdblPathLength

      On Error GoTo 0
      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PathLength(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
      Exit Property
    End Get
  End Property

  '----------------------------------------------------------------------
  '
  ' Property     : PathCount - Get
  '
  ' Description  : length of TSP path added up to best
  '                approximation found (yet)
  '
  '----------------------------------------------------------------------
  Public ReadOnly Property PathCount() As Long
    Get
      On Error GoTo ErrorHandler

      PathCount = mlngPathCount

      On Error GoTo 0
      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PathCount(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
      Exit Property
    End Get
  End Property

  '----------------------------------------------------------------------
  '
  ' Property     : PathPoint - Get
  '
  ' Description  : i-th point of TSP path added up to best
  '                approximation found (yet)
  '
  '----------------------------------------------------------------------
  Default Public ReadOnly Property PathPoint(ByVal i As Integer) As GmpPoint
    Get
      On Error GoTo ErrorHandler

      ' Valid indices run from 0 to PathCount-1. The array may hold more slots, and an index
      ' beyond its bound raises through the handler.
      PathPoint = mobjPathArray(i)

      On Error GoTo 0
      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PathPoint(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
      Exit Property
    End Get
  End Property

  '----------------------------------------------------------------------
  '
  ' Routine      : AddVisitPoint
  '
  ' Description  : adds a point to be visited by the TSP tour
  '
  '----------------------------------------------------------------------
  Public Sub AddVisitPoint(ByVal Point As GmpPoint, Optional ByVal AsRoot As Boolean = False)
    On Error GoTo ErrorHandler

    mobjAllPoints.InsertLast(Point)
    ' The first point added becomes the root unless a later call passes AsRoot, and the last
    ' such call wins. Points are appended without a duplicate check.
    If (AsRoot Or mobjAllPoints.Count = 1) Then
      mobjRootPoint = Point
    End If

    On Error GoTo 0
    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AddVisitPoint", False)
    TheErrorManager.ReRaiseSavedErr(False)
    Exit Sub
  End Sub

  '----------------------------------------------------------------------
  '
  ' Function     : Compute
  '
  ' Description  : Computes approximate TSP tour thru all given
  '                visit points
  '
  '----------------------------------------------------------------------
  Public Sub Compute()
    On Error GoTo ErrorHandler
    Dim objMST As GmpGraph
    Dim objNodeRoot As GmpNode
    Dim objEulerTour As GmpEdgeList
    Dim blnApproximate As Boolean

    '/ check special cases (0, 1, 2 visit points only)
    If DoSimpleTsp() Then
      Exit Sub
    End If

    '/ compute minimum spanning tree and find root node
    objMST = MDelaunay.EuclideanMinimumSpanningTree(mobjAllPoints)
    objNodeRoot = FindRootNode(objMST, mobjRootPoint)

    '/ approximately complete to Eulerian graph optimally (Christofides)
    blnApproximate = ApproximateMatching(objMST)
    ' When the matching was skipped (flag off or too many odd nodes), the depth-first walk of
    ' the tree is used instead of an Euler tour.
    If blnApproximate Then
      '/ Compute Euler tour through MST
      objEulerTour = MSingletons.GraphManager.EulerTour(objMST, Nothing)

      '/ extract shortcut path from Euler tour
      ExtractEulerPath(objEulerTour, objMST, objNodeRoot)
    Else
      '/ extract shortcut path from MST
      ExtractMstPath(objMST, objNodeRoot)
    End If
    ' The path array holds the point objects taken from the nodes, so the graph can be cleared
    ' once the path has been extracted.
    objMST.Clear()

    '/ reverse interior points to reduce path length
    Call ReverseInteriorPoints()

    '/ compute total path length
    Call ComputePathLength()

    On Error GoTo 0
    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Compute", False)
    TheErrorManager.ReRaiseSavedErr(False)
    Exit Sub
  End Sub

  '----------------------------------------------------------------------
  '
  ' Function     : DoSimpleTsp
  '
  ' Description  : handles the special cases of 0, 1 or 2 visit points;
  '                returns FALSE if the full computation is needed
  '
  '----------------------------------------------------------------------
  Private Function DoSimpleTsp() As Boolean
    '/ trivial cases & simple special  cases
    On Error GoTo ErrorHandler
    Dim objVisitPoint0 As GmpPoint
    Dim objVisitPoint1 As GmpPoint

    '/ 3 or more visit points need the full computation
    If (mobjAllPoints.Count >= 3) Then
      DoSimpleTsp = False
      Exit Function
    End If

    '/ by default we use our special casing
    DoSimpleTsp = True

    '/ we have ... visit points,if 1 or 0  visit points have been given: done
    mlngPathCount = mobjAllPoints.Count
    If (mlngPathCount = 0) Then
      '/  trivial exit
      Exit Function
    End If
    '/ path is at least the root point
    mobjPathArray(0) = mobjRootPoint

    '/ 1-2 visit points is not very complex either. just copy them through
    If (mlngPathCount = 2) Then
      objVisitPoint0 = mobjAllPoints.First
      objVisitPoint1 = mobjAllPoints.Last
      If (mobjRootPoint Is objVisitPoint0) Then
        mobjPathArray(1) = objVisitPoint1
      Else
        mobjPathArray(1) = objVisitPoint0
      End If
      Call ComputePathLength()
    End If

    On Error GoTo 0
    Exit Function

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoSimpleTsp", False)
    TheErrorManager.ReRaiseSavedErr(False)
    Exit Function
  End Function

  '----------------------------------------------------------------------
  '
  ' Function     : ApproximateMatching
  '
  ' Description  : Approx minimum weight Matching
  '                on Graph nodes with odd outdegree
  '
  '----------------------------------------------------------------------
  Private Function ApproximateMatching(ByVal objMST As GmpGraph) As Boolean
    On Error GoTo ErrorHandler
    ' numerically brute force Christofides heuristics
    ' not to allocate expensive Blossom algorithm
    ' s. : Jon Bentley
    Dim objOddNode As GmpNode
    Dim objOddNode1 As GmpNode
    Dim objOddNode2 As GmpNode
    Dim objOddList As GmpNodeList
    Dim objNeightbor As GmpNode
    Dim dblDist As Double
    Dim dblDistCand As Double
    Dim dblDist1 As Double
    Dim dblDist2 As Double
    Dim objPoint As GmpPoint
    Dim objPointOdd As GmpPoint
    Dim objPoint1 As GmpPoint
    Dim objPoint2 As GmpPoint
    Dim blnOddInNeightborList As Boolean
    Dim objList1 As GmpNodeList
    Dim objList2 As GmpNodeList

    ApproximateMatching = True

    '/ first check if Christofides heuristics is asked
    If Not mblnChristofides Then
      ApproximateMatching = False
      Exit Function
    End If

    '/ pick all nodes with odd outdegree
    objOddList = New GmpNodeList
    ' Odd outdegree is counted while the MST still holds both directions of each edge, so it
    ' equals the undirected degree. This must happen before UnembedMST changes the out-degrees.
    For Each objOddNode In objMST.Nodes
      If (objOddNode.OutDegree Mod 2) <> 0 Then
        Call objOddList.InsertLast(objOddNode)
      End If
    Next ' objOddNode In objMST.Nodes

    '/ if there are to many odd nodes we do not want to approximate
    If (objOddList.Count > 500) Then
      ApproximateMatching = False
      Exit Function
    End If

    '/ if # of odd nodes is 0, we are done here
    If (objOddList.Count = 0) Then
      Exit Function
    End If

    '/ for each odd node find his nearest neighbor
    '/ pick the two lists with smaller total add length 
    dblDist2 = 0
    dblDist1 = 0
    objList1 = New GmpNodeList
    objList2 = New GmpNodeList
    objOddNode = objOddList.First
    objPointOdd = objMST.NodeProp(objOddNode)
    objOddNode1 = objOddNode
    objPoint1 = objPointOdd
    blnOddInNeightborList = True
    ' Walk a nearest-neighbour chain through the odd nodes. Remove the current node, step to the
    ' closest node still in the list, and when the list runs dry close the chain back to the
    ' first odd node. Any graph has an even number of odd-degree nodes, so the closed chain has
    ' an even number of edges, and taking every other edge gives two perfect matchings.
    Do While (objOddList.Count > 0)
      Call objOddList.Remove(objOddNode1)
      If (objOddList.Count = 0) Then
        objNeightbor = objOddNode
        objPoint2 = objMST.NodeProp(objNeightbor)
        dblDist = PointDist(objPoint1, objPoint2)
      Else
        objNeightbor = Nothing
        For Each objOddNode2 In objOddList
          objPoint = objMST.NodeProp(objOddNode2)
          dblDistCand = PointDist(objPoint1, objPoint)
          If (objNeightbor Is Nothing) Or (dblDistCand < dblDist) Then
            objNeightbor = objOddNode2
            objPoint2 = objPoint
            dblDist = dblDistCand
          End If
        Next ' objOddNode2 In objOddList
      End If

      '/ use this edge
      If (blnOddInNeightborList) Then
        dblDist1 = dblDist1 + dblDist
        Call objList2.InsertLast(objOddNode1)
        Call objList2.InsertLast(objNeightbor)
      Else
        dblDist2 = dblDist2 + dblDist
        Call objList1.InsertLast(objOddNode1)
        Call objList1.InsertLast(objNeightbor)
      End If

      '/ iterate to next point
      objOddNode1 = objNeightbor
      objPoint1 = objPoint2
      blnOddInNeightborList = (Not blnOddInNeightborList)
    Loop
    ' The cheaper matching wins. In the example objList2 is kept, and the pairs A-B and C-D
    ' become new edges.
    objOddList = CType(IIf((dblDist1 < dblDist2), objList2, objList1), GmpNodeList)

    '/  unembed MST here for this approximation heuristics does not work here
    Call UnembedMST(objMST)

    '/ now insert selected nearest neighbor edges to the actual graph
    Do While (objOddList.Count > 0)
      objOddNode1 = objOddList.PopFirst
      objOddNode2 = objOddList.PopFirst
      ' A matching edge may run parallel to a tree edge. Each one still adds one to the degree
      ' of both ends, which turns every odd degree even.
      Call objMST.CreateEdge(objOddNode1, objOddNode2, Nothing)
    Loop

    On Error GoTo 0
    Exit Function

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ApproximateMatching", False)
    TheErrorManager.ReRaiseSavedErr(False)
    Exit Function
  End Function

  '----------------------------------------------------------------------
  '
  ' Routine      : UnembedMST
  '
  ' Description  : deletes all dual MST edges
  '
  '----------------------------------------------------------------------
  Private Sub UnembedMST(ByVal objMST As GmpGraph)
    On Error GoTo ErrorHandler

    Dim objEdge As GmpEdge
    Dim lst As GmpEdgeList

    lst = New GmpEdgeList
    For Each objEdge In objMST.Edges
      ' Of the two opposite edges embedding one tree edge, the one pointing from the higher to
      ' the lower node index is deleted. An edge whose ends share an index is kept.
      If (objEdge.Source.Index > objEdge.Target.Index) Then
        Call lst.InsertLast(objEdge)
      End If
    Next ' objEdge In objMst.Edges

    Call objMST.DeleteEdges(lst)

    On Error GoTo 0
    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "UnembedMST", False)
    TheErrorManager.ReRaiseSavedErr(False)
    Exit Sub
  End Sub

  '----------------------------------------------------------------------
  '
  ' Function     : FindRootNode
  '
  ' Description  : finds root node in objMST
  '
  '----------------------------------------------------------------------
  Private Function FindRootNode(ByVal objMST As GmpGraph, ByVal objRootPoint As GmpPoint) As GmpNode
    On Error GoTo ErrorHandler

    Dim objNode As GmpNode
    Dim objPoint As GmpPoint

    FindRootNode = Nothing

    For Each objNode In objMST.Nodes

      objPoint = objMST.NodeProp(objNode)

      ' Points are compared by reference, so the root must be the very object given to
      ' AddVisitPoint. A point that is only equal in value is not found, and the function then
      ' returns Nothing.
      If (objPoint Is objRootPoint) Then
        FindRootNode = objNode
        Exit For
      End If

    Next ' objNode

    On Error GoTo 0
    Exit Function

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FindRootNode", False)
    TheErrorManager.ReRaiseSavedErr(False)
    Exit Function
  End Function

  '----------------------------------------------------------------------
  '
  ' Function     : SelectFirstEdge
  '
  ' Description  : finds first tour edge: segment with closest edge and
  '                root point
  '
  '----------------------------------------------------------------------
  Private Function SelectFirstEdge(ByVal objMST As GmpGraph, ByVal objRootNode As GmpNode) As GmpEdge
    On Error GoTo ErrorHandler

    Dim objEdge As GmpEdge
    Dim objNode As GmpNode
    Dim objPoint As GmpPoint
    Dim objRootPoint As GmpPoint
    Dim dblDist As Double
    Dim dblDistMin As Double

    objRootPoint = objMST.NodeProp(objRootNode)

    SelectFirstEdge = Nothing

    For Each objEdge In objRootNode.UEdges
      objNode = objEdge.Opposite(objRootNode)
      objPoint = objMST.NodeProp(objNode)

      dblDist = PointDist(objPoint, objRootPoint)
      ' The Nothing test seeds dblDistMin on the first edge. A root with no edges gives Nothing.
      If (SelectFirstEdge Is Nothing) Or (dblDist < dblDistMin) Then
        dblDistMin = dblDist
        SelectFirstEdge = objEdge
      End If
    Next ' objEdge In objRootNode.UEdges

    On Error GoTo 0
    Exit Function

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SelectFirstEdge", False)
    TheErrorManager.ReRaiseSavedErr(False)
    Exit Function
  End Function

  '----------------------------------------------------------------------
  '
  ' Function     : ExtractEulerPath
  '
  ' Description  : extract shortcut path from Euler tour
  '
  '----------------------------------------------------------------------
  Private Sub ExtractEulerPath(ByVal objEulerTour As GmpEdgeList, ByVal objMST As GmpGraph, ByVal objRootNode As GmpNode)
    On Error GoTo ErrorHandler

    Dim objEulerTourEdge As GmpEdge
    Dim objCurrentNode As GmpNode
    Dim objCurrentEdge As GmpEdge
    Dim blnForward As Boolean
    Dim objPathSet As GmpNodeMap

    '/ at first select a start edge
    objCurrentEdge = SelectFirstEdge(objMST, objRootNode)

    '/ (allocate maximally required array space)
    ReDim mobjPathArray(objMST.NodeCount)

    '/ init
    objPathSet = New GmpNodeMap
    Call objPathSet.InitGraph(objMST, False)

    mlngPathCount = 1
    mobjPathArray(0) = objMST.NodeProp(objRootNode)
    objPathSet.Item(objRootNode) = True

    '/ state and direction of depth first search traversal of Euler tour
    objCurrentNode = objCurrentEdge.Opposite(objRootNode)
    objEulerTourEdge = objEulerTour.CyclicSucc(objCurrentEdge)
    ' The tour list is cyclic, but its direction relative to the start edge is not known. If the
    ' successor of the start edge touches the neighbour reached through the start edge, the tour
    ' is walked forward; otherwise it is walked backward.
    blnForward = (objCurrentNode Is objEulerTourEdge.Source) Or (objCurrentNode Is objEulerTourEdge.Target)

    '/ move back to the root node by traversing all edges through the tour
    objCurrentNode = objRootNode
    objEulerTourEdge = objCurrentEdge
    Do
      '/ go to next node on Euler tour
      objCurrentNode = objEulerTourEdge.Opposite(objCurrentNode)
      '/  if we did not see it already ....
      If Not (objPathSet.Item(objCurrentNode)) Then
        '/ add it to Tour
        mobjPathArray(mlngPathCount) = objMST.NodeProp(objCurrentNode)
        mlngPathCount = mlngPathCount + 1
        '/ mark as visited
        objPathSet.Item(objCurrentNode) = True
      End If
      '/ select next Euler tour edge
      objEulerTourEdge = CType(IIf(blnForward, objEulerTour.CyclicSucc(objEulerTourEdge), objEulerTour.CyclicPred(objEulerTourEdge)), GmpEdge)
    Loop While (Not objEulerTourEdge Is objCurrentEdge)

    On Error GoTo 0
    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ExtractEulerPath", False)
    TheErrorManager.ReRaiseSavedErr(False)
    Exit Sub
  End Sub

  '----------------------------------------------------------------------
  '
  ' Function     : ExtractMstPath
  '
  ' Description  : extract shortcut path from MST
  '
  '----------------------------------------------------------------------
  Private Sub ExtractMstPath(ByVal objMST As GmpGraph, ByVal objRootNode As GmpNode)
    On Error GoTo ErrorHandler

    Dim objStartEdge As GmpEdge
    Dim objEdge As GmpEdge
    Dim intDfsIndex As Integer
    Dim objDfsNum As GmpNodeMap

    '/ at first select a start edge
    objStartEdge = SelectFirstEdge(objMST, objRootNode)

    '/ (allocate maximally required array space)
    ReDim mobjPathArray(objMST.NodeCount)

    '/ init
    objDfsNum = New GmpNodeMap
    Call objDfsNum.InitGraph(objMST, -1)

    intDfsIndex = 0
    objDfsNum.Item(objRootNode) = intDfsIndex
    mobjPathArray(intDfsIndex) = objMST.NodeProp(objRootNode)

    ' Each out-edge of the root is followed once, in cyclic order from the start edge, so the
    ' subtree nearest the root is walked first. No visited check is made at this level.
    objEdge = objStartEdge
    Do
      Call ExtractMstPathDfs(objMST, objEdge, intDfsIndex, objDfsNum)
      objEdge = objRootNode.OutEdges.CyclicSucc(objEdge)
    Loop While (objEdge IsNot objStartEdge)

    ' intDfsIndex is the last slot written, hence the +1.
    mlngPathCount = intDfsIndex + 1

    On Error GoTo 0
    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ExtractMstPath", False)
    TheErrorManager.ReRaiseSavedErr(False)
    Exit Sub
  End Sub

  '----------------------------------------------------------------------
  '
  ' Function     : ExtractMstPathDfs
  '
  ' Description  : depth first search to extract MST TSP path
  '
  '----------------------------------------------------------------------
  Private Sub ExtractMstPathDfs(ByVal objMST As GmpGraph, ByVal objDfsEdge As GmpEdge, ByRef intDfsIndex As Integer, ByVal objDfsNum As GmpNodeMap)
    On Error GoTo ErrorHandler

    Dim objNode As GmpNode
    Dim objNodeId As GmpNode
    Dim objEdge As GmpEdge
    Dim objEdgeBack As GmpEdge

    objNode = objDfsEdge.Target

    '/ ordered DFS on MST
    intDfsIndex = intDfsIndex + 1
    mobjPathArray(intDfsIndex) = objMST.NodeProp(objNode)
    objDfsNum.Item(objNode) = intDfsIndex
    objEdgeBack = objDfsEdge.Reversal

    ' Neighbours are taken in the cyclic order of the out-edges, starting just after the edge
    ' back to the parent and stopping when that edge comes round again. The parent is therefore
    ' never re-entered, and the walk follows the embedding order around each node.
    objEdge = objNode.OutEdges.CyclicSucc(objEdgeBack)
    Do While Not (objEdge Is objEdgeBack)
      objNodeId = objEdge.Target
      ' -1 marks a node not yet numbered. Any other value is its preorder position in
      ' mobjPathArray.
      If (CInt(objDfsNum.Item(objNodeId)) = (-1)) Then
        Call ExtractMstPathDfs(objMST, objEdge, intDfsIndex, objDfsNum)
      End If

      objEdge = objNode.OutEdges.CyclicSucc(objEdge)
    Loop

    On Error GoTo 0
    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ExtractMstPathDfs", False)
    TheErrorManager.ReRaiseSavedErr(False)
    Exit Sub
  End Sub

  '----------------------------------------------------------------------
  '
  ' Function     : ReverseInteriorPoints
  '
  ' Description  : exchnges adjacent pairs of interior points adjacent
  '                if this shortens the TSP path
  '
  '----------------------------------------------------------------------
  Private Sub ReverseInteriorPoints()
    On Error GoTo ErrorHandler

    Dim i As Integer
    Dim objPoint0 As GmpPoint
    Dim objPoint1 As GmpPoint
    Dim objPoint2 As GmpPoint
    Dim objPoint3 As GmpPoint
    Dim dblLen1 As Double
    Dim dblLen2 As Double

    '/ if user does not want it don't do it
    If Not mblnReversePoints Then
      Exit Sub
    End If

    ' This is one left-to-right pass over windows of four consecutive points. i+3 must stay
    ' below PathCount, so with fewer than four points nothing happens. Index 0 (the root) and
    ' the last point are never moved, and the closing edge back to the root is not considered.
    For i = 0 To (mlngPathCount - 4)

      objPoint0 = mobjPathArray(i)
      objPoint1 = mobjPathArray(i + 1)
      objPoint2 = mobjPathArray(i + 2)
      objPoint3 = mobjPathArray(i + 3)

      ' The middle edge has the same length both ways, so the test amounts to d(0,1)+d(2,3)
      ' against d(0,2)+d(1,3). Example: (0,0),(2,0),(1,0),(3,0) gives 5 against 3, so points 1
      ' and 2 swap. A swap feeds into the next window, which reads the updated array.
      dblLen1 = PointDist(objPoint0, objPoint1) + PointDist(objPoint1, objPoint2) + PointDist(objPoint2, objPoint3)
      dblLen2 = PointDist(objPoint0, objPoint2) + PointDist(objPoint2, objPoint1) + PointDist(objPoint1, objPoint3)

      If (dblLen2 < dblLen1) Then
        mobjPathArray(i + 1) = objPoint2
        mobjPathArray(i + 2) = objPoint1
      End If
    Next ' i

    On Error GoTo 0
    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReverseInteriorPoints", False)
    TheErrorManager.ReRaiseSavedErr(False)
    Exit Sub
  End Sub

  '----------------------------------------------------------------------
  '
  ' Function     : ComputePathLength
  '
  ' Description  : adds length of TSP path
  '
  '----------------------------------------------------------------------
  Private Sub ComputePathLength()
    On Error GoTo ErrorHandler

    Dim i As Integer
    Dim objPoint0 As GmpPoint
    Dim objPoint1 As GmpPoint

    objPoint1 = Nothing
    mdblPathLength = 0

    objPoint0 = mobjPathArray(0)
    For i = 1 To (mlngPathCount - 1)
      objPoint1 = mobjPathArray(i)
      '/ add edge length and advance point
      mdblPathLength = mdblPathLength + PointDist(objPoint0, objPoint1)
      objPoint0 = objPoint1
    Next ' i

    ' This closes the round trip with the edge from the last point back to the first. Example:
    ' (0,0),(3,0),(3,4) gives 3 + 4 + 5 = 12.
    objPoint0 = mobjPathArray(0)
    mdblPathLength = mdblPathLength + PointDist(objPoint0, objPoint1)

    On Error GoTo 0
    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ComputePathLength", False)
    TheErrorManager.ReRaiseSavedErr(False)
    Exit Sub
  End Sub
End Class
#End Region ' TSP Solver

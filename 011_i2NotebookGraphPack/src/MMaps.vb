' Tests and builds maps: directed graphs in which every edge is paired with a reversal edge. It
' also triangulates maps, computes their genus from face cycles, tests planarity and builds dual
' maps. MakeMap pairs opposite edges that already exist, and MakeMap2 creates reversals for any
' edges left unpaired. TriangulateMap needs MakeMap to succeed, and TriangulateMap2 wraps it so
' one chosen face stays untriangulated. Genus walks FaceCycleSucc cycles, which follow the cyclic
' adjacency order that SortEdges and SortEdges2 set before they test planarity.
Option Strict On
Option Explicit On

Friend Module MMaps

Private Const strCOMPONENT_NAME As String = "MMaps"

''' <summary>
''' Returns True only for a directed graph with an even edge count in which every edge has a
''' reversal; any failing check exits with the default False.
''' </summary>
Public Function IsMap(ByRef Graph As GmpGraph) As Boolean

  On Error GoTo Error_Handler

  IsMap = False
  If Not Graph.Directed Then
    Exit Function
  End If
  
  If (Graph.EdgeCount Mod 2 <> 0) Then
    Exit Function
  End If
  
  Dim Edge As GmpEdge
  For Each Edge In Graph.Edges
    If Edge.Reversal Is Nothing Then
      Exit Function
    End If
  Next
  
  Return True
  
Error_Handler:
  
  ' Each routine records the error under its own name and re-raises it, so callers see the
  ' original error.
  TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsMap", False)
  TheErrorManager.ReRaiseSavedErr(False)
  
End Function

Function MakeMap(ByRef Graph As GmpGraph) As Boolean

  On Error GoTo Error_Handler
  
  ' A graph that is already a map needs no pairing, so no work is done.
  If IsMap(Graph) Then
    Return True
  End If

  Dim Edge As GmpEdge
  Dim List1 As GmpEdgeList
  
  ' Only edges that still lack a reversal are matched; edges that are already paired are left
  ' alone.
  List1 = New GmpEdgeList
  For Each Edge In Graph.Edges
    If Edge.Reversal Is Nothing Then
      List1.InsertLast(Edge)
    End If
  Next
  
  Dim List2 As GmpEdgeList

  List2 = List1.Copy
  ' List2 starts as a reversed copy of List1 before sorting, so the same edges are ordered by the
  ' opposite key.
  List2.Reverse()
  List1.Sort(AddressOf MSortHelper.CompareEdgesST, False)
  List2.Sort(AddressOf MSortHelper.CompareEdgesTS, False)
  
  Dim NumEdges As Integer
  Dim NumReversals As Integer
  
  NumEdges = List1.Count()
  NumReversals = 0
  
  Dim Edge1 As GmpEdge
  Dim Edge2 As GmpEdge
  
  ' This walk works like a merge of two sorted lists: the front with the smaller index key is
  ' dropped until the front of List1 is u→v and the front of List2 is v→u, and then the two are
  ' paired.
  Do While List1.Count > 0 And List2.Count > 0
    Edge1 = List1.First          ' elm with min source
    Edge2 = List2.First          ' elm with min target
    
    ' An edge paired earlier from the other list can still sit in this list, so it is skipped
    ' here.
    If Not Edge1.Reversal Is Nothing Then
      List1.PopFirst()
    ElseIf Not Edge2.Reversal Is Nothing Then
      List2.PopFirst()
    ElseIf (Edge2.Target Is Edge1.Source) Then
      If (Edge2.Source Is Edge1.Target) Then
        List1.PopFirst()
        List2.PopFirst()
        ' A self-loop is its own opposite, so it is popped without being paired and keeps the
        ' result False.
        If Not (Edge1 Is Edge2) Then
          Graph.SetReversal(Edge1, Edge2)
          NumReversals = NumReversals + 2
        End If
      ElseIf (Edge2.Source.Index < Edge1.Target.Index) Then
        List2.PopFirst()
      Else
        List1.PopFirst()
      End If
    ElseIf (Edge2.Target.Index < Edge1.Source.Index) Then
      List2.PopFirst()
    Else
      List1.PopFirst()
    End If
  Loop

  ' Pairs made before a failure stay in place. For example, with edges 1→2, 2→1 and 1→3, the first
  ' two are paired and 1→3 is left alone, so 2 ≠ 3 and the result is False.
  Return NumReversals = NumEdges
  
Error_Handler:

  TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeMap", False)
  TheErrorManager.ReRaiseSavedErr(False)
  
End Function

Sub MakeMap2(ByRef Graph As GmpGraph, ByRef NewEdges As GmpEdgeList)

  On Error GoTo ErrorHandler

  ' NewEdges stays empty when MakeMap can pair every edge by itself.
  NewEdges.Clear()

  Dim Edge As GmpEdge
  Dim RevEdge As GmpEdge
  Dim EdgeList As GmpEdgeList
  
  If Not MakeMap(Graph) Then
    ' A snapshot is taken because CreateEdge adds to Graph.Edges during the loop; a self-loop gets
    ' a second loop as its reversal.
    EdgeList = Graph.Edges.List()
    For Each Edge In EdgeList
      If Edge.Reversal Is Nothing Then
        RevEdge = Graph.CreateEdge(Edge.Target, Edge.Source, Nothing)
        Graph.SetReversal(Edge, RevEdge)
        NewEdges.InsertLast(RevEdge)
      End If
    Next
  End If

  Exit Sub
  
ErrorHandler:
  
  TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeMap2", False)
  TheErrorManager.ReRaiseSavedErr(False)
  
End Sub

Sub TriangulateMap(ByRef Graph As GmpGraph, ByRef NewEdges As GmpEdgeList)
  
  On Error GoTo ErrorHandler
  Dim NewEdge    As GmpEdge
  Dim RevEdge    As GmpEdge
  Dim Visited    As GmpNodeMap = New GmpNodeMap()
  Dim EdgeMap    As GmpNodeMap
  Dim AdjNode    As GmpNode
  Dim Node       As GmpNode

  NewEdges.Clear()
  
  Dim Flags() As Boolean
  Dim i       As Integer
  Dim NumCCs  As Integer
  ' Zusammenhangskomponenten miteinander verbinden
  EdgeMap = New GmpNodeMap()
  ' EdgeMap is filled with each node's component number, from 1 to NumCCs, which Flags is indexed
  ' by.
  NumCCs = MComponents.ConnectedComponents(Graph, EdgeMap)
  If NumCCs > 1 Then
    ReDim Flags(NumCCs)
    Node = Graph.Nodes.First
    For i = 1 To NumCCs
      ' Only the component of the first node starts out flagged.
      Flags(i) = (i = CInt(EdgeMap(Node)))
    Next
    ' One node from each unflagged component is joined to the first node by a new pair of edges,
    ' which links all components in a star around that node.
    For Each AdjNode In Graph.Nodes
      If Not Flags(CInt(EdgeMap(AdjNode))) Then
        NewEdge = Graph.CreateEdge(Node, AdjNode, Nothing)
        RevEdge = Graph.CreateEdge(AdjNode, Node, Nothing)
        Graph.SetReversal(NewEdge, RevEdge)
        NewEdges.InsertLast(NewEdge)
        NewEdges.InsertLast(RevEdge)
        Flags(CInt(EdgeMap(AdjNode))) = True
      End If
    Next
  End If

  ' Triangulating requires every edge to have a reversal, so an edge that cannot be paired raises
  ' ERR_GRAPH_IS_NOT_A_MAP.
  If Not MakeMap(Graph) Then
    TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_IS_NOT_A_MAP, strCOMPONENT_NAME)
  End If

  Dim Edge        As GmpEdge
  Dim Edge1       As GmpEdge
  Dim Edge2       As GmpEdge
  Dim Edge3       As GmpEdge
  Dim AdjEdgeList As GmpEdgeList
  
  Visited.InitGraph(Graph, False)
  
  ' Node Counter-Clockwise laufen
  For Each Node In Graph.Nodes
    ' A snapshot is taken because chords are inserted into Node's adjacency list while it is being
    ' walked.
    AdjEdgeList = Node.AdjEdges.List()
    For Each Edge In AdjEdgeList
      ' Current neighbours are marked so that no second edge to them is added as a chord.
      Visited(Edge.Target) = True ' Target markieren
    Next
    
    For Each Edge In AdjEdgeList
      ' Face links von Edge triangulieren
      Edge1 = Edge
      ' Edge1, Edge2 and Edge3 are three edges in a row on the face cycle that starts at Edge.
      Edge2 = Edge1.FaceCycleSucc
      Edge3 = Edge2.FaceCycleSucc
      
      ' Edge : Source Knoten, Edge2 : FaceCycle weiter
      If (Node Is Edge1.Target) Or (Node Is Edge2.Target) Or (Node Is Edge3.Target) Then
        ' Face wurde bereits behandelt
      Else
        ' FaceCycle aufzählen
        Do While Not (Edge3.Target Is Node)
          ' Kante zum AdjNode schließen (eventuelle MultiKante wird verhindert)
          AdjNode = Edge2.Target
          ' When AdjNode is not yet a neighbour, a reversal pair is added as a chord between Node
          ' and AdjNode, which cuts a triangle off the face. Edge1 then becomes the new chord and
          ' the walk moves on.
          If (Not CBool(Visited(AdjNode))) Then
            Visited(AdjNode) = True
            NewEdge = Graph.CreateEdge2(Edge3, Node, GmpGraphManager.GmpListPos.After, Nothing)
            Edge1 = Graph.CreateEdge2(Edge1, AdjNode, GmpGraphManager.GmpListPos.After, Nothing)
            Graph.SetReversal(NewEdge, Edge1)
            NewEdges.InsertLast(NewEdge)
            NewEdges.InsertLast(Edge1)
            Edge2 = Edge3      ' jetzt neuer Edge2
            Edge3 = Edge2.FaceCycleSucc  ' und neuer Edge3
          Else
            ' MultiKante !
            ' neue Kante erzeugen zwischen Edge2 und Edge3
            Edge3 = Edge3.FaceCycleSucc
            ' When a chord to AdjNode would duplicate an existing edge, the chord joins Edge2's
            ' source to the source of the advanced Edge3 instead, which cuts off a triangle that
            ' does not touch Node.
            NewEdge = Graph.CreateEdge2(Edge3, Edge2.Source, GmpGraphManager.GmpListPos.After, Nothing)
            Edge2 = Graph.CreateEdge2(Edge2, Edge3.Source, GmpGraphManager.GmpListPos.After, Nothing)
            Graph.SetReversal(NewEdge, Edge2)
            NewEdges.InsertLast(NewEdge)
            NewEdges.InsertLast(Edge2)
          End If
        Loop
      End If
    Next
    
    ' The live list is used here so that neighbours reached through new chords are also cleared
    ' before the next node.
    For Each Edge In Node.AdjEdges
      Visited(Edge.Target) = False
    Next
  Next

  Exit Sub
  
ErrorHandler:
  
  TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TriangulateMap", False)
  TheErrorManager.ReRaiseSavedErr(False)

End Sub

Sub TriangulateMap2(ByRef Graph As GmpGraph, ByRef OuterEdge As GmpEdge, ByRef NewEdges As GmpEdgeList)
  
  On Error GoTo ErrorHandler

  Dim Edge         As GmpEdge
  Dim FaceEdge     As GmpEdge
  Dim RemainEdges  As GmpEdgeList = New GmpEdgeList()
  Dim TempEdges    As GmpEdgeList
  
  FaceEdge = OuterEdge

  ' Outer Face as List
  Do
    ' Kanten der Face nach RemainEdges
    RemainEdges.InsertLast(FaceEdge)
    ' The outer face is collected by following FaceCycleSucc from OuterEdge until the cycle
    ' closes.
    FaceEdge = FaceEdge.FaceCycleSucc
  Loop While Not (FaceEdge Is OuterEdge)
  
  ' Triangulierung aufrufen
  TriangulateMap(Graph, NewEdges)
  
  ' Kanten die nicht zum Rand und zu durch TriangulateMap() hinzugefügten Edges gehören
  ' sind überflüssig (werden gelöscht), die restlichen sind zusätzliche Randkanten (eigentlich Face)
  TempEdges = New GmpEdgeList()

  ' Each face walked from a former outer edge lies inside the old outer face. Other outer edges
  ' met on that face are dropped so the face is not walked twice, and new edges met on it are
  ' marked for deletion.
  Do While RemainEdges.Count > 0
    FaceEdge = RemainEdges.PopFirst
    Edge = FaceEdge
    Do
      If RemainEdges.Contains(Edge) Then
        ' nicht zum Rand gehörig
        RemainEdges.Remove(Edge)
      ElseIf NewEdges.Contains(Edge) Then
        TempEdges.InsertLast(Edge)
      End If
      Edge = Edge.FaceCycleSucc
    Loop While Not (Edge Is FaceEdge)
  Loop

  ' Deleting these chords, each direction on its own, restores the outer face while the
  ' triangulation elsewhere is kept.
  Do While TempEdges.Count > 0
    Edge = TempEdges.PopFirst()
    NewEdges.Remove(Edge)
    Graph.DeleteEdge(Edge)
  Loop
  
  Exit Sub
  
ErrorHandler:
  
  TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TriangulateMap2", False)
  TheErrorManager.ReRaiseSavedErr(False)
 
End Sub

Function Genus(ByRef Graph As GmpGraph) As Integer
  
  On Error GoTo Error_Handler

  ' Visited marks edges that were already counted in a face cycle, and NumV receives the component
  ' numbers.
  Dim Visited As GmpEdgeMap = New GmpEdgeMap()
  Dim NumV    As GmpNodeMap = New GmpNodeMap()
  Dim NumC    As Integer        'ConnectedComponents()
  Dim NumF    As Integer        'Faces 
  Dim NumOD0  As Integer        'nodes with outdeg=0
  Dim NumE    As Integer        'edges/2
  Dim NumN    As Integer        'nodes

  Dim Edge1   As GmpEdge
  Dim Edge2   As GmpEdge
  Dim Node    As GmpNode

  If Not IsMap(Graph) Then
    TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_IS_NOT_A_MAP, strCOMPONENT_NAME)
  End If
  
  NumN = Graph.NodeCount
  
  If NumN = 0 Then
    Return 0
  End If

  ' NumE counts directed edges, so NumE \ 2 is the number of reversal pairs.
  NumE = Graph.EdgeCount
  NumOD0 = 0
  
  For Each Node In Graph.Nodes
    ' A node with no out-edges lies on no face cycle, so each such node is subtracted separately
    ' in the Euler formula.
    If (Node.OutDegree = 0) Then
      NumOD0 = NumOD0 + 1
    End If
  Next
  
  NumC = MComponents.ConnectedComponents(Graph, NumV)
  NumF = 0
  Visited.InitGraph(Graph, False)
  
  For Each Edge1 In Graph.Edges
    If (Not CBool(Visited(Edge1))) Then
      Edge2 = Edge1
      Do
        Visited(Edge2) = True
        Edge2 = Edge2.FaceCycleSucc
      Loop While Not (Edge2 Is Edge1)
      NumF = NumF + 1
    End If
  Next
  
  ' This is Euler's relation V − E + F = 2C − 2g, solved for g. For example, a single isolated
  ' node gives (0 − 1 − 1 − 0 + 2) \ 2 = 0.
  Return (NumE \ 2 - NumN - NumOD0 - NumF + 2 * NumC) \ 2
   
Error_Handler:
  
  TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Genus", False)
  TheErrorManager.ReRaiseSavedErr(False)
  
End Function

Function IsPlanarMap(ByRef Graph As GmpGraph) As Boolean

  On Error GoTo Error_Handler
  
  If Not MMaps.IsMap(Graph) Then
    Return False
  End If
  
  ' Planar means a map of genus zero.
  Return (Genus(Graph) = 0)
   
Error_Handler:
  
  TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsPlanarMap", False)
  TheErrorManager.ReRaiseSavedErr(False)
  
 End Function
 
Function SortEdges(ByRef Graph As GmpGraph, ByRef Dx As GmpEdgeMap, ByRef Dy As GmpEdgeMap) As Boolean

  On Error GoTo Error_Handler

  ' Edges nach EdgeDir sortieren (CyclicOrdering)
  MSortHelper.SortEdgesByEdgeDir(Graph, Dx, Dy)

  ' The order just set decides the face cycles, so the planarity result holds only for that
  ' embedding.
  Return MMaps.IsPlanarMap(Graph)

Error_Handler:
  
  TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SortEdges", False)
  TheErrorManager.ReRaiseSavedErr(False)
  
End Function

Function SortEdges2(ByRef Graph As GmpGraph, ByRef cx As GmpNodeMap, ByRef cy As GmpNodeMap) As Boolean

  On Error GoTo Error_Handler

  ' Nodeの座標からNodeが指し示す先のEdgeをソート CyclicOrdering
  MSortHelper.SortEdgesByNodePos(Graph, cx, cy)
  
  ' The order here comes from node coordinates rather than edge directions; after that the check
  ' is the same as in SortEdges.
  Return MMaps.IsPlanarMap(Graph)

Error_Handler:
  
  TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SortEdges2", False)
  TheErrorManager.ReRaiseSavedErr(False)
  
End Function

Function MakeDualMap(ByRef Map As GmpGraph, Optional ByRef ComputeDualFaces As Boolean = False) As GmpGraph
  
  On Error GoTo Error_Handler

  Map.ComputeFaces()

  ' Dual Map
  Dim DualMap    As GmpGraph = New GmpGraph()
  ' The dual keeps a reference to the primal map, and each dual node carries its primal face as
  ' data.
  DualMap.GraphProp = Map
  
  ' Dual Graph
  Dim Face       As GmpFace
  Dim DualNode   As GmpNode
  Dim Edge       As GmpEdge
  Dim EdgeMap    As GmpEdgeMap
  Dim OtherFace  As GmpFace
  Dim FaceMap    As GmpFaceMap = New GmpFaceMap()
  
  For Each Face In Map.Faces
    FaceMap(Face) = DualMap.CreateNode(Face)
  Next
  
  EdgeMap = New GmpEdgeMap()     ' maps each edge of the given map to the corresponding dual edge
  
  ' Erzeugen der Dual Edges
  For Each Face In Map.Faces
    ' Each boundary edge of a face gives one dual edge, to the face on the other side of its
    ' reversal. The dual edge stores the primal edge as data, so Map must be a map.
    DualNode = CType(FaceMap(Face), GmpNode)
    
    For Each Edge In Face.AdjEdges
      OtherFace = Edge.Reversal.AdjFace
      EdgeMap(Edge) = DualMap.CreateEdge(DualNode, FaceMap(OtherFace), Edge)
    Next
  Next

  For Each Edge In Map.Edges
    ' Dual edges are paired exactly as their primal edges are, which makes the dual a map as well.
    DualMap.SetReversal(EdgeMap(Edge), EdgeMap(Edge.Reversal))
  Next

  If ComputeDualFaces Then
    DualMap.ComputeFaces()
    Dim DualFace As GmpFace
    Dim FirstEdge As GmpEdge
    Dim MapNode As GmpNode
    For Each DualFace In DualMap.Faces
      FirstEdge = DualFace.AdjEdges.First
      ' Each dual face is tagged with a primal node: the target of the primal edge stored on its
      ' first dual edge.
      Edge = CType(DualMap.EdgeProp(FirstEdge), GmpEdge)
      MapNode = Edge.Target
      DualMap.FaceProp(DualFace) = MapNode
    Next
  End If

  Return DualMap

Error_Handler:

  TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeDualMap", False)
  TheErrorManager.ReRaiseSavedErr(False)

End Function

End Module

' Assigns an integer rank to every node of a GmpGraph. DoRankAssignment stores the graph and gets
' feedback edges from greedy cycle removal, unless IsAcyclic is already set. It then loads every
' node and edge into a NetworkSimplexEngine, with the feedback edges reversed, and reads back one
' rank per node. Edge weights and deltas come from per-edge maps that callers fill before the run.
' If BalanceRanks is set, nodes move to less crowded ranks, and then every rank is shifted up by
' one.
Option Explicit On

Imports i2.Notebook.GraphPack
Imports Interop.GRAPHPACKUTILLib

Public Class GdpOptNodeRanking
  Implements _IGdpRankAssignmentModule

''' <summary>
''' Passed to TheErrorManager so saved errors name this class.
''' </summary>
Private Const strCOMPONENT_NAME As String = "GdpOptNodeRanking"

'---variables local to the object
'   The Graph
Private mobjGraph As GmpGraph
'   NodeRanks
Private mobjNodeRanks As GmpNodeMap
Private mblnBalanceRanks As Boolean
'   Mapping of Edge to Weight
Private mobjEdgeWeight As GmpEdgeMap
'   Mapping of Edge to Delta
Private mobjEdgeDelta As GmpEdgeMap
'   If the graph is acyclic
Private mblnIsAcyclic As Boolean
'   The edges computed to reverse for acyclicity
Private mobjFeedBackEdges As GmpEdgeList

Private Sub Class_Initialize_Renamed()
' Every member follows this pattern: on any error it saves the error with this component and
' member name, then re-raises it to the caller.
On Error GoTo AlphaErr
  mobjGraph = Nothing
  mobjNodeRanks = Nothing
  ' The edge maps exist from construction, so weights and deltas can be set before
  ' DoRankAssignment; Graph, NodeRanks and FeedBackEdges stay Nothing until a run.
  mobjEdgeWeight = New GmpEdgeMap
  mobjEdgeDelta = New GmpEdgeMap
  mobjFeedBackEdges = Nothing
  mblnBalanceRanks = False
  mblnIsAcyclic = False
Exit Sub
AlphaErr:
  TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
  TheErrorManager.ReRaiseSavedErr(False)
End Sub

Public Sub New()
  MyBase.New()
  Class_Initialize_Renamed()
End Sub

Private Sub Class_Terminate_Renamed()
On Error GoTo AlphaErr
  mobjGraph = Nothing
  mobjNodeRanks = Nothing
  mobjEdgeWeight = Nothing
  mobjEdgeDelta = Nothing
  mobjFeedBackEdges = Nothing
Exit Sub
AlphaErr:
  TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
  ' Unlike the other members, a failure here is displayed as an exception rather than re-raised.
  TheErrorManager.DisplaySavedErrAsException()
End Sub

'==========================================================
' Initialization
'==========================================================
Private Function _IGdpRankAssignmentModule_DoRankAssignment(ByRef Graph As GmpGraph) As GmpNodeMap Implements _IGdpRankAssignmentModule.DoRankAssignment
On Error GoTo AlphaErr
  ' Forwards to the public DoRankAssignment, so both entry points share the same state.
  _IGdpRankAssignmentModule_DoRankAssignment = Me.DoRankAssignment(Graph)
Exit Function
AlphaErr:
  TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpRankAssignmentModule_DoRankAssignment", False)
  TheErrorManager.ReRaiseSavedErr(False)
End Function

'=============================================================
' Properties
'=============================================================
Public ReadOnly Property Graph() As GmpGraph
  Get
    '   Returns the Graph
    On Error GoTo AlphaErr
    Graph = mobjGraph
    Exit Property
AlphaErr:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Get
End Property

Public ReadOnly Property NodeRanks() As GmpNodeMap
  Get
    '   Returns the NodeRanks
    On Error GoTo AlphaErr
    NodeRanks = mobjNodeRanks
    Exit Property
AlphaErr:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeRanks(Get)", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Get
End Property

Public ReadOnly Property FeedBackEdges() As GmpEdgeList
  Get
    '   Returns the Feedback Edges
    On Error GoTo AlphaErr
    FeedBackEdges = mobjFeedBackEdges
    Exit Property
AlphaErr:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FeedBackEdges(Get)", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Get
End Property

Public Property BalanceRanks() As Boolean
  Get
    On Error GoTo AlphaErr
    BalanceRanks = mblnBalanceRanks
    Exit Property
AlphaErr:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BalanceRanks(Get)", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Get
  Set(ByVal NewValue As Boolean)
    On Error GoTo AlphaErr
    mblnBalanceRanks = NewValue
    Exit Property
AlphaErr:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BalanceRanks(Let)", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Set
End Property

''' <summary>
''' An edge with no stored weight reads as 1, so only edges with a different weight need setting.
''' </summary>
Default Public Property EdgeWeight(ByVal Edge As GmpEdge) As Integer
  Get
    On Error GoTo AlphaErr
    If (mobjEdgeWeight.Contains(Edge)) Then
      EdgeWeight = CInt(mobjEdgeWeight(Edge))
    Else
      EdgeWeight = 1
    End If
    Exit Property
AlphaErr:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EdgeWeight(Get)", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Get
  Set(ByVal Value As Integer)
    On Error GoTo AlphaErr
    mobjEdgeWeight(Edge) = Value
    Exit Property
AlphaErr:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EdgeWeight(Let)", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Set
End Property

''' <summary>
''' Uses the same lookup as EdgeWeight: an edge with no stored delta reads as 1.
''' </summary>
Public Property EdgeDelta(ByVal Edge As GmpEdge) As Integer
  Get
    On Error GoTo AlphaErr
    If (mobjEdgeDelta.Contains(Edge)) Then
      EdgeDelta = CInt(mobjEdgeDelta(Edge))
    Else
      EdgeDelta = 1
    End If
    Exit Property
AlphaErr:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EdgeDelta(Get)", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Get
  Set(ByVal Value As Integer)
    On Error GoTo AlphaErr
    mobjEdgeDelta(Edge) = Value
    Exit Property
AlphaErr:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EdgeDelta(Let)", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Set
End Property

''' <summary>
''' Setting this True before a run skips cycle removal and leaves FeedBackEdges empty.
''' </summary>
Public Property IsAcyclic() As Boolean
  Get
    On Error GoTo AlphaErr
    IsAcyclic = mblnIsAcyclic
    Exit Property
AlphaErr:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsAcyclic(Get)", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Get
  Set(ByVal NewValue As Boolean)
    On Error GoTo AlphaErr
    mblnIsAcyclic = NewValue
    Exit Property
AlphaErr:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsAcyclic(Let)", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Set
End Property

'=================================================================
' Methods
'=================================================================
Public Function DoRankAssignment(ByRef Graph As GmpGraph) As GmpNodeMap
On Error GoTo AlphaErr
  ' Order matters here: DoMakeAcyclic reads mobjGraph, and DoAssignRanks calls Contains on
  ' mobjFeedBackEdges, so that list must already exist.
  mobjGraph = Graph
  'Remove Cycles
  mobjFeedBackEdges = DoMakeAcyclic()
  mobjNodeRanks = DoAssignRanks()
  DoRankAssignment = mobjNodeRanks
Exit Function
AlphaErr:
  TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoRankAssignment", False)
  TheErrorManager.ReRaiseSavedErr(False)
End Function

Private Function DoMakeAcyclic() As GmpEdgeList
On Error GoTo AlphaErr
  Dim objCycleRemove As GdpGreedyCycleRemoval

  ' The empty list keeps the later Contains checks valid when the greedy pass is skipped.
  If (mblnIsAcyclic) Then
    DoMakeAcyclic = New GmpEdgeList
  Else
    objCycleRemove = New GdpGreedyCycleRemoval
    DoMakeAcyclic = objCycleRemove.DoCycleRemoval(mobjGraph)
    ' The flag keeps this result, so a later run on this object skips cycle removal if this run
    ' found nothing to reverse.
    mblnIsAcyclic = (DoMakeAcyclic.Count = 0)
  End If
Exit Function
AlphaErr:
  TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoMakeAcyclic", False)
  TheErrorManager.ReRaiseSavedErr(False)
End Function

Private Function DoAssignRanks() As GmpNodeMap
On Error GoTo AlphaErr
  Dim lngWeight As Integer, lngDelta As Integer, lngSource As Integer
  Dim lngTarget As Integer, lngRank As Integer
  Dim lngArcCount As Integer, lngNodeCount As Integer, lngRunResults As Integer
  Dim objEdge As GmpEdge, objNode As GmpNode
  Dim objNodeRanks As GmpNodeMap
  Dim lngNodeIdArray() As Integer, lngEdgeIdArray() As Integer
  Dim objNse As NetworkSimplexEngine = New NetworkSimplexEngine

  ' The ids passed to the engine below run from 1 up to these counts.
  Call objNse.Initialise(mobjGraph.NodeCount, mobjGraph.EdgeCount)
  'Load the network simplex engine
  lngNodeCount = 0
  ' Graph indices may be sparse, so this array maps each node's Index to a dense id; for example,
  ' nodes with indices 0, 4 and 7 get ids 1, 2 and 3.
  ReDim lngNodeIdArray(0 To mobjGraph.NodeIndex)
  For Each objNode In mobjGraph.Nodes
    lngNodeCount = lngNodeCount + 1
    lngNodeIdArray(objNode.Index) = lngNodeCount
  Next

  lngArcCount = 0
  ' Edge ids are kept so that DoBalanceRanks can read each edge's weight back from the engine.
  ReDim lngEdgeIdArray(0 To mobjGraph.EdgeIndex)
  For Each objEdge In mobjGraph.Edges
    lngArcCount = lngArcCount + 1
    lngEdgeIdArray(objEdge.Index) = lngArcCount
    lngWeight = Me.EdgeWeight(objEdge)
    lngDelta = Me.EdgeDelta(objEdge)
    ' A feedback edge is loaded with its ends swapped, so the engine sees an acyclic graph; it
    ' keeps its own arc id, weight and delta.
    If (mobjFeedBackEdges.Contains(objEdge)) Then
      lngSource = lngNodeIdArray(objEdge.Target.Index)
      lngTarget = lngNodeIdArray(objEdge.Source.Index)
    Else
      lngSource = lngNodeIdArray(objEdge.Source.Index)
      lngTarget = lngNodeIdArray(objEdge.Target.Index)
    End If
    Call objNse.AddArc(lngArcCount, lngSource, lngTarget)
    objNse.ArcWeight(lngArcCount) = lngWeight
    objNse.ArcDelta(lngArcCount) = lngDelta
  Next
  lngRunResults = objNse.Run

  objNodeRanks = New GmpNodeMap
  For Each objNode In mobjGraph.Nodes
    lngRank = objNse.NodeRank(lngNodeIdArray(objNode.Index))
    objNodeRanks(objNode) = lngRank
  Next

  ' Balancing works on the engine's ranks before the shift below, because its usage table is
  ' indexed from 0 to the engine's MaxRank.
  If (mblnBalanceRanks) Then
    Call DoBalanceRanks(objNodeRanks, objNse, lngNodeIdArray, lngEdgeIdArray)
  End If

  ' Every rank is raised by one, so an engine rank of 0 is returned as 1.
  For Each objNode In mobjGraph.Nodes
    objNodeRanks(objNode) = objNodeRanks(objNode) + 1
  Next
  DoAssignRanks = objNodeRanks
Exit Function
AlphaErr:
  TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoAssignRanks", False)
  TheErrorManager.ReRaiseSavedErr(False)
End Function

Private Sub DoBalanceRanks(ByRef objNodeRanks As GmpNodeMap, ByRef objNse As NetworkSimplexEngine, ByRef lngNodeIdArray() As Integer, ByRef lngEdgeIdArray() As Integer)
On Error GoTo AlphaErr
  Dim sngI As Integer, lngArcId As Integer, lngRank As Integer
  Dim lngFromRank As Integer, lngToRank As Integer
  Dim lngOutSum As Integer, lngInSum As Integer, lngWeight As Integer, lngFreePlace As Integer
  Dim objNode As GmpNode, objTarget As GmpNode, objSource As GmpNode
  Dim objOutEdge As GmpEdge, objInEdge As GmpEdge
  Dim objOutEdges As GmpEdges, objInEdges As GmpEdges
  Dim lngRankUsed() As Integer

  ' lngRankUsed counts the nodes on each rank; a rank outside 0..MaxRank would fall outside this
  ' array.
  ReDim lngRankUsed(0 To objNse.MaxRank)
  For sngI = 0 To objNse.MaxRank
    lngRankUsed(sngI) = 0
  Next

  For Each objNode In mobjGraph.Nodes
    lngRank = CInt(objNodeRanks(objNode))
    lngRankUsed(lngRank) = lngRankUsed(lngRank) + 1
  Next

  For Each objNode In mobjGraph.Nodes
    lngOutSum = 0
    objOutEdges = objNode.OutEdges
    ' With no out-edges, the node's own rank is the upper bound. Otherwise the bound is one below
    ' the lowest target rank, and MaxRank + 1 serves as the starting value; for example, targets
    ' on ranks 5 and 7 give 4.
    If (objOutEdges.Count = 0) Then
      lngToRank = CInt(objNodeRanks(objNode))
    Else
      lngToRank = objNse.MaxRank + 1
      For Each objOutEdge In objOutEdges
        objTarget = objOutEdge.Target
        lngArcId = lngEdgeIdArray(objOutEdge.Index)
        lngWeight = objNse.ArcWeight(lngArcId)
        lngOutSum = lngOutSum + lngWeight
        lngRank = CInt(objNodeRanks(objTarget))
        If (lngRank < lngToRank) Then
          lngToRank = lngRank
        End If
      Next
      lngToRank = lngToRank - 1
    End If

    lngInSum = 0
    objInEdges = objNode.InEdges
    ' This mirrors the out-edge case. With no in-edges, the node's own rank is the lower bound;
    ' otherwise the bound is one above the highest source rank, starting from -1. For example,
    ' sources on ranks 1 and 2 give 3.
    If (objInEdges.Count = 0) Then
      lngFromRank = CInt(objNodeRanks(objNode))
    Else
      lngFromRank = -1
      For Each objInEdge In objInEdges
        objSource = objInEdge.Source
        lngArcId = lngEdgeIdArray(objInEdge.Index)
        lngWeight = objNse.ArcWeight(lngArcId)
        lngInSum = lngInSum + lngWeight
        lngRank = CInt(objNodeRanks(objSource))
        If (lngRank > lngFromRank) Then
          lngFromRank = lngRank
        End If
      Next
      lngFromRank = lngFromRank + 1
    End If

    ' Moving a node k ranks changes the weight-times-length total of its edges by k × (inSum −
    ' outSum), so only a node with equal sums can move without changing that total. A node with no
    ' in-edges therefore also needs out-weights that sum to 0.
    If ((lngInSum = lngOutSum) And (lngFromRank < lngToRank)) Then
       'node can be moved from current rank to minimum
       'unused rank between lngFromRank and lngToRank
       lngRank = CInt(objNodeRanks(objNode))
       lngFreePlace = lngRank
       ' The scan starts from the current rank's count, and only a strictly smaller count replaces
       ' it, so a tie keeps the rank chosen first.
       For sngI = lngFromRank To lngToRank
         If (lngRankUsed(sngI) < lngRankUsed(lngFreePlace)) Then
            lngFreePlace = sngI
         End If
       Next
       ' A move happens only if it strictly evens the counts. For example, a current rank with 4
       ' nodes and a target with 2 gives 2 < 3, so both ranks end with 3; a target with 3 nodes
       ' gives no move. The counts are updated at once, so later nodes see the new usage.
       If (lngRankUsed(lngFreePlace) < (lngRankUsed(lngRank) - 1)) Then
          objNodeRanks(objNode) = lngFreePlace
          lngRankUsed(lngRank) = lngRankUsed(lngRank) - 1
          lngRankUsed(lngFreePlace) = lngRankUsed(lngFreePlace) + 1
       End If
    End If
  Next
Exit Sub
AlphaErr:
  TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoBalanceRanks", False)
  TheErrorManager.ReRaiseSavedErr(False)
End Sub
End Class

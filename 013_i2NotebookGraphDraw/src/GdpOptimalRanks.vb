Option Strict On
Option Explicit On

Imports Interop.GRAPHPACKUTILLib

'************************************************************************
'* Encapsulates the MCF Engine to optimize node ranks
'************************************************************************
Public Class GdpOptimalRanks
''' <summary>
''' Errors in every member are logged under this name and re-raised to the caller; only
''' Class_Terminate shows the error instead.
''' </summary>
Private Const strCOMPONENT_NAME As String = "GdpOptimalRanks"
'---Local Variables
Private mobjMcf As MinCostFlowEngine
Private mlngMaxDual As Integer
Private mlngMinDual As Integer
''' <summary>
''' Indexed by arc id 1..ArcCount, with slot 0 unused. Weights are kept here because the engine
''' receives them only as values on the two end nodes.
''' </summary>
Private mlngArcWeight() As Integer

Private Sub Class_Initialize_Renamed()
On Error GoTo AlphaErr
mobjMcf = Nothing
mlngMaxDual = 0
mlngMinDual = 0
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
If (Not mobjMcf Is Nothing) Then
  Erase mlngArcWeight
  mobjMcf = Nothing
End If
Exit Sub
AlphaErr:
  TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
  TheErrorManager.DisplaySavedErrAsException()
End Sub
'********************************************************************
'* Description :
'*   Initialize the engine for a set of arcs.
'*   NodeCount: nodes are indentified by "ids" in the range [1...NodeCount]
'*   ArcCount: arcs are indentified by "ids" in the range [1...ArcCount]
'********************************************************************
Public Sub Init(ByRef NodeCount As Integer, ByRef ArcCount As Integer)
On Error GoTo AlphaErr
Dim sngI As Integer
mobjMcf = New MinCostFlowEngine
Call mobjMcf.Initialise(NodeCount, ArcCount)
' ReDim to ArcCount gives slots 0..ArcCount, so arc ids are 1-based. Arcs never passed to SetArc
' keep weight 0, and GetArc reports that.
ReDim mlngArcWeight(ArcCount)
For sngI = 1 To ArcCount
  mlngArcWeight(sngI) = 0
Next sngI
mlngMaxDual = 0
mlngMinDual = 0
Exit Sub
AlphaErr:
  TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Init", False)
  TheErrorManager.ReRaiseSavedErr(False)
End Sub

'====================================================================
' Properties
'====================================================================
Public ReadOnly Property NodeCount() As Integer
  Get
    On Error GoTo AlphaErr
    NodeCount = mobjMcf.NodeCount
    Exit Property
AlphaErr:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeCount(Get)", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Get
End Property
Public ReadOnly Property ArcCount() As Integer
  Get
    On Error GoTo AlphaErr
    ArcCount = mobjMcf.ArcCount
    Exit Property
AlphaErr:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ArcCount(Get)", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Get
End Property
Public ReadOnly Property MaxRank() As Integer
  Get
    On Error GoTo AlphaErr
    ' Ranks span 0..MaxRank once Run has set the dual bounds. Before Run this is 0.
    MaxRank = mlngMaxDual - mlngMinDual
    Exit Property
AlphaErr:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MaxRank(Get)", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Get
End Property
''' <summary>
''' Valid only after Run. Example: with duals from -2 to 3, MaxRank is 5, a node with dual 3 gets
''' rank 0 and a node with dual -2 gets rank 5.
''' </summary>
Default Public ReadOnly Property NodeRank(ByVal NodeId As Integer) As Integer
  Get
    On Error GoTo AlphaErr
    '---Flip the rank to make rank increase in the same direction as i2's precedence magnitude
    NodeRank = mlngMaxDual - CInt(mobjMcf.NodeDual(NodeId))
    Exit Property
AlphaErr:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeRank(Get)", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Get
End Property
Public ReadOnly Property ArcFlow(ByVal ArcId As Integer) As Integer
  Get
    On Error GoTo AlphaErr
    ArcFlow = mobjMcf.ArcFlow(ArcId)
    Exit Property
AlphaErr:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ArcFlow(Get)", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Get
End Property
'====================================================================
' Methods
'====================================================================
'********************************************************************
'* Description :
'*   Set arc data.
'*   ArcId: the arc id.
'*   TailNodeId: id of the source node of the arc.
'*   HeadNodeId: id of the terminal node of the arc.
'*   ArcWeight, ArcDelta: arc data
'*   NOTE: Arcs other than those set with SetArc, are assumed to have
'*     data set to zero.
'********************************************************************
Public Sub SetArc(ByRef ArcId As Integer, ByRef TailNodeId As Integer, ByRef HeadNodeId As Integer, _
ByRef ArcWeight As Integer, ByRef ArcDelta As Integer)
On Error GoTo AlphaErr
' Stored locally because the engine cannot return this weight, so GetArc reads it from here.
mlngArcWeight(ArcId) = ArcWeight
' The tail node gets +ArcWeight and the head node gets -ArcWeight.
Call mobjMcf.SetNode(TailNodeId, ArcWeight)
Call mobjMcf.SetNode(HeadNodeId, -ArcWeight)
' The cost is the negated delta. GetArc negates it again to return the caller's value.
Call mobjMcf.SetArc(ArcId, TailNodeId, HeadNodeId, 0, -1, -ArcDelta)
Exit Sub
AlphaErr:
  TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SetArc", False)
  TheErrorManager.ReRaiseSavedErr(False)
End Sub
'********************************************************************
'* Description :
'*   Get arc data.
'*   ArcId: the arc id.
'*   TailNodeId: id of the source node of the arc.
'*   HeadNodeId: id of the terminal node of the arc.
'*   ArcWeight, ArcDelta: arc data
'********************************************************************
Public Sub GetArc(ByRef ArcId As Integer, ByRef TailNodeId As Integer, ByRef HeadNodeId As Integer, _
ByRef ArcWeight As Integer, ByRef ArcDelta As Integer)
Dim ArcMinFlow As Integer
Dim ArcMaxFlow As Integer
Dim ArcCost As Integer
On Error GoTo AlphaErr
  Call mobjMcf.GetArc(ArcId, TailNodeId, HeadNodeId, ArcMinFlow, ArcMaxFlow, ArcCost)
  ArcDelta = -ArcCost
  ArcWeight = mlngArcWeight(ArcId)
Exit Sub
AlphaErr:
  TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GetArc", False)
  TheErrorManager.ReRaiseSavedErr(False)
End Sub

'********************************************************************
'* Description :
'*   Perform MCF Run on the data that was entered using SetNode methods.
'*   Computes duals (=ranks) for the nodes.
'********************************************************************
Public Function Run() As Integer
On Error GoTo AlphaErr
' Must be set before Run so that NodeDual holds the values read below.
mobjMcf.ComputeDuals = 1 'True
Dim lngNodeDual As Integer, sngI As Integer
Dim rtn As Integer = mobjMcf.Run
' Both bounds start from node 1, so at least one node is required. ElseIf is enough because the
' minimum never exceeds the maximum.
mlngMinDual = CInt(mobjMcf.NodeDual(1))
mlngMaxDual = mlngMinDual
For sngI = 2 To mobjMcf.NodeCount
  lngNodeDual = CInt(mobjMcf.NodeDual(sngI))
  If (lngNodeDual < mlngMinDual) Then
    mlngMinDual = lngNodeDual
  ElseIf (lngNodeDual > mlngMaxDual) Then
    mlngMaxDual = lngNodeDual
  End If
Next sngI
' The engine result is passed back unchanged. The dual bounds are updated whatever it is.
Run = rtn
Exit Function
AlphaErr:
  TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Run", False)
  TheErrorManager.ReRaiseSavedErr(False)
End Function
End Class

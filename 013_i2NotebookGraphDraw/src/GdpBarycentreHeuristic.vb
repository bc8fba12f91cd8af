' Reorders the nodes of one hierarchy layer by the barycentre heuristic for two-layer crossing
' minimisation. Initialise must run first: it keeps the hierarchy and sizes two scratch buffers
' from its MaxLayerNodes, and each DoCommand reuses them. DoCommand scores each node of the free
' layer by averaging the positions of its neighbours in the adjacent layer on the FixedDir side.
' It then hands those scores to the layer's SortNodes. Clear drops the hierarchy and buffers, and
' every routine logs errors through the global error manager.
Option Strict Off
Option Explicit On

Imports Compatibility = Microsoft.VisualBasic.Compatibility

Public Class GdpBarycentreHeuristic
	Implements _IGdpTwoLayerCrossMinModule
	
	
	Private Const strCOMPONENT_NAME As String = "GdpBarycentreHeuristic"
	
	Private mobjHierarchy As GdpHierarchy
	''' <summary>
	''' Sort records, one per free-layer node and indexed from 1, refilled on each DoCommand.
	''' </summary>
	Private mobjNodeWeight() As GdpLayer.GdpLayerSortRecord
	''' <summary>
	''' Scratch list of neighbour positions for the node currently being scored, filled from index
	''' 1.
	''' </summary>
	Private mlngAdjPosArray() As Integer
	
	
	''' <summary>
	''' The interface members only forward to the public methods, adding their own routine name to
	''' any saved error.
	''' </summary>
	Private Sub _IGdpTwoLayerCrossMinModule_Initialise(ByRef Hierarchy As GdpHierarchy) Implements _IGdpTwoLayerCrossMinModule.Initialise
		On Error GoTo ErrLabel
		
		Initialise(Hierarchy)
		
		Exit Sub
ErrLabel: 
		Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "IGdpTwoLayerCrossMinModule_Initialise", False)
		Call MGlobals.TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	Private Sub _IGdpTwoLayerCrossMinModule_Clear() Implements _IGdpTwoLayerCrossMinModule.Clear
		On Error GoTo ErrLabel
		
		Clear()
		
		Exit Sub
ErrLabel: 
		Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "IGdpTwoLayerCrossMinModule_Clear", False)
		Call MGlobals.TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	Private Sub _IGdpTwoLayerCrossMinModule_DoCommand(ByRef FreeLayer As GdpLayer, ByRef FixedDir As GdpPublicEnums.GdpHierarchyDirection) Implements _IGdpTwoLayerCrossMinModule.DoCommand
		On Error GoTo ErrLabel
		
		Call DoCommand(FreeLayer, FixedDir)
		
		Exit Sub
ErrLabel: 
		Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "IGdpTwoLayerCrossMinModule_DoCommand", False)
		Call MGlobals.TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	
	Public ReadOnly Property Hierarchy() As GdpHierarchy
		Get
			
			On Error GoTo ErrLabel
			
			Hierarchy = mobjHierarchy
			
			Exit Property
ErrLabel: 
			Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Hierarchy(Get)", False)
			Call MGlobals.TheErrorManager().ReRaiseSavedErr(False)
		End Get
	End Property
	
	Private Sub Class_Initialize_Renamed()
		On Error GoTo ErrLabel
		
		mobjHierarchy = Nothing
		
		Exit Sub
ErrLabel: 
		Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
		Call MGlobals.TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	Private Sub Class_Terminate_Renamed()
		On Error GoTo ErrLabel
		
		mobjHierarchy = Nothing
		
		Exit Sub
ErrLabel: 
		Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
		' Displays the saved error instead of re-raising it, since this runs from Finalize.
		Call MGlobals.TheErrorManager().DisplaySavedErrAsException()
	End Sub
	Protected Overrides Sub Finalize()
		Class_Terminate_Renamed()
		MyBase.Finalize()
	End Sub
	
	Public Sub Initialise(ByRef Hierarchy As GdpHierarchy)
		On Error GoTo ErrLabel
		
		mobjHierarchy = Hierarchy
		' Sized once per hierarchy, so DoCommand does no allocation for any layer.
		ReDim mobjNodeWeight(mobjHierarchy.MaxLayerNodes)
		ReDim mlngAdjPosArray(mobjHierarchy.MaxLayerNodes)
		
		Exit Sub
ErrLabel: 
		Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Initialise", False)
		Call MGlobals.TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	
	Public Sub Clear()
		On Error GoTo ErrLabel
		
		mobjHierarchy = Nothing
		Erase mobjNodeWeight
		Erase mlngAdjPosArray
		
		Exit Sub
ErrLabel: 
		Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Clear", False)
		Call MGlobals.TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	
	Public Sub DoCommand(ByRef FreeLayer As GdpLayer, ByRef FixedDir As GdpPublicEnums.GdpHierarchyDirection)
		On Error GoTo ErrLabel
		
		Dim lngAdjPosCount As Integer
		Dim lngPos As Integer
		Dim lngI As Integer
		Dim objEdge As i2.Notebook.GraphPack.GmpEdge
		Dim objEdges As i2.Notebook.GraphPack.GmpEdges
		Dim objAdjNode As i2.Notebook.GraphPack.GmpNode
		Dim objAdjLayer As GdpLayer
		Dim objThis As GdpLayer
		Dim objNode As i2.Notebook.GraphPack.GmpNode
		
		
		
		objThis = FreeLayer
		objAdjLayer = objThis.AdjLayer(FixedDir)
		
		For lngI = 1 To objThis.Length
			
			objNode = objThis.Node(lngI)
			
			objEdges = objThis.AdjEdges(objNode, FixedDir)
			' Reset per node; the buffer is overwritten, not erased, so only its first
			' lngAdjPosCount entries belong to this node.
			lngAdjPosCount = 0
			For	Each objEdge In objEdges
				objAdjNode = objEdge.Opposite(objNode)
				' The neighbour's position in the fixed layer, the value the barycentre averages.
				lngPos = objAdjLayer.NodePos(objAdjNode)
				lngAdjPosCount = lngAdjPosCount + 1
				mlngAdjPosArray(lngAdjPosCount) = lngPos
			Next 
			mobjNodeWeight(lngI).Node = objNode
			' For example, neighbours at positions 2, 3 and 7 give (2 + 3 + 7) / 3 = 4.0.
			mobjNodeWeight(lngI).Weight1 = BarycentreValue(mlngAdjPosArray, lngAdjPosCount)
			mobjNodeWeight(lngI).Weight2 = 0
			mobjNodeWeight(lngI).OldPos = lngI
			mobjNodeWeight(lngI).Locked = mobjHierarchy.NodeLock(objNode)
			' A node with no neighbour on the fixed side still gets weight 0, but it is flagged
			' not comparable, so that 0 is not a real barycentre.
			mobjNodeWeight(lngI).Comparable = (lngAdjPosCount > 0)
		Next 
		
		' The records passed here hold entries 1 to Length; any slots beyond keep values from
		' earlier calls.
		objThis.SortNodes(mobjNodeWeight)
		
		Exit Sub
ErrLabel: 
		Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "DoCommand", False)
		Call MGlobals.TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	
	Private Function BarycentreValue(ByRef lngPos() As Integer, ByRef lngN As Integer) As Double
		On Error GoTo ErrLabel
		
		Dim lngI As Integer
		
		' With no neighbours it returns 0 rather than dividing by zero.
		If lngN = 0 Then
			BarycentreValue = 0
			Exit Function
		End If
		
		For lngI = 1 To lngN
			' The sum builds up in the function's Double result, which starts at 0.
			BarycentreValue = BarycentreValue + lngPos(lngI)
		Next 
		BarycentreValue = BarycentreValue / lngN
		
		Exit Function
ErrLabel: 
		Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "BarycentreValue", False)
		Call MGlobals.TheErrorManager().ReRaiseSavedErr(False)
	End Function
End Class

' Reorders one layer of a layered hierarchy so that each node sits near the weighted median of its
' neighbours' positions in an adjacent fixed layer. Initialise keeps the hierarchy and sizes two
' buffers to its widest layer, so it must run before DoCommand, and again after Clear erases them.
' DoCommand builds one sort record per free-layer node, with the weighted median as Weight1 and
' the barycentre as Weight2, and passes the records to the layer's own SortNodes. The routines
' trap errors, add their name to TheErrorManager's call stack and re-raise.
Option Strict Off
Option Explicit On
Public Class GdpWeightedMedianHeuristic
	Implements _IGdpTwoLayerCrossMinModule
	
	Const strCOMPONENT_NAME As String = "GdpWeightedMedianHeuristic"
	
	Private mobjHierarchy As GdpHierarchy
	''' <summary>
	''' One sort record per free-layer node, written at indexes 1 to FreeLayer.Length; index 0 is
	''' never written.
	''' </summary>
	Private mobjNodeWeight() As GdpLayer.GdpLayerSortRecord
	''' <summary>
	''' Scratch buffer reused for each node in turn: indexes 1 to that node's neighbour count hold
	''' the neighbours' fixed-layer positions, and it is overwritten rather than cleared.
	''' </summary>
	Private mlngAdjPosArray() As Integer
	
	
	''' <summary>
	''' The interface members only forward to the public methods, adding their own name to the error
	''' stack on failure.
	''' </summary>
	Private Sub _IGdpTwoLayerCrossMinModule_Initialise(ByRef Hierarchy As GdpHierarchy) Implements _IGdpTwoLayerCrossMinModule.Initialise
		On Error GoTo ErrTrap
		
		Initialise(Hierarchy)
		
		Exit Sub
ErrTrap: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpTwoLayerCrossMinModule_Initialise")
		Call TheErrorManager.ReRaiseSavedErr()
	End Sub
	
	Private Sub _IGdpTwoLayerCrossMinModule_Clear() Implements _IGdpTwoLayerCrossMinModule.Clear
		On Error GoTo ErrTrap
		
		Clear()
		
		Exit Sub
ErrTrap: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpTwoLayerCrossMinModule_Clear")
		Call TheErrorManager.ReRaiseSavedErr()
	End Sub
	
	Private Sub _IGdpTwoLayerCrossMinModule_DoCommand(ByRef FreeLayer As GdpLayer, ByRef FixedDir As GdpPublicEnums.GdpHierarchyDirection) Implements _IGdpTwoLayerCrossMinModule.DoCommand
		On Error GoTo ErrTrap
		
		DoCommand(FreeLayer, FixedDir)
		
		Exit Sub
ErrTrap: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpTwoLayerCrossMinModule_DoCommand")
		Call TheErrorManager.ReRaiseSavedErr()
	End Sub
	
	Public ReadOnly Property Hierarchy() As GdpHierarchy
		Get
			On Error GoTo ErrTrap
			
			Hierarchy = mobjHierarchy
			
			Exit Property
ErrTrap: 
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Hierarchy(Get)")
			Call TheErrorManager.ReRaiseSavedErr()
		End Get
	End Property
	
	Private Sub Class_Initialize_Renamed()
		On Error GoTo ErrTrap
		
		mobjHierarchy = Nothing
		
		Exit Sub
ErrTrap: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize")
		Call TheErrorManager.ReRaiseSavedErr()
	End Sub
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	Private Sub Class_Terminate_Renamed()
		On Error GoTo ErrTrap
		
		mobjHierarchy = Nothing
		
		Exit Sub
ErrTrap: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate")
		' This runs during finalization, so the error is shown rather than re-raised.
		Call TheErrorManager.DisplaySavedErrAsException()
	End Sub
	Protected Overrides Sub Finalize()
		Class_Terminate_Renamed()
		MyBase.Finalize()
	End Sub
	
	'## ModelId "401DAAB401B3"
	Public Sub Initialise(ByRef Hierarchy As GdpHierarchy)
		On Error GoTo ErrTrap
		
		mobjHierarchy = Hierarchy
		' Both buffers are used from index 1, so DoCommand needs each free layer's length and each
		' node's adjacent-edge count to be at most MaxLayerNodes.
		ReDim mobjNodeWeight(mobjHierarchy.MaxLayerNodes)
		ReDim mlngAdjPosArray(mobjHierarchy.MaxLayerNodes)
		
		Exit Sub
ErrTrap: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise")
		Call TheErrorManager.ReRaiseSavedErr()
	End Sub
	
	'## ModelId "401DAB260046"
	Public Sub Clear()
		On Error GoTo ErrTrap
		
		mobjHierarchy = Nothing
		Erase mobjNodeWeight
		Erase mlngAdjPosArray
		
		Exit Sub
ErrTrap: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear")
		Call TheErrorManager.ReRaiseSavedErr()
	End Sub
	
	'# implements IGdpTwoLayerCrossMinModule::DoCommand
	'COMMENTS: Re-orders the nodes in FreeLayer so as to
	'Return in FreeLayer the reordered nodes.
	'## ModelId "401DAB4501D4"
	Public Sub DoCommand(ByRef FreeLayer As GdpLayer, ByRef FixedDir As GdpPublicEnums.GdpHierarchyDirection)
		On Error GoTo ErrTrap
		
		Dim FixedLayer As GdpLayer
		Dim objEdge As Notebook.GraphPack.GmpEdge
		Dim objAdjEdges As Notebook.GraphPack.GmpEdges
		Dim objNode As Notebook.GraphPack.GmpNode
		Dim objAdjNode As Notebook.GraphPack.GmpNode
		Dim lngPos As Integer
		Dim lngAdjCount As Integer
		Dim lngNodeCount As Integer
		
		' Positions come from the layer on the FixedDir side, and AdjEdges is asked for the same
		' direction, so the code expects each edge's opposite end to have a position in
		' FixedLayer.
		FixedLayer = FreeLayer.AdjLayer(FixedDir)
		
		For lngNodeCount = 1 To FreeLayer.Length
			objNode = FreeLayer.Node(lngNodeCount)
			objAdjEdges = FreeLayer.AdjEdges(objNode, FixedDir)
			lngAdjCount = 0
			
			For	Each objEdge In objAdjEdges
				objAdjNode = objEdge.Opposite(objNode)
				lngPos = FixedLayer.NodePos(objAdjNode)
				lngAdjCount = lngAdjCount + 1
				mlngAdjPosArray(lngAdjCount) = lngPos
			Next objEdge
			
			mobjNodeWeight(lngNodeCount).Node = objNode
			mobjNodeWeight(lngNodeCount).Weight1 = WeightedMedian(mlngAdjPosArray, lngAdjCount)
			mobjNodeWeight(lngNodeCount).Weight2 = BarycentreValue(mlngAdjPosArray, lngAdjCount)
			mobjNodeWeight(lngNodeCount).OldPos = lngNodeCount
			mobjNodeWeight(lngNodeCount).Locked = mobjHierarchy.NodeLock(objNode)
			' A node with no neighbours in FixedLayer gets both weights 0 and is flagged not
			' comparable, because that 0 is not a real position.
			mobjNodeWeight(lngNodeCount).Comparable = (lngAdjCount > 0)
		Next lngNodeCount
		
		Call FreeLayer.SortNodes(mobjNodeWeight)
		
		Exit Sub
ErrTrap: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoCommand")
		Call TheErrorManager.ReRaiseSavedErr()
	End Sub
	
	'COMMENTS: This method implements the weighted median heuristic.
	'## ModelId "401DAD3D0152"
	Private Function WeightedMedian(ByRef lngPos() As Integer, ByRef lngN As Integer) As Double
		On Error GoTo ErrTrap
		
		Dim dWeightTot As Double
		Dim lngLeftSpace As Integer
		Dim lngRightSpace As Integer
		Dim dLeftWeight As Double
		Dim dRightWeight As Double
		Dim lngIndexHigh As Integer
		Dim lngIndexLow As Integer
		
		If lngN = 0 Then
			WeightedMedian = 0
			Exit Function
		End If
		
		' Everything below reads lngPos(1) to lngPos(lngN) as ascending positions.
		Call Notebook.GraphPack.MSortHelper.Sort1ToN(lngPos, lngN)
		
		'  Adapted from the paper "An Improved Version of the
		'  Sugiyama Method for Graph Layout"
		
		lngIndexLow = lngN \ 2
		' With an odd lngN this is the middle index; with an even lngN, lngIndexLow and
		' lngIndexHigh are the two middle indexes.
		lngIndexHigh = lngIndexLow + 1
		
		' An odd count returns the middle position, so 3, 7, 8 gives 7; an even count falls
		' through to an interpolation between the two middle positions.
		If lngN Mod 2 = 0 Then
			'even
			If lngN = 2 Then
				' Two neighbours leave no outer spread to weigh, so the plain mean is used.
				WeightedMedian = 0.5 * (CDbl(lngPos(1)) + CDbl(lngPos(2)))
			Else
				' Each middle position is weighted by the spread on the opposite side, so the
				' result leans toward the more tightly packed side: 1, 2, 5, 9 gives left space 1,
				' right space 4, weights 0.8 and 0.2, and 0.8*2 + 0.2*5 = 2.6.
				lngLeftSpace = lngPos(lngIndexLow) - lngPos(1)
				lngRightSpace = lngPos(lngN) - lngPos(lngIndexHigh)
				dWeightTot = lngLeftSpace + lngRightSpace
				dRightWeight = lngRightSpace / dWeightTot
				dLeftWeight = lngLeftSpace / dWeightTot
				
				WeightedMedian = dRightWeight * lngPos(lngIndexLow) + dLeftWeight * lngPos(lngIndexHigh)
			End If
		Else
			'odd
			WeightedMedian = lngPos(lngIndexHigh)
		End If
		
		Exit Function
ErrTrap: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "WeightedMedian")
		Call TheErrorManager.ReRaiseSavedErr()
	End Function
	
	'COMMENTS: This method implements the barycenter heuristic.
	'## ModelId "401DAF6A028D"
	Private Function BarycentreValue(ByRef lngPos() As Integer, ByRef lngN As Integer) As Double
		On Error GoTo ErrTrap
		
		Dim lngIndex As Integer
		
		If lngN = 0 Then
			BarycentreValue = 0
			Exit Function
		End If
		
		' Plain mean of the neighbour positions; for 1, 2, 5, 9 this gives 17/4 = 4.25.
		For lngIndex = 1 To lngN
			BarycentreValue = BarycentreValue + lngPos(lngIndex)
		Next lngIndex
		
		BarycentreValue = BarycentreValue / lngN
		
		Exit Function
ErrTrap: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BarycentreValue")
		Call TheErrorManager.ReRaiseSavedErr()
	End Function
	
End Class

''' <summary>
''' Reduces edge crossings between one free layer and its adjacent layer, in the given direction, by
''' a single left-to-right pass of adjacent swaps. Initialise stores the hierarchy that supplies the
''' crossing counts, DoCommand does the pass and Clear drops the hierarchy, so DoCommand must follow
''' Initialise. The interface members only forward to these public ones.
''' </summary>
Public Class GdpGreedySwitchHeuristic
	Implements _IGdpTwoLayerCrossMinModule
	'==================================================
	'GdpGreedySwitchHeuristic.CLS
	'
	'Description:
	' Greedy switch a further cross minimising heuristic for use within
	' the 2 layer coarse graph framework
	'
	'Dependencies:
	' Hierarchy
	' SubGraphModule
	'
	'=================================================
	Private Const strCOMPONENT_NAME As String = "GdpGreedySwitchHeuristic"
	
	''' <summary>
	''' Set by Initialise and used by DoCommand for crossing counts; Nothing after construction or
	''' Clear.
	''' </summary>
	Private mobjHierarchy As GdpHierarchy
	
	'Interface implementations
	'IGdpTwoLayerCrossMinModule Implementation
	
	Private Sub IGdpTwoLayerCrossMinModule_Initialise(ByRef Hierarchy As GdpHierarchy) Implements _IGdpTwoLayerCrossMinModule.Initialise
		On Error GoTo ErrorHandler
		
		Initialise(Hierarchy)
		
		Exit Sub
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpTwoLayerCrossMinModule_Initialise", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	Private Sub IGdpTwoLayerCrossMinModule_Clear() Implements _IGdpTwoLayerCrossMinModule.Clear
		On Error GoTo ErrorHandler
		
		Clear()
		
		Exit Sub
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpTwoLayerCrossMinModule_Clear", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Private Sub IGdpTwoLayerCrossMinModule_DoCommand(ByRef FreeLayer As GdpLayer, ByRef FixedDir As GdpPublicEnums.GdpHierarchyDirection) Implements _IGdpTwoLayerCrossMinModule.DoCommand
		On Error GoTo ErrorHandler
		
		DoCommand(FreeLayer, FixedDir)
		
		Exit Sub
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpTwoLayerCrossMinModule_DoCommand", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	Public ReadOnly Property Hierarchy() As GdpHierarchy
		Get
			On Error GoTo ErrorHandler
			Hierarchy = mobjHierarchy
			
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Hierarchy(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	Private Sub Class_Initialize_Renamed()
		On Error GoTo ErrorHandler
		
		mobjHierarchy = Nothing
		
		Exit Sub
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	Private Sub Class_Terminate_Renamed()
		On Error GoTo ErrorHandler
		
		mobjHierarchy = Nothing
		
		Exit Sub
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
		TheErrorManager.DisplaySavedErrAsException()
	End Sub
	
	Public Sub Initialise(ByRef Hierarchy As GdpHierarchy)
		On Error GoTo ErrorHandler
		
		mobjHierarchy = Hierarchy
		
		Exit Sub
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Public Sub Clear()
		On Error GoTo ErrorHandler
		
		mobjHierarchy = Nothing
		
		Exit Sub
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	
	Public Sub DoCommand(ByRef FreeLayer As GdpLayer, ByRef FixedDir As GdpPublicEnums.GdpHierarchyDirection)
		On Error GoTo ErrorHandler
        Dim intSwapDelta As Integer
        Dim intCrossCount As Integer
        Dim intJ As Integer

        Dim objFreeLayer As GdpLayer = FreeLayer
        Dim objAdjLayer As GdpLayer = objFreeLayer.AdjLayer(FixedDir)
        ' Total crossings between the free layer and its adjacent layer; when this is already
        ' zero, no swap can improve it.
        intCrossCount = mobjHierarchy.CrossCount2(objFreeLayer, FixedDir)

        If intCrossCount = 0 Then
            Exit Sub
        End If

        ' One pass over positions 1 to Length-1, each compared with its right neighbour. A node
        ' swapped right is compared again at the next position, so it may travel several places,
        ' but earlier pairs are never revisited.
        For intJ = 1 To FreeLayer.Length - 1
            intSwapDelta = mobjHierarchy.CrossDelta2(objFreeLayer, intJ, FixedDir)

            ' The returned value is added to the running total, so it is treated as the change in
            ' crossings caused by the swap; a zero delta still swaps, so ties reorder nodes.
            If intSwapDelta <= 0 Then
                With objFreeLayer
                    .SwapNodes(intJ, intJ + 1)
                End With
                intCrossCount = intCrossCount + intSwapDelta

                ' Stops early once the running total reaches zero, since crossings cannot go
                ' lower.
                If intCrossCount = 0 Then
                    Exit Sub
                End If
            End If
        Next intJ

        Exit Sub

ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoCommand", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
End Class

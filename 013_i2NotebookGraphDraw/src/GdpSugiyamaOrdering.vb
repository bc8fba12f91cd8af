''' <summary>
''' Order assignment module that reorders the nodes of each layer to cut link crossings. It keeps
''' the best order found and returns a fully locked graph unchanged.
''' </summary>
Public Class GdpSugiyamaOrdering
	Implements _IGdpOrderAssignmentModule

'************************************************************************************
' * File       : GdpSugiyamaOrdering.cls
' *
' * WARNING    : Unicode enabled
' *
' * Date       : 21/10/2001
'************************************************************************************
	'Constants
	Private Const strCOMPONENT_NAME As String = "GdpSugiyamaOrdering"


	'Private member variables
	Private mobjHierarchy As GdpHierarchy
	Private mlngMaxPasses As Integer
	Private mlngMaxTrials As Integer
	Private mblnTransposeHeuristic As Boolean
	Private mlngMaxTranspositions As Integer
	
	''' <summary>
	''' The defaults are 16 passes, 4 trials without improvement and 1024 transpose sweeps. Only
	''' TransposeHeuristic can be changed from outside.
	''' </summary>
	Private Sub Class_Initialize_Renamed()
' ** BEGIN : Error handler
        On Error GoTo Error_Initialize
        
		'Initialise the private member variables
		mobjHierarchy = Nothing
		mlngMaxPasses = 16
		mlngMaxTrials = 4
		mblnTransposeHeuristic = True
		mlngMaxTranspositions = 1024

		Exit Sub	
			
Error_Initialize:
	    Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
	    Call TheErrorManager.ReRaiseSavedErr(False)
	    
' ** END   : Error handler
	End Sub

    Public Sub New()
        Class_Initialize_Renamed()
	End Sub

	Private Sub Class_Terminate_Renamed()
' ** BEGIN : Error handler
        On Error GoTo Error_Terminate
        
        mobjHierarchy = Nothing
        
		Exit Sub

Error_Terminate:
	    Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
	    ' Termination shows the error instead of raising it again.
	    Call TheErrorManager.DisplaySavedErrAsException()
' ** END   : Error handler
	End Sub
	
	Private Sub IGdpOrderAssignmentModule_Initialise(ByRef Hierarchy As GdpHierarchy) Implements _IGdpOrderAssignmentModule.Initialise
' ** BEGIN : Error handler
        On Error GoTo Error_Initialise
        
		Call Initialise(Hierarchy)
        
        Exit Sub
                
Error_Initialise:
	    Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpOrderAssignmentModule_Initialise", False)
	    Call TheErrorManager.ReRaiseSavedErr(False)

' ** END   : Error handler
    End Sub

	Private Sub IGdpOrderAssignmentModule_Clear() Implements _IGdpOrderAssignmentModule.Clear
' ** BEGIN : Error handler
        On Error GoTo Error_Clear
        
		Call Clear()
        
        Exit Sub
                
Error_Clear:
	    Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpOrderAssignmentModule_Clear", False)
	    Call TheErrorManager.ReRaiseSavedErr(False)

' ** END   : Error handler
    End Sub

    Private Sub _IGdpOrderAssignmentModule_DoOrderAssignment() Implements _IGdpOrderAssignmentModule.DoOrderAssignment
' ** BEGIN : Error handler
        On Error GoTo Error_DoOrderAssignment
        
		Call DoOrderAssignment()
        
        Exit Sub

Error_DoOrderAssignment:
	    Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpOrderAssignmentModule_DoOrderAssignment", False)
	    Call TheErrorManager.ReRaiseSavedErr(False)

' ** END   : Error handler
    End Sub

    Public ReadOnly Property Hierarchy() As GdpHierarchy
' ** BEGIN : Error handler
		Get
	        On Error GoTo Error_Hierarchy_Get
	        
			Hierarchy = mobjHierarchy
	        
	        Exit Property
	        
Error_Hierarchy_Get:
		    Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Hierarchy(Get)", False)
		    Call TheErrorManager.ReRaiseSavedErr(False)

		End Get
'  ** END   : Error handler
    End Property
	
	Public Property TransposeHeuristic() As Boolean
' ** BEGIN : Error handler
		Get
	        On Error GoTo Error_TransposeHeuristic_Get
	        
			TransposeHeuristic = mblnTransposeHeuristic
	        
	        Exit Property
	        
Error_TransposeHeuristic_Get:
		    Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TransposeHeuristic(Get)", False)
		    Call TheErrorManager.ReRaiseSavedErr(False)

		End Get
'  ** END   : Error handler

' ** BEGIN : Error handler
		Set(ByVal Value As Boolean)
	        On Error GoTo Error_TransposeHeuristic_Set
	        
			mblnTransposeHeuristic = Value
	        
	        Exit Property
	        
Error_TransposeHeuristic_Set:
		    Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TransposeHeuristic(Let)", False)
		    Call TheErrorManager.ReRaiseSavedErr(False)

		End Set
'  ** END   : Error handler
	End Property

	Public Sub Initialise(ByRef Hierarchy As GdpHierarchy)
' ** BEGIN : Error handler
        On Error GoTo Error_Initialise
        
		mobjHierarchy = Hierarchy
                
		Exit Sub

Error_Initialise:
	    Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise", False)
	    Call TheErrorManager.ReRaiseSavedErr(False)
	    
' ** END   : Error handler
	End Sub
	
	Public Sub Clear()
' ** BEGIN : Error handler
        On Error GoTo Error_Clear
    
     	'Release the object
        mobjHierarchy = Nothing
        
        Exit Sub
        
Error_Clear:
	    Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear", False)
	    Call TheErrorManager.ReRaiseSavedErr(False)

' ** END   : Error handler
	End Sub
	
	Public Function DoOrderAssignment() As Boolean
    	Dim bSuccess As Boolean
     
' ** BEGIN : Error handler
        On Error GoTo Error_DoOrderAssignment
    
        bSuccess = False
        
		'Is a locked configuration?
		If LockedConfig = True Then
			'If partial ordering is not implemented the following
			'calls might change the given order. In case of a
			'partially fixed order the crossing situation between
			'lock and nonlock node might change.
			bSuccess = True
			
        Else
            'call the weighted median algorithm and transposition heuristic
            'to reduce crossing  
			bSuccess = DoCrossingReduction
			
        End If
        
		DoOrderAssignment = bSuccess
        
        Exit Function
        
Error_DoOrderAssignment:
	    Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoOrderAssignment", False)
	    Call TheErrorManager.ReRaiseSavedErr(False)

' ** END   : Error handler
	End Function
	
	Private Function LockedConfig() As Boolean	
		Dim objGraph As i2.Notebook.GraphPack.GmpGraph
		Dim objNode As i2.Notebook.GraphPack.GmpNode
		Dim blnResult As Boolean

' ** BEGIN : Error handler
        On Error GoTo Error_LockedConfig
    
    
        ' An empty graph counts as fully locked, so no reordering is done and True is returned.
        objGraph = mobjHierarchy.GraphCopy.CopyGraph
        blnResult = True

		For Each objNode In objGraph.Nodes
            'If one node is not locked return false
			If Not mobjHierarchy.NodeLock(objNode) Then
				blnResult = False
				Exit For
			End If
		Next         
        
        LockedConfig = blnResult
        
        Exit Function
        
Error_LockedConfig:
	    Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LockedConfig", False)
	    Call TheErrorManager.ReRaiseSavedErr(False)

' ** END   : Error handler
	End Function	
	
	Private Function DoCrossingReduction() As Boolean
	 	Dim BottomToTop As Boolean
		Dim leftToRight As Boolean
	 	Dim equalPass As Boolean
	 	Dim bOK As Boolean
		Dim lngCy As Integer
		Dim lngBestCy As Integer
	    Dim objBestPosNode As i2.Notebook.GraphPack.GmpNodeMap
		Dim lngNodePassNum As Integer
' ** BEGIN : Error handler
        On Error GoTo Error_DoCrossingReduction
    
	    bOK = False
		lngCy = mobjHierarchy.CrossCount
		lngBestCy = lngCy
		' Snapshot of the starting order, so a restore never yields more crossings than the input
		' had.
		Call mobjHierarchy.StoreNodePos(objBestPosNode)

		'Give the node ordering a chance to succeed
		Dim objWeightedMedian As GdpWeightedMedianHeuristic
		
		'Use heuristic to try to reduce crossings between layers
		objWeightedMedian = New GdpWeightedMedianHeuristic
        objWeightedMedian.Initialise(mobjHierarchy)
		lngNodePassNum = 0
		' Once zero crossings are reached nothing more can improve. A graph that starts with no
		' crossings is returned unchanged with True.
		Do While (lngNodePassNum < mlngMaxPasses) And (lngBestCy > 0)
			Dim i As Integer
		    'Find the best ordering in a series of passes
            i = 0
			' The trial counter resets on every improvement, so this loop ends after MaxTrials
			' passes in a row without a new best. The outer loop then restores the best order and
			' starts again, so only MaxPasses bounds the total work.
			Do While ((lngNodePassNum < mlngMaxPasses) And (i < mlngMaxTrials) And (lngBestCy > 0))
                ' Leaving through Cleanup skips bOK = True, so an aborted run returns False.
                If CheckForUserAbort() Then GoTo Cleanup
                
				' The pass number picks the flags: bit 0 gives BottomToTop, bit 1 gives
				' leftToRight and bit 2 gives equalPass. For example, pass 5 gives False, True,
				' False. The pattern repeats every 8 passes, so the default 16 passes try each
				' combination twice.
				BottomToTop = ((lngNodePassNum Mod 2) = 0)
				leftToRight = ((lngNodePassNum Mod 4) < 2)
				equalPass = ((lngNodePassNum Mod 8) < 4)
				
				'Call the weighted median algorithm
				DoWeightedMedian(BottomToTop, objWeightedMedian)				
				
				If mblnTransposeHeuristic = True Then
					Dim bOther As Boolean
					Dim lngLoopCount As Integer
					bOther = True
				    lngLoopCount = 0
					' Sweeps repeat until one makes no strictly better swap, capped at
					' MaxTranspositions sweeps.
					Do While (bOther And (lngLoopCount < mlngMaxTranspositions))
                        If CheckForUserAbort() Then GoTo Cleanup

						'Call the transpose heuristic
						bOther = DoTransposeHeuristic(BottomToTop, _
										leftToRight, equalPass)
					    lngLoopCount = lngLoopCount + 1
					Loop 
			    End If

			    'store best solution 
				lngCy = mobjHierarchy.CrossCount
			    ' The comparison is strict, so a tie neither replaces the stored order nor resets
			    ' the trial count.
			    If lngCy < lngBestCy Then
				    Call mobjHierarchy.StoreNodePos(objBestPosNode)
				    lngBestCy = lngCy
			        i = 0
				Else
				    i = i + 1
			    End If
				lngNodePassNum = lngNodePassNum + 1
			Loop
			' The best order is restored only when the current one is worse. An order that equals
			' the best is kept as it is.
			If lngCy > lngBestCy Then
				Call mobjHierarchy.RestoreNodePos(objBestPosNode)
				lngCy = lngBestCy
		    End If
        Loop
		bOK = True
		
Cleanup:
	    ' Deallocate stuff and return
	    Call objWeightedMedian.Clear()
        DoCrossingReduction = bOK
		
    	Exit Function
        
Error_DoCrossingReduction:
	    Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoCrossingReduction", False)
	    Call TheErrorManager.ReRaiseSavedErr(False)

' ** END   : Error handler
	End Function

	Private Sub DoWeightedMedian(ByRef blnBottomToTop As Boolean, ByRef objWeightedMedian As GdpWeightedMedianHeuristic)
		Dim lngStart As Integer
		Dim lngEnd As Integer
	 	Dim objDirection As GdpPublicEnums.GdpHierarchyDirection
		Dim lngLayerIncrement As Integer 
		Dim lngRank As Integer
		Dim objLayer As GdpLayer

' ** BEGIN : Error handler
        On Error GoTo Error_DoWeightedMedian

		If blnBottomToTop = True Then
			' In this direction layer 1 is never passed to the heuristic, and in the other
			' direction MaxRank is not. With MaxRank 1 neither loop runs.
			lngStart = 2     ' start with pass 2 ... 
			lngEnd = mobjHierarchy.MaxRank
			lngLayerIncrement = 1
			objDirection = GdpPublicEnums.GdpHierarchyDirection.Downward
		Else
			lngStart = mobjHierarchy.MaxRank - 1
			lngEnd = 1
			lngLayerIncrement = -1
			objDirection = GdpPublicEnums.GdpHierarchyDirection.Upward
		End If
		
		'traverse the hierarchy
		For lngRank = lngStart To lngEnd Step lngLayerIncrement
			'Call the algorithm
			objLayer = mobjHierarchy.Layer(lngRank)
			Call objWeightedMedian.DoCommand(objLayer, objDirection)
		Next 
        
        Exit Sub
        
Error_DoWeightedMedian:
	    Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoWeightedMedian", False)
	    Call TheErrorManager.ReRaiseSavedErr(False)

' ** END   : Error handler
	End Sub

    Private Function DoTransposeHeuristic(ByRef blnBottomToTop As Boolean, ByRef blnLeftToRight As Boolean, ByRef blnEqualPass As Boolean) As Boolean
		Dim objNode As i2.Notebook.GraphPack.GmpNode
	    Dim objNextNode As i2.Notebook.GraphPack.GmpNode
	    Dim objLayer As GdpLayer
		Dim lngLayerIndex As Integer 
		Dim lngLayerIncrement As Integer 
		Dim lngLayerCount As Integer
		Dim lngLayersEnd As Integer
		Dim lngPosIndex As Integer
	    Dim lngPosIndexNext As Integer
	    Dim lngCurNodesEnd As Integer
	    Dim lngCurNodesStart As Integer
	    Dim lngCurNodesIncrement As Integer
		Dim blnResult As Boolean
		Dim blnLockNode As Boolean
		Dim blnLockNextNode As Boolean

' ** BEGIN : Error handler
        On Error GoTo Error_DoTransposeHeuristic
    
		If blnBottomToTop = True Then
		    ' iterate over layers from 1 to end 
            'Begin index at Layer 1, not Layer 0
			lngLayerIndex = 1
			lngLayersEnd = mobjHierarchy.MaxRank
			lngLayerIncrement = +1
		Else
		    ' iterate over layers from num(the last) downto 1	
			lngLayerIndex = mobjHierarchy.MaxRank
			lngLayersEnd = 1
			lngLayerIncrement = -1
        End If
		blnResult = False
		
		'For each layer
		For lngLayerCount = lngLayerIndex To lngLayersEnd Step lngLayerIncrement
	        Dim lngCDiff As Integer
			Dim lngNodeCount As Integer
		
		    ' Get a list of the nodes
			objLayer = mobjHierarchy.Layer(lngLayerCount)
             
            ' Set the begin (end) of loop, iterator step size
     	    If blnLeftToRight = True Then
                ' iterate from left to right
        	    lngCurNodesStart = 1
                ' Positions run from 1, and each node is paired with the one after it, so the last
                ' pair is (Length - 1, Length). A layer with 0 or 1 nodes gives an empty loop in
                ' either direction.
                lngCurNodesEnd = objLayer.Length - 1
                lngCurNodesIncrement = +1
            Else
                ' iterate from right to left
        	    lngCurNodesStart = objLayer.Length - 1
                lngCurNodesEnd = 1
                lngCurNodesIncrement = -1
            End If
            
            ' Loop over all pairs of adjacent nodes.
            For lngNodeCount = lngCurNodesStart To lngCurNodesEnd Step lngCurNodesIncrement
                'Set the node to the first node in the transposition
				lngPosIndex = lngNodeCount
				objNode = objLayer(lngPosIndex)
				
				'Lock status
				blnLockNode = mobjHierarchy.NodeLock(objNode)

				'Set the next node to next in the transposition
				lngPosIndexNext = lngPosIndex + 1
				objNextNode = objLayer(lngPosIndexNext)
				
				'Lock status
				blnLockNextNode = mobjHierarchy.NodeLock(objNextNode)

				'Test lock
				If (blnLockNode = True) And (blnLockNextNode = True) Then
					'Cannot change order of locked nodes
				    GoTo NextNodeCount
				End If
				    
				'Is transposition worth doing?
				lngCDiff = mobjHierarchy.CrossDelta3(objLayer, lngPosIndex)

 				' A negative delta from CrossDelta3 is taken to mean the swap removes crossings.
 				If (lngCDiff < 0) Then
					'Do transposition
					Call objLayer.SwapNodes(lngPosIndex, lngPosIndexNext)
					' Only a strict improvement reports progress. Equal-cost swaps never do, so
					' the caller's transpose loop ends once only ties remain.
					blnResult = True
				Else
				    If (lngCDiff = 0) Then
						' A zero-cost swap on an equal pass lets the order change without changing
						' the crossing count, which gives later passes a different start.
						If (blnEqualPass = True) Then
							Call objLayer.SwapNodes(lngPosIndex, lngPosIndexNext)
						End If
					End If
				End If
NextNodeCount:
			Next ' next nodecount
 		Next ' next layer
		DoTransposeHeuristic = blnResult

	    Exit Function
	    
Error_DoTransposeHeuristic:
	    Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoTransposeHeuristic", False)
	    Call TheErrorManager.ReRaiseSavedErr(False)

' ** END   : Error handler
	End Function

End Class

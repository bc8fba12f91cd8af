' Keeps a min-priority Fibonacci heap of data values keyed by priorities, used through Insert,
' FindMin, RemoveMin, DecreasePriority and RemoveItem. Each GmpHeapItem sits in two linked
' structures at once. The first is a circular doubly linked sibling ring
' (Left_Renamed/Right_Renamed, with Parent and Child) that forms the heap trees. The second is a
' Pred/Succ list of every live item, headed by mobjItemList, which First and Succ walk.
' mobjMinItem is the root with the smallest priority and is Nothing exactly when the heap is
' empty. Removal and priority decrease reshape the trees through the private LinkTrees and Cut
' helpers, and all ordering goes through ComparePriorities.
Option Explicit On
Public Class GmpHeap
	Implements System.Collections.IEnumerable
	
	''''''''''''''''''''''''''''''''''''''''''
	Private Const strCOMPONENT_NAME As String = "GmpHeap"
	''''''''''''''''''''''''''''''''''''''''''
	Private mlngCount As Integer
	
	''' <summary>
	''' A power of two kept at or just above the count: Insert doubles it and RemoveMin halves it.
	''' </summary>
	Private mlngPower As Integer
	
	''' <summary>
	''' Base-2 logarithm of mlngPower, changed in step with it.
	''' </summary>
	Private mlngLogP As Integer
	
	''' <summary>
	''' Root with the smallest priority, and the entry point into the root ring.
	''' </summary>
	Private mobjMinItem As GmpHeapItem
	
	''' <summary>
	''' Head of the Pred/Succ list of all items; each Insert makes the new item the head.
	''' </summary>
	Private mobjItemList As GmpHeapItem
	
	''' <summary>
	''' Enumeration is handed to a CHeapWalker built over this heap.
	''' </summary>
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		On Error GoTo ErrorHandler
		
		Const strPROCEDURE_NAME As String = "GetEnumerator"
		
		GetEnumerator = New CHeapWalker(Me, True)
		
		Exit Function
ErrorHandler: 
		' Most members follow this pattern: the error is saved with component and procedure names,
		' then raised again to the caller.
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, strPROCEDURE_NAME, False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	Public ReadOnly Property Count() As Integer
		Get
			On Error GoTo ErrorHandler
			
			Const strPROPERTY_NAME As String = "Count(Get)"
			
			
			Count = mlngCount
			
			Exit Property
ErrorHandler: 
			MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, strPROPERTY_NAME, False)
			MGlobals.TheErrorManager.ReRaiseSavedErr(False)
			
		End Get
	End Property
	
	
	''' <summary>
	''' Sets the empty state; power 1 with log 0 means the first doubling happens on the second
	''' insert.
	''' </summary>
	Private Sub Class_Initialize_Renamed()
		On Error GoTo ErrorHandler
		
		Const strPROCEDURE_NAME As String = "Class_Initialize"
		
		mlngCount = 0
		
		mlngPower = 1 ' 2 ^ 0
		
		mlngLogP = 0
		
		mobjMinItem = Nothing
		
		mobjItemList = Nothing
		
		Exit Sub
ErrorHandler: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, strPROCEDURE_NAME, False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	
	Private Sub Class_Terminate_Renamed()
	On Error GoTo ErrorHandler
		
		Const strPROCEDURE_NAME As String = "Class_Terminate"
		
		
		' Empties the heap on teardown; any error here is displayed rather than raised again.
		Clear()
		
		Exit Sub
ErrorHandler: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, strPROCEDURE_NAME, False)
		MGlobals.TheErrorManager.DisplaySavedErrAsException()
		
	End Sub
	
	Public Sub Clear()
		On Error GoTo ErrorHandler
		
		Const strPROCEDURE_NAME As String = "Clear"
		' Each RemoveMin unlinks one item from both structures, so the loop ends with both lists
		' empty, at the cost of one consolidation per item.
		While mlngCount > 0
			RemoveMin()
		End While
		
		Exit Sub
ErrorHandler: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, strPROCEDURE_NAME, False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	
	Public Function First() As GmpHeapItem
		On Error GoTo ErrorHandler
		
		Const strPROCEDURE_NAME As String = "First"
		
		
		' Returns the most recently inserted item still present, or Nothing when the heap is
		' empty.
		First = mobjItemList
		
		Exit Function
		
ErrorHandler: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, strPROCEDURE_NAME, False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	Public Function Succ(ByRef HeapItem As GmpHeapItem) As GmpHeapItem
		On Error GoTo ErrorHandler
		
		Const strPROCEDURE_NAME As String = "Succ"
		
		
		' Moves toward older inserts; RemoveMin treats a Nothing Succ as the tail of the list.
		Succ = HeapItem.Succ
		
		Exit Function
		
ErrorHandler: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, strPROCEDURE_NAME, False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	Public Function Insert(ByVal Data As Object, ByVal Priority As Object) As GmpHeapItem
		On Error GoTo ErrorHandler
		
		Const strPROCEDURE_NAME As String = "Insert"
		
		Dim objX As GmpHeapItem
		
		objX = New GmpHeapItem
		
		' Initialise receives the current list head so the new item can sit in front of it before
		' it becomes the head below.
		objX.Initialise(Priority, Data, mobjItemList)
		
		' A lone item forms a one-node ring pointing to itself on both sides.
		If mlngCount = 0 Then
			mobjMinItem = objX
			objX.Right_Renamed = objX
			objX.Left_Renamed = objX
		Else
			' The new item is spliced into the root ring just right of the minimum; no
			' consolidation happens until RemoveMin.
			objX.Left_Renamed = mobjMinItem
			objX.Right_Renamed = mobjMinItem.Right_Renamed
			mobjMinItem.Right_Renamed.Left_Renamed = objX
			mobjMinItem.Right_Renamed = objX
			' The test is strict, so an equal priority keeps the existing minimum.
			If ComparePriorities(Priority, mobjMinItem.Priority) < 0 Then
				mobjMinItem = objX
			End If
			' Example: with count 2 and power 2, the third insert doubles power to 4 and log to 2,
			' then count becomes 3.
			If mlngCount >= mlngPower Then
				mlngPower = 2 * mlngPower
				mlngLogP = mlngLogP + 1
			End If
		End If
		
		mlngCount = mlngCount + 1
		
		mobjItemList = objX
		
		Insert = objX
		
		Exit Function
		
ErrorHandler: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, strPROCEDURE_NAME, False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	Public Function FindMinItem() As GmpHeapItem
		On Error GoTo ErrorHandler
		
		
		Const strPROCEDURE_NAME As String = "FindMinItem"
		
		If mobjMinItem Is Nothing Then
			FindMinItem = Nothing
			MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EMPTY_HEAP, strCOMPONENT_NAME)
			Exit Function
		Else
			FindMinItem = mobjMinItem
		End If
		
		Exit Function
		
ErrorHandler: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, strPROCEDURE_NAME, False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	Public Function FindMin(Optional ByRef Priority As Object = Nothing) As Object
		On Error GoTo ErrorHandler
		
		Const strPROCEDURE_NAME As String = "FindMin"
		
		' FindMinItem and FindMin both raise ERR_EMPTY_HEAP rather than returning a value when the
		' heap is empty.
		If mobjMinItem Is Nothing Then
			MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EMPTY_HEAP, strCOMPONENT_NAME)
		End If
		
		If IsReference(mobjMinItem.Data) Then FindMin = mobjMinItem.Data Else FindMin = mobjMinItem.Data
		
		' The priority is always written back; when the caller omits it, only a temporary is set.
		If IsReference(mobjMinItem.Priority) Then Priority = mobjMinItem.Priority Else Priority = mobjMinItem.Priority
		
		Exit Function
		
ErrorHandler: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, strPROCEDURE_NAME, False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	Public Function RemoveMin(Optional ByRef Priority As Object = Nothing) As Object
		On Error GoTo ErrorHandler
		
		Const strPROCEDURE_NAME As String = "RemoveMin"
		
		Dim intI As Integer
		
		Dim intD As Integer
		
		Dim objX As GmpHeapItem
		
		Dim objY As GmpHeapItem
		
		Dim objSucc As GmpHeapItem
		
		Dim objPred As GmpHeapItem
		
		Dim objChild As GmpHeapItem
		
		Dim objMin As GmpHeapItem
		
		' arrA holds at most one root per rank, at indices 0 to 48, during consolidation.
		Const MaxRankBound As Integer = 48
		
		Dim arrA(MaxRankBound) As GmpHeapItem
		
		If mobjMinItem Is Nothing Then
			MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EMPTY_HEAP, strCOMPONENT_NAME)
		End If
		
		If IsReference(mobjMinItem.Data) Then RemoveMin = mobjMinItem.Data Else RemoveMin = mobjMinItem.Data
		
		If IsReference(mobjMinItem.Priority) Then Priority = mobjMinItem.Priority Else Priority = mobjMinItem.Priority
		
		' If count reaches 0, the minimum was the only item and had no children, so clearing it
		' empties the heap.
		mlngCount = mlngCount - 1
		
		If mlngCount = 0 Then
			mobjMinItem.Left_Renamed = Nothing
			mobjMinItem.Right_Renamed = Nothing
			mobjMinItem = Nothing
			mobjItemList = Nothing
			Exit Function
		End If
		
		' Example: removing down to count 2 with power 4 gives 4 <= 4, so power becomes 2 and log
		' becomes 1.
		If 2 * mlngCount <= mlngPower Then
			mlngPower = mlngPower \ 2 ' 2 ^ mlngLogP
			mlngLogP = mlngLogP - 1
		End If
		
		' The minimum's old right neighbour is saved before the children are spliced in beside it.
		objX = mobjMinItem.Right_Renamed
		
		objChild = mobjMinItem.Child
		
		If Not objChild Is Nothing Then
			' This walks the child ring clearing Parent and Marked. It stops on returning to the
			' first child, whose Parent is already cleared, so objChild ends on the first child
			' and its Left is the last child.
			Do While Not objChild.Parent Is Nothing
				objChild.Parent = Nothing
				objChild.Marked = False
				objChild = objChild.Right_Renamed
			Loop 
			' The whole child ring is inserted between the minimum and its old right neighbour.
			objChild.Left_Renamed.Right_Renamed = objX
			objX.Left_Renamed = objChild.Left_Renamed
			mobjMinItem.Right_Renamed = objChild
			objChild.Left_Renamed = mobjMinItem
		End If
		
		For intI = 0 To MaxRankBound
			arrA(intI) = Nothing
		Next intI
		
		' The walk starts after the minimum and stops on reaching it, so the minimum stays in the
		' ring as a sentinel until it is unlinked below.
		objMin = mobjMinItem.Right_Renamed
		objY = objMin
        
		Do While Not objY Is mobjMinItem
			
			objX = objY
			
			intD = objX.Rank
			' objY advances before any linking, because LinkTrees removes the losing root from the
			' ring.
			objY = objY.Right_Renamed
			
			objChild = arrA(intD)
			' Equal ranks merge and carry upward, much like binary addition. Two rank-0 roots
			' become rank 1, which may then meet a stored rank 1 and become rank 2.
			Do While Not objChild Is Nothing
				arrA(intD) = Nothing
				objX = LinkTrees(objX, objChild)
				intD = intD + 1
				objChild = arrA(intD)
			Loop 
			arrA(intD) = objX
			
			' Using <= means a root that absorbs the current objMin, and so has no larger
			' priority, replaces it.
			If ComparePriorities(objX.Priority, objMin.Priority) <= 0 Then
				objMin = objX
			End If
			
		Loop 
        
		
		' The walk is over, so the removed minimum can now leave the root ring.
		mobjMinItem.Left_Renamed.Right_Renamed = mobjMinItem.Right_Renamed
		mobjMinItem.Right_Renamed.Left_Renamed = mobjMinItem.Left_Renamed
		
		' The item also leaves the all-items list; when it had no Pred it was the head, so the
		' head moves to its Succ.
		objPred = mobjMinItem.Pred
		objSucc = mobjMinItem.Succ
		
		If Not objSucc Is Nothing Then
			objSucc.Pred = objPred
		End If
		
		If Not objPred Is Nothing Then
			objPred.Succ = objSucc
		Else
			mobjItemList = objSucc
		End If
		
		mobjMinItem = objMin
		
		Exit Function
		
ErrorHandler: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, strPROCEDURE_NAME, False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	
	Public Sub RemoveItem(ByRef HeapItem As GmpHeapItem)
		On Error GoTo ErrorHandler
		
		Const strPROCEDURE_NAME As String = "RemoveItem"
		
		' Lowering the item to the current minimum's priority makes it mobjMinItem through the <=
		' test in DecreasePriority, so RemoveMin then removes it. The parentheses pass a copy, so
		' the ByRef parameter cannot write back into the minimum's priority.
		DecreasePriority(HeapItem, (mobjMinItem.Priority))
		RemoveMin()
		
		Exit Sub
ErrorHandler: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, strPROCEDURE_NAME, False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	
	
	Public Sub ChangeData(ByRef HeapItem As GmpHeapItem, ByRef Data As Object)
		On Error GoTo ErrorHandler
		
		Const strPROCEDURE_NAME As String = "ChangeData"
		
		If IsReference(Data) Then HeapItem.Data = Data Else HeapItem.Data = Data
		
		Exit Sub
ErrorHandler: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, strPROCEDURE_NAME, False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	
	Public Sub DecreasePriority(ByRef HeapItem As GmpHeapItem, ByRef NewPriority As Object)
		On Error GoTo ErrorHandler
		
		Const strPROCEDURE_NAME As String = "DecreasePriority"
		
		Dim objParent As GmpHeapItem
		
		' An equal priority is accepted; only a larger one raises an error.
		If ComparePriorities(NewPriority, HeapItem.Priority) > 0 Then
			MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_HEAP_PRIORITY_TOO_LARGE, strCOMPONENT_NAME)
		End If
		
		If IsReference(NewPriority) Then HeapItem.Priority = NewPriority Else HeapItem.Priority = NewPriority
		
		' A root has no parent whose order could break, so only a child is cut.
		If Not HeapItem.Parent Is Nothing Then
			
			objParent = Cut(HeapItem)
			
			' Cascading cut: a marked parent has already lost a child, so it is cut as well, and
			' the check repeats upward.
			Do While objParent.Marked
				objParent = Cut(objParent)
			Loop 
			
			' The first unmarked parent is marked, unless it is a root.
			If Not objParent.Parent Is Nothing Then
				objParent.Marked = True
			End If
			
		End If
		
		' Using <= lets an item tied with the minimum become mobjMinItem, which RemoveItem relies
		' on.
		If ComparePriorities(NewPriority, mobjMinItem.Priority) <= 0 Then
			mobjMinItem = HeapItem
		End If
		
		Exit Sub
		
ErrorHandler: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, strPROCEDURE_NAME, False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	
	''' <summary>
	''' The root with the smaller or equal priority wins, and ties go to objR1; the loser becomes
	''' its child and the winner's Rank, its child count, grows by one.
	''' </summary>
	Private Function LinkTrees(ByRef objR1 As GmpHeapItem, ByRef objR2 As GmpHeapItem) As GmpHeapItem
		On Error GoTo ErrorHandler
		
		Const strPROCEDURE_NAME As String = "LinkTrees"
		
		Dim objRoot As GmpHeapItem
		
		Dim objSub As GmpHeapItem
		
		If ComparePriorities(objR1.Priority, objR2.Priority) <= 0 Then
			objRoot = objR1
			objSub = objR2
		Else
			objRoot = objR2
			objSub = objR1
		End If
		
		' The loser is unlinked from the root ring before joining the winner's child ring.
		objSub.Left_Renamed.Right_Renamed = objSub.Right_Renamed
		objSub.Right_Renamed.Left_Renamed = objSub.Left_Renamed
		
		If objRoot.Child Is Nothing Then
			objRoot.Child = objSub
			objSub.Left_Renamed = objSub
			objSub.Right_Renamed = objSub
		Else
			objSub.Left_Renamed = objRoot.Child
			objSub.Right_Renamed = objRoot.Child.Right_Renamed
			objRoot.Child.Right_Renamed.Left_Renamed = objSub
			objRoot.Child.Right_Renamed = objSub
		End If
		
		objSub.Parent = objRoot
		objRoot.Rank = objRoot.Rank + 1
		
		LinkTrees = objRoot
		
		Exit Function
		
ErrorHandler: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, strPROCEDURE_NAME, False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	Private Function Cut(ByRef objX As GmpHeapItem) As GmpHeapItem
		On Error GoTo ErrorHandler
		
		Const strPROCEDURE_NAME As String = "Cut"
		
		Dim objParent As GmpHeapItem
		
		objParent = objX.Parent
		
		' A rank of 1 means objX is the only child, so the parent simply loses its Child.
		If objParent.Rank = 1 Then
			objParent.Child = Nothing
		Else
			' The Child pointer must move off objX before objX is unlinked from its siblings.
			If objParent.Child Is objX Then
				objParent.Child = objX.Right_Renamed
			End If
			objX.Left_Renamed.Right_Renamed = objX.Right_Renamed
			objX.Right_Renamed.Left_Renamed = objX.Left_Renamed
		End If
		
		objParent.Rank = objParent.Rank - 1
		
		objX.Parent = Nothing
		objX.Marked = False
		
		' The cut item joins the root ring just right of the minimum, in the same way Insert
		' places new items.
		objX.Left_Renamed = mobjMinItem
		objX.Right_Renamed = mobjMinItem.Right_Renamed
		mobjMinItem.Right_Renamed.Left_Renamed = objX
		mobjMinItem.Right_Renamed = objX
		
		Cut = objParent
		
		Exit Function
		
ErrorHandler: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, strPROCEDURE_NAME, False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	Private Function ComparePriorities(ByVal varPriority1 As Object, ByVal varPriority2 As Object) As Integer
		On Error GoTo ErrorHandler
		
		Const strPROCEDURE_NAME As String = "ComparePriorities"
		
		' A negative result means the first priority is smaller; Insert, LinkTrees and the other
		' callers rely on this sign convention.
		ComparePriorities = MSortHelper.StandardCompareVariants(varPriority1, varPriority2)
		
		Exit Function
		
ErrorHandler: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, strPROCEDURE_NAME, False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	
End Class

' Wraps an edge list held elsewhere as an enumerable, read-only view. Each member forwards to that
' list and routes any failure through the shared error manager, which records the component and
' member name and then re-raises. Initialise must run first. Until then the held list is Nothing,
' so every other member fails through its handler. The view holds the same list object its owner
' passes in, so changes the owner makes to that list show up here.
Option Strict Off
Option Explicit On

Public Class GmpEdges
	Implements System.Collections.IEnumerable
	
	'##ModelId=3A97D82F0357
	Private Const strCOMPONENT_NAME As String = "GmpEdges"
	
	'##ModelId=3A97D838005E
	Private mobjEdgeList As GmpEdgeList
	
	'##ModelId=3A97D835024F
	Public Sub Initialise(ByRef EdgeList As GmpEdgeList)
		On Error GoTo lngErrHandler
		
		mobjEdgeList = EdgeList
		
		Exit Sub
		
' Every handler in this class follows the same pattern: record the error with the member's name,
' then re-raise it so the caller still sees the failure.
lngErrHandler: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise")
		MGlobals.TheErrorManager.ReRaiseSavedErr()
	End Sub
	
	'##ModelId=3A97D82F036F
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		On Error GoTo ErrHandler
		
		' The extra parentheses make VB pass the expression by value. The walker still receives
		' the same inner list object the wrapped list exposes.
		GetEnumerator = New CListWalker((mobjEdgeList.EdgeList))
		
		Exit Function
ErrHandler: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GetEnumerator")
		MGlobals.TheErrorManager.ReRaiseSavedErr()
	End Function
	
	'##ModelId=3A97D82F0376
	Public Function List() As GmpEdgeList
		On Error GoTo lngErrHandler
		
		' Hands back the result of the list's Copy rather than the held list, so callers cannot
		' replace the list this view reads from.
		List = mobjEdgeList.Copy()
		
		
		Exit Function
lngErrHandler: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "List")
		MGlobals.TheErrorManager.ReRaiseSavedErr()
	End Function
	
	'##ModelId=3A97D82F037F
	Default Public ReadOnly Property Contains(ByVal Edge As GmpEdge) As Boolean
		Get
			On Error GoTo lngErrHandler
			
			Contains = mobjEdgeList.Contains((Edge))
			
			Exit Property
lngErrHandler: 
			MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Contains(Get)")
			MGlobals.TheErrorManager.ReRaiseSavedErr()
		End Get
	End Property
	
	'##ModelId=3A97D82F038A
	Public ReadOnly Property Count() As Integer
		Get
			On Error GoTo lngErrHandler
			
			Count = mobjEdgeList.Count
			
			Exit Property
lngErrHandler: 
			MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)")
			MGlobals.TheErrorManager.ReRaiseSavedErr()
		End Get
	End Property
	
	'##ModelId=3A97D82F0399
	Public ReadOnly Property First() As GmpEdge
		Get
			On Error GoTo lngErrHandler
			
			First = mobjEdgeList.First
			
			Exit Property
lngErrHandler: 
			MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "First(Get)")
			MGlobals.TheErrorManager.ReRaiseSavedErr()
		End Get
	End Property
	
	'##ModelId=3A97D82F03A3
	Public ReadOnly Property Last() As GmpEdge
		Get
			On Error GoTo lngErrHandler
			
			Last = mobjEdgeList.Last
			
			Exit Property
lngErrHandler: 
			MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Last(Get)")
			MGlobals.TheErrorManager.ReRaiseSavedErr()
		End Get
	End Property
	
	'##ModelId=3A97D82F03B4
	Public ReadOnly Property Succ(ByVal Edge As GmpEdge) As GmpEdge
		Get
			On Error GoTo lngErrHandler
			
			Succ = mobjEdgeList.Succ((Edge))
			
			Exit Property
lngErrHandler: 
			MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Succ(Get)")
			MGlobals.TheErrorManager.ReRaiseSavedErr()
		End Get
	End Property
	
	'##ModelId=3A97D82F03BE
	Public ReadOnly Property Pred(ByVal Edge As GmpEdge) As GmpEdge
		Get
			On Error GoTo lngErrHandler
			
			Pred = mobjEdgeList.Pred((Edge))
			
			Exit Property
lngErrHandler: 
			MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Pred(Get)")
			MGlobals.TheErrorManager.ReRaiseSavedErr()
		End Get
	End Property
	
	'##ModelId=3A97D82F03C9
	Public ReadOnly Property CyclicSucc(ByVal Edge As GmpEdge) As GmpEdge
		Get
			On Error GoTo lngErrHandler
			
			CyclicSucc = mobjEdgeList.CyclicSucc((Edge))
			
			Exit Property
lngErrHandler: 
			MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicSucc(Get)")
			MGlobals.TheErrorManager.ReRaiseSavedErr()
		End Get
	End Property
	
	'##ModelId=3A97D82F03E3
	Public ReadOnly Property CyclicPred(ByVal Edge As GmpEdge) As GmpEdge
		Get
			On Error GoTo lngErrHandler
			
			CyclicPred = mobjEdgeList.CyclicPred((Edge))
			
			Exit Property
lngErrHandler: 
			MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicPred(Get)")
			MGlobals.TheErrorManager.ReRaiseSavedErr()
		End Get
	End Property
End Class

Option Strict Off
Option Explicit On

'wrapper for GmpArticList to make it work with for each
''' <summary>
''' Wraps a GmpArticList so it can be walked with For Each and queried by position. Initialise must
''' be called before any other member. Until then every member fails on a Nothing list, and the
''' error is re-raised.
''' </summary>
Public Class GmpArtics
	Implements System.Collections.IEnumerable
	'SYMBOLS ------------------------------------------------------------------------
	'MEMBER VARIABLES ---------------------------------------------------------------
	Const strCOMPONENT_NAME As String = "GmpArtics"

	Private mobjArticList As GmpArticList
	
	'PROPERTIES ---------------------------------------------------------------------
	
	'installs artic list
	Public Sub Initialise(ByRef ArticList As GmpArticList)
		
		On Error GoTo ErrorHandler
		
		' Calling Initialise again points the wrapper at the new list.
		mobjArticList = ArticList
		
		Exit Sub
ErrorHandler: 
		
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise")
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	
	'returns enumerator for object
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		
		On Error GoTo ErrorHandler
		
		' Every For Each gets a new CListWalker over the underlying ArticList.
		GetEnumerator = New CListWalker(mobjArticList.ArticList, False)
		
		Exit Function
ErrorHandler: 
		
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GetEnumerator")
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	'returns copy of list
	Public Function List() As GmpArticList
		
		On Error GoTo ErrorHandler
		
		List = mobjArticList.Copy
		
		Exit Function
ErrorHandler: 
		
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "List")
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	'indicates whether Artic is in the list
	Default Public ReadOnly Property Contains(ByVal Artic As GmpArtic) As Boolean
		Get
			
			' Contains is the default property, so indexing the wrapper with an articulation, as
			' in objArtics(objArtic), gives a Boolean membership test rather than an element.
			On Error GoTo ErrorHandler
			
			Contains = mobjArticList.Contains(Artic)
			
			Exit Property
ErrorHandler: 
			
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Contains(Get)")
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
			
		End Get
	End Property
	
	'number of Articulations in the list
	Public ReadOnly Property Count() As Integer
		Get
			
			On Error GoTo ErrorHandler
			
			Count = mobjArticList.Count
			
			Exit Property
ErrorHandler: 
			
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)")
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
			
		End Get
	End Property
	
	'first Artic in list
	Public ReadOnly Property First() As GmpArtic
		Get
			
			On Error GoTo ErrorHandler
			
			First = mobjArticList.First
			
			Exit Property
ErrorHandler: 
			
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "First(Get)")
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
			
		End Get
	End Property
	
	'last Artic int list
	Public ReadOnly Property Last() As GmpArtic
		Get
			
			On Error GoTo ErrorHandler
			
			Last = mobjArticList.Last
			
			Exit Property
ErrorHandler: 
			
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Last(Get)")
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
			
		End Get
	End Property
	
	'successor to Artic in list
	Public ReadOnly Property Succ(ByVal Artic As GmpArtic) As GmpArtic
		Get
			
			On Error GoTo ErrorHandler
			
			Succ = mobjArticList.Succ(Artic)
			
			Exit Property
ErrorHandler: 
			
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Succ(Get)")
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
			
		End Get
	End Property
	
	'predecessor to Artic in list
	Public ReadOnly Property Pred(ByVal Artic As GmpArtic) As GmpArtic
		Get
			
			On Error GoTo ErrorHandler
			
			Pred = mobjArticList.Pred(Artic)
			
			Exit Property
ErrorHandler: 
			
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Pred(Get)")
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
			
		End Get
	End Property
	
	'successor to Artic in list, cyclic
	Public ReadOnly Property CyclicSucc(ByVal Artic As GmpArtic) As GmpArtic
		Get
			
			On Error GoTo ErrorHandler
			
			CyclicSucc = mobjArticList.CyclicSucc(Artic)
			
			Exit Property
ErrorHandler: 
			
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicSucc(Get)")
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
			
		End Get
	End Property
	
	'predecessor to Artic in list, cyclic
	Public ReadOnly Property CyclicPred(ByVal Artic As GmpArtic) As GmpArtic
		Get
			
			On Error GoTo ErrorHandler
			
			CyclicPred = mobjArticList.CyclicPred(Artic)
			
			Exit Property
ErrorHandler: 
			
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicPred(Get)")
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
			
		End Get
	End Property
End Class

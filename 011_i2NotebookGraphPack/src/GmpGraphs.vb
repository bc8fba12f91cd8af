' Exposes a GmpGraphList through a read-only set of members: membership, count, first and last,
' and neighbour lookups, each passed straight to the wrapped list. Initialise must be called first
' to supply that list; until then the field is Nothing and every member fails through its error
' handler. No member here adds or removes graphs, and List hands out the list's Copy rather than
' the wrapped list itself. Enumeration walks the list's inner GraphList with a CListWalker.
Option Explicit On

Public Class GmpGraphs
	Implements IEnumerable
	
	Private Const strCOMPONENT_NAME As String = "GmpGraphs"
    ''' <summary>
    ''' Holds the very list passed to Initialise, so changes made to it elsewhere show through every
    ''' member here.
    ''' </summary>
    Private mobjGraphList As GmpGraphList
	
	Private Sub Class_Initialize_Renamed()
		
		On Error GoTo hError
		
		' Starts empty; Initialise supplies the list.
		mobjGraphList = Nothing
		
		Exit Sub
		
hError: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	Private Sub Class_Terminate_Renamed()
		
		On Error GoTo hError
		
		' Drops only this wrapper's reference to the list.
		mobjGraphList = Nothing
		
		Exit Sub
		
hError: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
		' Displays the error instead of re-raising it, because this runs from Finalize.
		MGlobals.TheErrorManager.DisplaySavedErrAsException()
		
	End Sub
	Protected Overrides Sub Finalize()
		Class_Terminate_Renamed()
		MyBase.Finalize()
	End Sub
	
	Public Sub Initialise(ByRef GraphList As GmpGraphList)
		
		On Error GoTo hError
		
		' Stores the reference it is given; a later call replaces the wrapped list.
		mobjGraphList = GraphList
		
		Exit Sub
		
hError: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise", False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		
		On Error GoTo hError
		
		' Walks the list's inner GraphList, so iteration follows that list's current order.
		GetEnumerator = New CListWalker(mobjGraphList.GraphList, False)
		
		Exit Function
		
hError: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GetEnumerator", False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	Public Function List() As GmpGraphList 
		
		On Error GoTo hError
		
		' Callers receive whatever Copy returns rather than the wrapped list itself.
		List = mobjGraphList.Copy
		
		Exit Function
		
hError: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "List", False)
		MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	''' <summary>
	''' As the default member, indexing this object with a graph yields whether the wrapped list
	''' holds it.
	''' </summary>
	Default Public ReadOnly Property Contains(ByVal Graph As GmpGraph) As Boolean

        Get

            ' Like every member here, an error is saved under this component and member name and
            ' then re-raised.
            On Error GoTo hError

            Contains = mobjGraphList.Contains(Graph)

            Exit Property

hError:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Contains(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)

        End Get

    End Property

    Public ReadOnly Property Count() As Integer

        Get

            On Error GoTo hError

            Count = mobjGraphList.Count

            Exit Property

hError:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)

        End Get

    End Property

    Public ReadOnly Property First() As GmpGraph

        Get

            On Error GoTo hError

            ' Delegated to the list; what First and Last return for an empty list is decided by
            ' GmpGraphList.
            First = mobjGraphList.First

            Exit Property

hError:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "First(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)

        End Get

    End Property

    Public ReadOnly Property Last() As GmpGraph

        Get

            On Error GoTo hError

            Last = mobjGraphList.Last

            Exit Property

hError:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Last(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)

        End Get

    End Property

    Public ReadOnly Property Succ(ByVal Graph As GmpGraph) As GmpGraph

        Get

            On Error GoTo hError

            ' This and the three neighbour lookups below are passed unchanged to the matching
            ' GmpGraphList member, which decides the behaviour at the ends of the list.
            Succ = mobjGraphList.Succ(Graph)

            Exit Property

hError:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Succ(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)

        End Get

    End Property

    Public ReadOnly Property Pred(ByVal Graph As GmpGraph) As GmpGraph

        Get

            On Error GoTo hError

            Pred = mobjGraphList.Pred(Graph)

            Exit Property

hError:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Pred(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)

        End Get

    End Property

    Public ReadOnly Property CyclicSucc(ByVal Graph As GmpGraph) As GmpGraph

        Get

            On Error GoTo hError

            CyclicSucc = mobjGraphList.CyclicSucc(Graph)

            Exit Property

hError:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicSucc(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)

        End Get

    End Property

    Public ReadOnly Property CyclicPred(ByVal Graph As GmpGraph) As GmpGraph

        Get

            On Error GoTo hError

            CyclicPred = mobjGraphList.CyclicPred(Graph)

            Exit Property

hError:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicPred(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)

        End Get

    End Property
End Class

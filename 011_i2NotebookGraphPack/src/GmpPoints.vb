' Gives read-only access to a GmpPointList: once Initialise stores the list, each member passes
' its call straight through to that list, and enumeration walks the list's PointList with a
' CListWalker. Nothing here adds, removes or reorders points. Initialise has to run before any
' other member, since the field starts as Nothing and every member goes through it; the resulting
' error is recorded through TheErrorManager under that member's name and raised again.
Option Explicit On

Imports i2.Notebook
Imports i2.Notebook.Framework

#Region "GmpPointList enumerator Class"
Public Class GmpPoints
	Implements IEnumerable

	''' <summary>
	''' Set only by Initialise, and Nothing until then.
	''' </summary>
	Private mobjPointList As GmpPointList

	Private Const strCOMPONENT_NAME As String = "GmpPoints"

	Private Sub Class_Initialize_Renamed()
		On Error GoTo ErrorHandler

		mobjPointList = Nothing
		Exit Sub
ErrorHandler:
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Sub

	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub

	Private Sub Class_Terminate_Renamed()
		On Error GoTo ErrorHandler

		mobjPointList = Nothing
		Exit Sub
ErrorHandler:
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
		Call TheErrorManager.DisplaySavedErrAsException()
	End Sub

	''' <summary>
	''' Calling this again points the object at a different list; no check is made on the argument.
	''' </summary>
	Public Sub Initialise(ByRef PointList As GmpPointList)
		On Error GoTo ErrorHandler

		mobjPointList = PointList
		Exit Sub
ErrorHandler:
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Sub

	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		On Error GoTo ErrorHandler

		' Each call builds a new walker, so separate For Each loops over this object do not share
		' a position.
		GetEnumerator = New CListWalker(mobjPointList.PointList, False)
		Exit Function
ErrorHandler:
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GetEnumerator", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Function

	Public Function List() As GmpPointList
		On Error GoTo ErrorHandler

		' Hands back whatever the held list's Copy returns rather than the stored field itself.
		List = mobjPointList.Copy

		Exit Function
ErrorHandler:
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "List", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Function

	''' <summary>
	''' As the default property, points(p) is a membership test that returns a Boolean, not a point.
	''' </summary>
	Default Public ReadOnly Property Contains(ByVal Point As GmpPoint) As Boolean
		Get
			On Error GoTo ErrorHandler

			Contains = mobjPointList.Contains(Point)

			Exit Property
ErrorHandler:
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Contains(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property

	Public ReadOnly Property Count() As Integer
		Get
			On Error GoTo ErrorHandler

			Count = mobjPointList.Count

			Exit Property
ErrorHandler:
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property

	''' <summary>
	''' First and Last give what the list gives, including for an empty list, since no check is made
	''' here.
	''' </summary>
	Public ReadOnly Property First() As GmpPoint
		Get
			On Error GoTo ErrorHandler

			First = mobjPointList.First

			Exit Property
ErrorHandler:
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "First(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property

	Public ReadOnly Property Last() As GmpPoint
		Get
			On Error GoTo ErrorHandler

			Last = mobjPointList.Last

			Exit Property
ErrorHandler:
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Last(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property

	''' <summary>
	''' Succ and Pred use the list's own neighbour lookups, and the cyclic forms below use its
	''' cyclic lookups, so end-of-list handling is decided by the list.
	''' </summary>
	Public ReadOnly Property Succ(ByVal Point As GmpPoint) As GmpPoint
		Get
			On Error GoTo ErrorHandler

			Succ = mobjPointList.Succ(Point)

			Exit Property
ErrorHandler:
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Succ(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property

	Public ReadOnly Property Pred(ByVal Point As GmpPoint) As GmpPoint
		Get
			On Error GoTo ErrorHandler

			Pred = mobjPointList.Pred(Point)

			Exit Property
ErrorHandler:
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Pred(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property

	Public ReadOnly Property CyclicSucc(ByVal Point As GmpPoint) As GmpPoint
		Get
			On Error GoTo ErrorHandler

			CyclicSucc = mobjPointList.CyclicSucc(Point)

			Exit Property
ErrorHandler:
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicSucc(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property

	Public ReadOnly Property CyclicPred(ByVal Point As GmpPoint) As GmpPoint
		Get
			On Error GoTo ErrorHandler

			CyclicPred = mobjPointList.CyclicPred(Point)

			Exit Property
ErrorHandler:
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicPred(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
End Class
#End Region

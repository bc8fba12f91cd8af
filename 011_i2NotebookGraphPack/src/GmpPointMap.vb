' Keeps a mapping from points to values in two parts: a Collection of the point objects, keyed by
' each point's Key, which sets the enumeration order, and a Hashtable from the same Key to the
' stored value. Every write goes through Insert, which first has CheckValueType make sure all
' values are of one kind, either objects or not. Sort and Reverse reorder only the Collection,
' while lookups use the Hashtable. Each member records errors through TheErrorManager under its
' own name and raises them again.
Option Explicit On

#Region "GmpPoint Value Map Class"
''' <summary>
''' A mapping from points to values. Points and values are not 
''' copied into the collection, only the references are.
''' </summary>
Public Class GmpPointMap
	Implements IEnumerable

	''' <summary>
	''' Holds exactly the keys of mobjMapValues; Insert, Remove, Clear, Sort and Reverse all keep
	''' the two in step.
	''' </summary>
	Private mobjMapKeys As Collection
	Private mobjMapValues As Hashtable
	''' <summary>
	''' True when the stored values are of reference type; Sort needs a comparer while it is True.
	''' </summary>
	Private mblnObjectValues As Boolean

	Private Const strCOMPONENT_NAME As String = "GmpPointMap"

	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		' Yields the points, not their values, in the current order set by insertion, Sort or
		' Reverse.
		GetEnumerator = mobjMapKeys.GetEnumerator
	End Function

	Friend ReadOnly Property ObjectValues() As Boolean
		Get
			On Error GoTo ErrorHandler
			ObjectValues = mblnObjectValues
			Exit Property
ErrorHandler:
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ObjectValues(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property

	Public ReadOnly Property Count() As Integer
		Get
			On Error GoTo ErrorHandler
			Count = mobjMapValues.Count
			Exit Property
ErrorHandler:
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property

	''' <summary>
	''' Reading an absent point raises ERR_POINT_NOT_PRESENT_IN_POINT_MAP, and assigning adds or
	''' replaces. Two point objects with the same Key share one entry.
	''' </summary>
	Default Public Property Item(ByVal Point As GmpPoint) As Object
		Get
			On Error GoTo ErrorHandler
			If Contains(Point) Then
				Item = mobjMapValues(Point.Key)
			Else
				Item = Nothing
				TheErrorManager().RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_NOT_PRESENT_IN_POINT_MAP, strCOMPONENT_NAME)
			End If
			Exit Property
ErrorHandler:
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Item(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
		End Get
		Set(ByVal varData As Object)
			On Error GoTo ErrorHandler
			Insert(Point, varData)
			Exit Property
ErrorHandler:
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Item(Set)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property

	''' <summary>
	''' Clears first, then gives every listed point the same DefaultValue; a repeated point just
	''' overwrites its own entry.
	''' </summary>
	Public Sub InitList(ByRef Points As GmpPointList, ByRef DefaultValue As Object)
		On Error GoTo ErrorHandler
		Dim PointsWalker As GmpPoint

		Call Clear()
		For Each PointsWalker In Points
			Call Insert(PointsWalker, DefaultValue)
		Next
		Exit Sub
ErrorHandler:
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InitList", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Sub

	Public Function Contains(ByRef Point As GmpPoint) As Boolean
		On Error GoTo ErrorHandler

		Contains = mobjMapValues.ContainsKey(Point.Key)

		Exit Function
ErrorHandler:
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Contains", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Function

	Public Sub Remove(ByRef Point As GmpPoint)
		On Error GoTo ErrorHandler
		If Contains(Point) Then
			mobjMapKeys.Remove(Point.Key)
			mobjMapValues.Remove(Point.Key)
		End If
		Exit Sub
ErrorHandler:
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Remove", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Sub

	''' <summary>
	''' mblnObjectValues is left as it was, but Count is then zero, so the next insert sets it
	''' afresh.
	''' </summary>
	Public Sub Clear()
		On Error GoTo ErrorHandler
		If Not mobjMapKeys Is Nothing Then
			Do While mobjMapKeys.Count > 0
				mobjMapKeys.Remove(1)
			Loop
		End If
		mobjMapValues = New Hashtable
		Exit Sub
ErrorHandler:
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Sub

	Public Sub Sort(Optional ByRef CompareValues As CustomCompare = Nothing, Optional ByRef Reverse As Boolean = False)
		On Error GoTo ErrorHandler
		Dim Sortands() As GmpPoint
		Dim PointWalker As GmpPoint
		Dim i As Integer
		Dim inCount As Integer

		inCount = mobjMapValues.Count

		If inCount < 2 Then Exit Sub

		' Without a comparer only non-object values can be ordered, so object values raise
		' ERR_CANNOT_COMPARE_VALUES_IN_POINT_MAP.
		If CompareValues Is Nothing And mblnObjectValues Then
			TheErrorManager().RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_CANNOT_COMPARE_VALUES_IN_POINT_MAP, strCOMPONENT_NAME)
		End If

		' The array is used from index 1, so for three entries ReDim Sortands(3) gives slots 0 to
		' 3 and only 1 to 3 are filled.
		ReDim Sortands(inCount)
		i = 0

		' Emptying the Collection lets the loop below add every point back by its key without
		' duplicate-key errors.
		Do While mobjMapKeys.Count > 0
			PointWalker = mobjMapKeys.Item(1)
			mobjMapKeys.Remove(1)
			i = i + 1
			Sortands(i) = PointWalker
		Loop

		MSortHelper.SortPointMapArray(Me, Sortands, CompareValues, Reverse)

		For i = 1 To inCount
			' Refilling in array order makes enumeration follow the sorted order; the Hashtable of
			' values is untouched.
			mobjMapKeys.Add(Sortands(i), Sortands(i).Key)
			Sortands(i) = Nothing
		Next
		Exit Sub
ErrorHandler:
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Sort", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Sub

	''' <summary>
	''' Moves points from the end of the Collection into a new one, so A, B, C becomes C, B, A.
	''' </summary>
	Public Sub Reverse()
		On Error GoTo ErrorHandler

		Dim objTempMapKeys As Collection
		Dim PointWalker As GmpPoint

		objTempMapKeys = New Collection
		Do While mobjMapKeys.Count > 0
			PointWalker = mobjMapKeys.Item(mobjMapKeys.Count)
			mobjMapKeys.Remove(mobjMapKeys.Count)
			objTempMapKeys.Add(PointWalker, PointWalker.Key)
		Loop
		mobjMapKeys = objTempMapKeys

		Exit Sub
ErrorHandler:
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Reverse", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Sub

	Private Sub Insert(ByRef objPoint As GmpPoint, ByRef varData As Object)
		On Error GoTo ErrorHandler

		' The check runs before anything is stored, so a value of the wrong kind leaves the map
		' unchanged.
		Call CheckValueType(varData)
		' An existing key keeps its place in the order; only its value is replaced.
		If Not mobjMapValues.ContainsKey(objPoint.Key) Then
			mobjMapKeys.Add(objPoint, objPoint.Key)
		End If
		mobjMapValues(objPoint.Key) = varData
		Exit Sub
ErrorHandler:
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Insert", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Sub

	Private Sub CheckValueType(ByRef varData As Object)
		On Error GoTo ErrorHandler
		Dim lastVal As Boolean

		lastVal = IsReference(varData)

		' The first value into an empty map sets the kind, and after that a value of the other
		' kind raises ERR_INCONSISTENT_VALUE_TYPES_IN_POINT_MAP, even when it replaces the only
		' entry.
		If mobjMapValues.Count > 0 Then
			If lastVal <> mblnObjectValues Then
				TheErrorManager().RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_INCONSISTENT_VALUE_TYPES_IN_POINT_MAP, strCOMPONENT_NAME)
			End If
		End If

		mblnObjectValues = lastVal
		Exit Sub
ErrorHandler:
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CheckValueType", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Sub

	Private Sub Class_Initialize_Renamed()
		On Error GoTo ErrorHandler

		mblnObjectValues = True
		mobjMapKeys = New Collection
		mobjMapValues = New Hashtable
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

		Call Clear()
		mobjMapKeys = Nothing
		mobjMapValues = Nothing
		Exit Sub
ErrorHandler:
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
		' Errors during teardown are displayed rather than raised again.
		Call TheErrorManager.DisplaySavedErrAsException()
	End Sub
End Class
#End Region

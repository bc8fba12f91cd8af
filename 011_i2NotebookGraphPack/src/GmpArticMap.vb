Option Strict Off
Option Explicit On

''' <summary>
''' Keeps two stores with the same key set. A Collection holds the articulations in map order for
''' enumeration and sorting, and a Hashtable holds the values for lookup. Both are keyed by
''' Artic.Key, so two articulations with equal keys share one entry.
''' </summary>
Public Class GmpArticMap
	Implements System.Collections.IEnumerable
	'SYMBOLS ------------------------------------------------------------------------
	'DESCRIPTION ------------------------------------------------------------------
	'Implements a map from GraphPack Articulations to Objects (or
	'simple values). In other words, it is a Dictionary, indexed for
	'Articulations.

	'MEMBER VARIABLES ---------------------------------------------------------------
	Const strCOMPONENT_NAME As String = "GmpArticMap"
	''' <summary>
	''' Enumeration order comes from this collection; Sort and Reverse reorder only this one and
	''' leave the values Hashtable as it is.
	''' </summary>
	Private mobjMapKeys As Collection 'Collection indexed by Articulations, holding Articulations
	Private mobjMapValues As System.Collections.Hashtable 'Hashtable indexed by Articulation keys, holding Objects
	Private mblnObjectValues As Boolean 'TRUE if values stored are objects, FALSE if they are basic types
	
	'returns enumerator for map
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		' Enumerates the articulations themselves, not their values; use Item to fetch the value
		' of each one.
		GetEnumerator = mobjMapKeys.GetEnumerator
	End Function
	
	'PROPERTIES ---------------------------------------------------------------------
	
	'Special attribute to make 'for each' work for Map
	
	'Returns TRUE if values stored in the map are objects,
	'returns FALSE if they are base types (Strings, Longs, etc).
	'
	'The type of the map is determined at the time of the first
	'insertion.
	Friend ReadOnly Property ObjectValues() As Boolean
		Get
			On Error GoTo ErrorHandler
			ObjectValues = mblnObjectValues
			
			Exit Property
ErrorHandler: 
			
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ObjectValues(Get)")
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
			
		End Get
	End Property
	
	'Returns the number of elements currently stored in the map.
	Public ReadOnly Property Count() As Integer
		Get
			On Error GoTo ErrorHandler
			Count = mobjMapValues.Count
			
			Exit Property
ErrorHandler: 
			
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)")
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
			
		End Get
	End Property
	
	'Returns the value associated with Artic. If Artic is not in the
	'map, raises an error.
	Default Public Property Item(ByVal Artic As GmpArtic) As Object
		Get
			On Error GoTo ErrorHandler
			' A missing articulation raises error 5036 instead of returning Nothing, so call
			' Contains first when absence is expected.
			If Contains(Artic) Then
				If mblnObjectValues Then 
					Item = mobjMapValues(Artic.Key)
				Else
					Item = mobjMapValues(Artic.Key)
				End If
			Else
				Item = Nothing
				Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_NOT_PRESENT_IN_ARTIC_MAP, strCOMPONENT_NAME)
			End If
			
			Exit Property
ErrorHandler: 
			
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Item(Get)")
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
			
		End Get
		Set(ByVal value As Object)
			
			On Error GoTo ErrorHandler
			
			' A new articulation is appended to the end of the order; setting an existing one
			' changes only its value and keeps its position.
			Call Insert(Artic, value)
			
			Exit Property
ErrorHandler: 
			
			Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Item(Set)")
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
			
		End Set
	End Property
	
	'METHODS ------------------------------------------------------------------------
	
	'Puts all the Articulations in <Artics> in the map, assigning them <DefaultValue>,
	'which may be an Object, or a basic type. The map is cleared first, so Articulations
	'it already contains that are not in <Artics> are removed, as in the other Gmp maps.
	Public Sub InitList(ByRef Artics As GmpArticList, ByRef DefaultValue As Object)
		
		On Error GoTo ErrorHandler
		
		Dim objArtic As GmpArtic
		
		' Clear runs first, so afterwards the map holds only the articulations in Artics, all with
		' DefaultValue. An articulation listed twice is stored once.
		Call Clear()
		
		For	Each objArtic In Artics
			Call Insert(objArtic, DefaultValue)
		Next objArtic
		
		Exit Sub
ErrorHandler: 
		
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InitList")
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	
	'Puts all the Articulations in <Tree> in the map, assigning them <DefaultValue>,
	'which may be an Object, or a basic type. The map is cleared first, so Articulations
	'it already contains that are not in <Tree> are removed, as in the other Gmp maps.
	Public Sub InitTree(ByRef Tree As GmpBlockArticTree, ByRef DefaultValue As Object)
		
		On Error GoTo ErrorHandler
		
		Dim objArtic As GmpArtic
		
		' As in InitList, earlier entries are dropped before the tree's articulations are added.
		Call Clear()
		
		For	Each objArtic In Tree.Artics
			Call Insert(objArtic, DefaultValue)
		Next objArtic
		
		Exit Sub
ErrorHandler: 
		
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InitTree")
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	
	'Returns TRUE if Artic is in the map.
	Public Function Contains(ByRef Artic As GmpArtic) As Boolean
		
		On Error GoTo ErrorHandler
		
		Contains = mobjMapValues.ContainsKey(Artic.Key)
		
		Exit Function
ErrorHandler: 
		
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Contains")
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	'If Artic is in the map, it is removed. If it is not in the
	'map, nothing happens.
	Public Sub Remove(ByRef Artic As GmpArtic)
		
		On Error GoTo ErrorHandler
		
		' Removing from both stores together keeps their key sets equal, which Count and Sort rely
		' on.
		If Contains(Artic) Then
			Call mobjMapKeys.Remove(Artic.Key)
			Call mobjMapValues.Remove(Artic.Key)
		End If
		
		Exit Sub
ErrorHandler: 
		
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Remove")
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	
	'Removes all entries from the map.
	Public Sub Clear()
		
		On Error GoTo ErrorHandler
		
		
		'removes all the elements from the collection of keys and
		'the hashtable of values
		If Not mobjMapKeys Is Nothing Then
			' Collection indexes are 1-based, so removing index 1 until the count is 0 drops every
			' articulation. The Nothing check lets this run from Class_Terminate_Renamed after the
			' keys collection has been released.
			Do While mobjMapKeys.Count > 0
				mobjMapKeys.Remove(1)
			Loop 
		End If
		' A fresh Hashtable resets Count to 0, so the next insertion decides again whether values
		' are objects.
		mobjMapValues = New System.Collections.Hashtable
		
		Exit Sub
ErrorHandler: 
		
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear")
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	
	'Sorts the Articulations in the Map. By default sorts values
	'in ascending order. To change the sorting order, implement a
	'comparison function and pass it as CompareValues to this sub;
	'pass Reverse as true if you want the sort to be in descending
	'values (but you will have to implement it in the CustomCompare
	'function).
	Public Sub Sort(Optional ByRef CompareValues As CustomCompare = Nothing, Optional ByRef Reverse As Boolean = False)
		
		On Error GoTo ErrorHandler
		
		Dim i As Integer
		Dim lngCount As Integer
		
		'get number of elements in map
		lngCount = mobjMapValues.Count
		
		'trivial case is that there are 0 or 1 items in the collection
		If lngCount < 2 Then
			Exit Sub
		End If
		
		'if map contains objects, function to sort them by must
		'be provided
		If (CompareValues Is Nothing And mblnObjectValues) Then
			Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_COMPARE_VALUES_IN_ARTIC_MAP, strCOMPONENT_NAME)
		End If
		
		'create array to store collection elements in
		Dim arrElems(lngCount) As GmpArtic
		
		'(empty collection without releasing objects)
		i = 0
		' The collection must be emptied before re-adding, because Add with a key that is already
		' present fails.
		Do While mobjMapKeys.Count > 0
			Dim objArtic As GmpArtic
			objArtic = mobjMapKeys.Item(1)
			mobjMapKeys.Remove(1)
			i = i + 1
			arrElems(i) = objArtic
		Loop 
		
		'sort array
		Call MSortHelper.SortArticMapArray(Me, arrElems, CompareValues, Reverse)
		
		'repopulate collection
		Dim J As Integer
		For J = 1 To lngCount
			' Each articulation is re-added under its own Key, so Remove and keyed lookups still
			' work after sorting.
			Call mobjMapKeys.Add(arrElems(J), arrElems(J).Key)
			arrElems(J) = Nothing
		Next J
		
		Exit Sub
ErrorHandler: 
		
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Sort")
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	
	'Reverses the order of key/value pairs.
	Public Sub Reverse()
		
		On Error GoTo ErrorHandler
		
		Dim objArtic As GmpArtic
		Dim colNew As New Collection
		
		'empty collection without releasing objects
		
		'and repopulate in reverse order
		Do While mobjMapKeys.Count > 0
			' Taking the last element each time builds colNew in reverse, so A, B, C becomes C, B,
			' A. The values Hashtable is keyed by Key and needs no change.
			objArtic = mobjMapKeys.Item(mobjMapKeys.Count)
			mobjMapKeys.Remove(mobjMapKeys.Count)
			Call colNew.Add(objArtic, objArtic.Key)
		Loop 

		mobjMapKeys = colNew
		
		Exit Sub
ErrorHandler: 
		
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Reverse")
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	
	'Performs the actual data insertion
	Private Sub Insert(ByRef objArtic As GmpArtic, ByRef varData As Object)
		
		' CheckValueType runs before either store is touched, so a value of the wrong kind raises
		' error 5037 and leaves the map unchanged.
		On Error GoTo ErrorHandler
		
		'check that the value type matches that of the rest of
		'the map (if more than 1 item exists in the map already)
		Call CheckValueType(varData)
		
		'add the key if it is not in the map yet
		If Not mobjMapValues.ContainsKey(objArtic.Key) Then
			' The key is added only when it is new, so a repeated articulation keeps its place in
			' the order.
			Call mobjMapKeys.Add(objArtic, objArtic.Key)
		End If
		
		'now insert the data
		mobjMapValues.Item(objArtic.Key) = varData
		
		Exit Sub
ErrorHandler: 
		
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Insert")
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	
	'Raises error if the object/value type is different from those
	'already being stored in the map (if >= 1 items stored). Just
	'returns if the data type matches or if the collection is empty.
	'Sets mblnObjectValues
	Private Sub CheckValueType(ByRef varData As Object)
		
		On Error GoTo ErrorHandler
		
		Dim blnObjectData As Boolean
		Dim blnValuesAreObjects As Boolean
		
		'check that the value type matches that of the rest of
		'the map (if more than 1 item exists in the map already)
		blnObjectData = IsReference(varData)
		' Only the first value stored into an empty map fixes the kind. Replacing the single value
		' of a one-entry map with the other kind is rejected, because Count is already 1.
		' IsReference is also True for strings and Nothing, so those count as object values here.
		If mobjMapValues.Count > 0 Then
			' If the data type is different then raise an error.
			If blnObjectData <> mblnObjectValues Then
				Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_INCONSISTENT_VALUE_TYPES_IN_ARTIC_MAP, strCOMPONENT_NAME)
			End If
		End If
		
		mblnObjectValues = blnObjectData
		
		Exit Sub
ErrorHandler: 
		
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CheckValueType")
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	
	'EVENTS -------------------------------------------------------------------------
	
	'initializes instance
	Private Sub Class_Initialize_Renamed()
		
		On Error GoTo ErrorHandler
		
		' An empty map reports ObjectValues as True until its first insertion.
		mblnObjectValues = True
		mobjMapKeys = New Collection
		mobjMapValues = New System.Collections.Hashtable
		
		Exit Sub
ErrorHandler: 
		
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize")
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub

	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	'Free resources
	Private Sub Class_Terminate_Renamed()
		
		On Error GoTo ErrorHandler
		
		Call Clear()
		mobjMapKeys = Nothing
		mobjMapValues = Nothing
		
		Exit Sub
ErrorHandler: 
		
		Call MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate")
		' This runs from Finalize, so errors are passed to DisplaySavedErrAsException instead of
		' being re-raised.
		Call MGlobals.TheErrorManager.DisplaySavedErrAsException()
		
	End Sub

    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub

End Class

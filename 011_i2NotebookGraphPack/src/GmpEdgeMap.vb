Option Strict Off
Option Explicit On

''' <summary>
''' Two stores are kept in step: the Collection holds the Edges in iteration order, keyed by
''' Edge.Key, and the Hashtable holds the values under the same key. Insert and Remove touch both,
''' so their counts stay equal.
''' </summary>
Public Class GmpEdgeMap

	Implements IEnumerable
	'---------------------------------------------------------------------------
	' GmpEdgeMap
	
	' Maps Edge objects to variant values which may
	' themselves be objects. The variant values are
	' stored in a hash table whose key values are
	' Link ids.
	
	' Edges are stored in a collection for the purpose
	' of 'ForEach' iteration and sorting.
	'---------------------------------------------------------------------------
	
	Private Const strCOMPONENT_NAME As String = "GmpEdgeMap"
	
	Private mobjMapKeys As Collection    ' list of Edges
	Private mobjMapValues As Hashtable   ' values, keyed by Edge ids
	Private mblnObjectValues As Boolean ' TRUE if we are storing object values, FALSE if variants.
	
	''' <summary>
	''' Enumerates Edges, not values, in the Collection's current order, which is insertion order
	''' until Sort or Reverse reorders it.
	''' </summary>
	Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
Dim en As IEnumerator
		' Return enumerator for map keys.
		en = mobjMapKeys.GetEnumerator
		GetEnumerator = en
	End Function
	
	''' <summary>
	''' After Clear this keeps the type of the last inserted value until the next insertion sets it
	''' again.
	''' </summary>
	Friend ReadOnly Property ObjectValues() As Boolean
		' Returns TRUE if this map currently holds key/object
		' pairs, FALSE if it holds key/variant pairs.
		' Note that when the map is empty it denotes that the
		' pairs being held will be objects, if any are inserted later.
		
		Get
			On Error GoTo ErrorHandler
			ObjectValues = mblnObjectValues
			
			Exit Property
ErrorHandler: 
			TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "ObjectValues(Get)", False)
			TheErrorManager().ReRaiseSavedErr(False)
		End Get
	End Property
	
	Public ReadOnly Property Count() As Integer
		' Returns the number of pairs currently held by this map.
		
		Get
			On Error GoTo ErrorHandler
			Count = mobjMapValues.Count
			
			Exit Property
ErrorHandler: 
			TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Count(Get)", False)
			TheErrorManager().ReRaiseSavedErr(False)
		End Get
	End Property
	
	Default Public Property Item(ByVal Edge As GmpEdge) As Object
		' Returns the value associated with the specified Edge.
		' Assignment to an unmapped Edge inserts a mapping for it into the map.
		
		Get
			On Error GoTo ErrorHandler
			If Contains(Edge) Then
				If (mblnObjectValues) Then
					Item = mobjMapValues.Item(Edge.Key)
				Else
					Item = mobjMapValues.Item(Edge.Key)
				End If
			Else
				Item = Nothing
				' Reading an unmapped Edge raises error 5018 rather than returning Nothing.
				TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_NOT_PRESENT_IN_EDGE_MAP, strCOMPONENT_NAME)
			End If
			
			Exit Property
ErrorHandler: 
			TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Item(Get)", False)
			TheErrorManager().ReRaiseSavedErr(False)
		End Get
		Set(ByVal Value As Object)
			On Error GoTo ErrorHandler
			Insert(Edge, Value)
			
			Exit Property
ErrorHandler: 
			TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Item(Set)", False)
			TheErrorManager().ReRaiseSavedErr(False)
		End Set
	End Property
	
	Public Sub InitList(ByRef Edges As GmpEdgeList, ByRef DefaultValue As Object)
		On Error GoTo ErrorHandler
Dim objEdge As GmpEdge
Dim en As IEnumerator
		
		' Earlier mappings are dropped, so the map ends holding only the listed Edges.
		Clear()
		
		en = Edges.GetEnumerator
		Do While en.MoveNext
			objEdge = en.Current
			' Every Edge receives the same DefaultValue; if it is an object, all Edges share that
			' one instance.
			Insert(objEdge, DefaultValue)
		Loop
		If TypeOf en Is IDisposable Then
			TryCast(en, IDisposable).Dispose()
		End If
		
		Exit Sub
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InitList", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	
	Public Sub InitGraph(ByRef Graph As GmpGraph, ByRef DefaultValue As Object)
		On Error GoTo ErrorHandler
Dim objEdge As GmpEdge
Dim en As IEnumerator
		
		Clear()
		
		en = Graph.Edges.GetEnumerator
		Do While en.MoveNext
			objEdge = en.Current
			Insert(objEdge, DefaultValue)
		Loop
		If TypeOf en Is IDisposable Then
			TryCast(en, IDisposable).Dispose()
		End If
		
		Exit Sub
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InitGraph", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	
	Public Function Contains(ByRef Edge As GmpEdge) As Boolean
		' Returns True if the specified Edge is mapped by this map,
		' False otherwise.
		
		On Error GoTo ErrorHandler
		
		Contains = mobjMapValues.ContainsKey(Edge.Key)
		
		Exit Function
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Contains", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Function
	
	Public Sub Remove(ByRef Edge As GmpEdge)
		' Remove the specified Edge from the map.
		' Defined in terms of base classes.
		
		On Error GoTo ErrorHandler
		
		If Contains(Edge) Then
			mobjMapKeys.Remove(Edge.Key)
			mobjMapValues.Remove(Edge.Key)
		End If
		
		Exit Sub
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Remove", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	
	Public Sub Clear()
		' Remove all elements from the map.
		
		On Error GoTo ErrorHandler
		
		' The Collection is emptied in place while the Hashtable is replaced; the type flag is
		' left as it was.
		If mobjMapKeys Is Nothing = False Then
			Do While mobjMapKeys.Count > 0
				mobjMapKeys.Remove(1)
			Loop
		End If
		
		mobjMapValues = New Hashtable
		
		Exit Sub
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Clear", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	
	Public Sub Sort(Optional ByRef CompareValues As CustomCompare = Nothing, Optional ByRef Reverse As Boolean = False)
		'  Sorts the map in place.  The classic code ripped off from MTUtilities
		'  wasn't very object oriented.  This newer version, uses the
		'  CustomCompare object to compare two map objects.
		
		On Error GoTo ErrorHandler
Dim lngSize As Integer
Dim lngCnt As Integer
Dim objEdge As GmpEdge
Dim objEdgeArray() As GmpEdge
		
		' Nothing to sort?
		lngSize = mobjMapValues.Count
		' Fewer than two pairs are already in order; returning here also skips the check for a
		' comparison object.
		If lngSize < 2 Then
			Exit Sub
		End If
		
		' Must provide custom comparison object if we're storing objects.
		If CompareValues Is Nothing And mblnObjectValues Then
			TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_COMPARE_VALUES_IN_EDGE_MAP, strCOMPONENT_NAME)
		End If
		
		' Put items into an array for the sort
		ReDim objEdgeArray(lngSize)
		lngCnt = 0
		' The Collection is emptied as it is copied so that re-adding the sorted Edges under the
		' same keys does not hit duplicate keys.
		Do While (mobjMapKeys.Count > 0)
			objEdge = mobjMapKeys(1)
			mobjMapKeys.Remove(1)
			lngCnt = lngCnt + 1
			objEdgeArray(lngCnt) = objEdge
		Loop
		
		' Do the sort according to type (MSortHelper uses the
		' CustomCompare object to compare two map objects).
		Call MSortHelper.SortEdgeMapArray(Me, objEdgeArray, CompareValues, Reverse)
		
		' Put the items back in order
		For lngCnt = 1 To lngSize
			mobjMapKeys.Add(objEdgeArray(lngCnt), objEdgeArray(lngCnt).Key)
			objEdgeArray(lngCnt) = Nothing
		Next lngCnt
		
		Exit Sub
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Sort", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	
	Public Sub Reverse()
		' Reverses the order of the elements in the map in place.
		
		On Error GoTo ErrorHandler
Dim objEdge As GmpEdge
Dim objNewMapKeys As Collection
		
		objNewMapKeys = New Collection
		' Taking from the end and appending gives the reverse order; only the order changes, and
		' values stay keyed by Edge.Key.
		Do While mobjMapKeys.Count > 0
			objEdge = mobjMapKeys(mobjMapKeys.Count)
			mobjMapKeys.Remove(mobjMapKeys.Count)
			objNewMapKeys.Add(objEdge, objEdge.Key)
		Loop
		mobjMapKeys = objNewMapKeys
		Exit Sub
		
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Reverse", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	
	Private Sub Insert(ByRef objEdge As GmpEdge, ByRef varData As Object)
		' Inserts new key/value pair into the display's Edge sets.
		' If an existing pair exists with the same Edge key,
		' the current value is replaced.
		
		On Error GoTo ErrorHandler
		
		' Make sure data is same type as other data in the map.
		Call CheckValueType(varData)
		
		' The Collection raises on a duplicate key, so an Edge is added to it only the first time;
		' a later insert replaces the value and keeps the Edge's position.
		If mobjMapValues.ContainsKey(objEdge.Key) = False Then
			mobjMapKeys.Add(objEdge, objEdge.Key)
		End If
		mobjMapValues.Item(objEdge.Key) = varData
		
		Exit Sub
		
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Insert", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	
	Private Sub CheckValueType(ByRef varData As Object)
		'  Checks whether the specified data is the right type
		'  for the map we already have, and sets the map type
		'  if this is the initial insertion.
		
		' Incoming data are either Object or Variant!
		On Error GoTo ErrorHandler
Dim blnObjectValues As Boolean
		
		blnObjectValues = IsReference(varData)
		' The type check applies only when the map already holds pairs; on an empty map the first
		' value decides the type, so after Clear the map can switch between object and variant
		' values. IsReference treats a String as a reference, so String values count as object
		' values.
		If mobjMapValues.Count > 0 AndAlso blnObjectValues <> mblnObjectValues Then
			TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_INCONSISTENT_VALUE_TYPES_IN_EDGE_MAP, strCOMPONENT_NAME)
		End If
		mblnObjectValues = blnObjectValues
		
		Exit Sub
		
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "CheckValueType", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	
	'  ********************
	'  *** COM Functions ***
	'  ********************
	
	Private Sub Class_Initialize_Renamed()
		' Initialise variables.
		
		On Error GoTo ErrorHandler
		
		' A newly created map can be inserted with object values
		' or variant values.
		'
		' This is determined when the first insertion is carried out
		' which ensures the data type is not changed again without the user
		' explicitly removing all the data.
		
		mblnObjectValues = True
		
		mobjMapKeys = New Collection
		mobjMapValues = New Hashtable
		
		Exit Sub
		
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	Private Sub Class_Terminate_Renamed()
		' Destroy member variables.
		
		On Error GoTo ErrorHandler
		
		Clear()
		mobjMapKeys = Nothing
		mobjMapValues = Nothing
		
		Exit Sub
		
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
		TheErrorManager().DisplaySavedErrAsException()
	End Sub
	
	Protected Overrides Sub Finalize()
		Class_Terminate_Renamed()
		MyBase.Finalize()
	End Sub
End Class

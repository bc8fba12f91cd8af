' Keeps an ordered map from graphs to values, indexed by each graph's Key. A VB Collection of the
' graphs fixes the iteration order, and a Hashtable holds the values under the same keys, so every
' insert and removal touches both to keep them in step. All stored values must be of one kind,
' either all references or all non-references. CheckValueType enforces this on each insert and
' records the kind in a flag that Sort reads. Sort and Reverse reorder only the graph collection
' and leave the values untouched.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Public Class GmpGraphMap
	Implements IEnumerable

    ''' <summary>
    ''' Passed to the error manager with the member name, so saved errors show where they arose.
    ''' </summary>
    Private Const strCOMPONENT_NAME As String = "GmpGraphMap"
    ''' <summary>
    ''' Graphs in iteration order, keyed by Graph.Key; each addition or removal here must be
    ''' mirrored in mobjMapValues.
    ''' </summary>
    Private mobjMapKeys As VB.Collection
    Private mobjMapValues As Hashtable
    ''' <summary>
    ''' True when the stored values are references; it starts True and is overwritten by the first
    ''' value inserted into an empty map.
    ''' </summary>
    Private mblnObjectValues As Boolean


    ''' <summary>
    ''' Enumerates the graphs, not the values, in the collection's current order, which Sort and
    ''' Reverse change.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

        GetEnumerator = mobjMapKeys.GetEnumerator

    End Function


    Friend ReadOnly Property ObjectValues() As Boolean

        Get

            ' Like every member here, an error is saved under this component and member name and
            ' then re-raised to the caller.
            On Error GoTo hError

            ObjectValues = mblnObjectValues

            Exit Property

hError:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ObjectValues(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)

        End Get

    End Property


    Public ReadOnly Property Count() As Integer

        Get

            On Error GoTo hError

            ' Counts the hashtable; the key collection holds the same number of graphs because
            ' Insert, Remove and Clear change both.
            Count = mobjMapValues.Count

            Exit Property

hError:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)

        End Get

    End Property

    Default Public Property Item(ByVal Graph As i2.Notebook.GraphPack.GmpGraph) As Object

        Get

            On Error GoTo hError

            ' A graph absent from the map raises ERR_GRAPH_NOT_PRESENT_IN_GRAPH_MAP rather than
            ' quietly returning Nothing; that raise lands in hError and is re-raised.
            If Contains(Graph) Then
                If mblnObjectValues Then
                    Item = mobjMapValues.Item(Graph.Key)
                Else
                    Item = mobjMapValues.Item(Graph.Key)
                End If
            Else
                Item = Nothing
                MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_NOT_PRESENT_IN_GRAPH_MAP, strCOMPONENT_NAME)
            End If

            Exit Property

hError:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Item(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)

        End Get

        Set(ByVal Value As Object)

            On Error GoTo hError

            ' Assigning through the default property adds the graph if it is new or replaces its
            ' value, subject to the value-kind check.
            Insert(Graph, Value)

            Exit Property

hError:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Item(Let)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)

        End Set

    End Property

    ''' <summary>
    ''' Rebuilds the map so every graph in Graphs maps to DefaultValue; a graph listed twice has one
    ''' key, so it appears once, in its first position.
    ''' </summary>
    Public Sub InitList(ByRef Graphs As i2.Notebook.GraphPack.GmpGraphList, ByRef DefaultValue As Object)

        On Error GoTo hError

        Dim objGraph As GmpGraph

        Clear()
        For Each objGraph In Graphs
            Insert(objGraph, DefaultValue)
        Next objGraph

        Exit Sub

hError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InitList", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)

    End Sub

    Public Function Contains(ByRef Graph As i2.Notebook.GraphPack.GmpGraph) As Boolean

        On Error GoTo hError

        ' Membership is decided by Key alone, so two graph objects with equal keys count as the
        ' same entry.
        Contains = mobjMapValues.ContainsKey(Graph.Key)

        Exit Function

hError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Contains", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)

    End Function

    Public Sub Remove(ByRef Graph As i2.Notebook.GraphPack.GmpGraph)

        On Error GoTo hError

        ' Removing a graph that is not present does nothing and raises no error.
        If Contains(Graph) Then
            mobjMapKeys.Remove(Graph.Key)
            mobjMapValues.Remove(Graph.Key)
        End If

        Exit Sub

hError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Remove", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)

    End Sub

    Public Sub Clear()

        On Error GoTo hError

        ' Guarded because Class_Terminate calls Clear; each pass removes index 1 until the
        ' collection is empty.
        If Not mobjMapKeys Is Nothing Then
            Do While mobjMapKeys.Count > 0
                mobjMapKeys.Remove(1)
            Loop
        End If

        ' mblnObjectValues is left as it was, but CheckValueType ignores it while the map is
        ' empty, so the next insert sets the kind afresh.
        mobjMapValues = New Hashtable

        Exit Sub

hError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)

    End Sub

    Public Sub Sort(Optional ByRef CompareValues As i2.Notebook.GraphPack.CustomCompare = Nothing, Optional ByRef Reverse As Boolean = False)

        On Error GoTo hError

        Dim intCount As Integer
        Dim objGraphs() As GmpGraph

        Dim objGraph As GmpGraph
        Dim intElement As Integer

        intCount = mobjMapValues.Count
        ' A map with zero or one entry is already in order, so this exit also skips the comparer
        ' check below.
        If intCount < 2 Then Exit Sub

        ' Reference values cannot be ordered without a CustomCompare, so this raises;
        ' non-reference values may be sorted without one.
        If CompareValues Is Nothing And mblnObjectValues Then
            MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_COMPARE_VALUES_IN_GRAPH_MAP, strCOMPONENT_NAME)
        End If

        ' The array is used from index 1; for three graphs ReDim gives slots 0 to 3 and slot 0
        ' stays empty.
        ReDim objGraphs(intCount)

        intElement = 0
        ' Draining the collection front to back empties it, so the loop below can re-add every
        ' graph without duplicate-key errors.
        Do While mobjMapKeys.Count > 0
            objGraph = mobjMapKeys.Item(1)
            mobjMapKeys.Remove(1)
            intElement = intElement + 1
            objGraphs(intElement) = objGraph
        Loop

        'sort the objects collection...
        SortGraphMapArray(Me, objGraphs, CompareValues, Reverse)

        'update the current object collection...
        For intElement = 1 To intCount
            ' Each graph is re-added under its own key in sorted order; clearing the array slot
            ' drops the extra reference.
            mobjMapKeys.Add(objGraphs(intElement), objGraphs(intElement).Key,,)
            objGraphs(intElement) = Nothing
        Next intElement

        Exit Sub

hError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Sort", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)

    End Sub

    Public Sub Reverse()

        On Error GoTo hError

        Dim objTempKeys As VB.Collection
        Dim objGraph As GmpGraph

        objTempKeys = New VB.Collection

        ' Taking items from the end gives the new collection the reverse order: A, B, C becomes C,
        ' B, A.
        Do While mobjMapKeys.Count > 0
            objGraph = mobjMapKeys.Item(mobjMapKeys.Count)
            mobjMapKeys.Remove(mobjMapKeys.Count)
            objTempKeys.Add(objGraph, objGraph.Key,,)
        Loop

        mobjMapKeys = objTempKeys

        Exit Sub

hError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Reverse", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)

    End Sub

    Private Sub Insert(ByRef objGraph As i2.Notebook.GraphPack.GmpGraph, ByRef varData As Object)

        On Error GoTo hError

        ' Runs before either store changes, so a rejected value leaves the map unchanged.
        CheckValueType(varData)

        ' A graph already present keeps its position and only its value is replaced: inserting A,
        ' B, then A again leaves the order A, B with A's new value.
        If Not mobjMapValues.ContainsKey(objGraph.Key) Then
            mobjMapKeys.Add(objGraph, objGraph.Key,,)
        End If

        mobjMapValues.Item(objGraph.Key) = varData

        Exit Sub

hError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Insert", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)

    End Sub

    Private Sub CheckValueType(ByRef varData As Object)

        On Error GoTo hError

        Dim blnObjectValues As Boolean

        ' The check applies whenever the map holds values, so replacing the value of a single
        ' existing entry with one of the other kind is still rejected, because the count is then
        ' 1.
        blnObjectValues = VB.IsReference(varData)
        If mobjMapValues.Count > 0 Then
            If blnObjectValues <> mblnObjectValues Then
                MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_INCONSISTENT_VALUE_TYPES_IN_GRAPH_MAP, strCOMPONENT_NAME)
            End If
        End If
        mblnObjectValues = blnObjectValues

        Exit Sub

hError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CheckValueType", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)

    End Sub

    Private Sub Class_Initialize_Renamed()

        On Error GoTo hError

        ' Default for an empty map; the first insert overwrites it.
        mblnObjectValues = True

        mobjMapKeys = New VB.Collection
        mobjMapValues = New Hashtable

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

        ' Errors here are displayed rather than re-raised, because this runs from Finalize, where
        ' there is no caller to receive them.
        Clear()
        mobjMapKeys = Nothing
        mobjMapValues = Nothing

        Exit Sub

hError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        MGlobals.TheErrorManager.DisplaySavedErrAsException()

    End Sub
	Protected Overrides Sub Finalize()
		Class_Terminate_Renamed()
		MyBase.Finalize()
	End Sub
End Class

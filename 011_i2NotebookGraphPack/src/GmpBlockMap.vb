' Keeps an ordered map from GmpBlock objects to arbitrary values. Order lives in a Collection of
' blocks keyed by Block.Key, and lookup lives in a Hashtable from Block.Key to value. Every write
' goes through Insert, which adds the block to the ordered collection only the first time its key
' appears, so both stores keep the same keys. Enumeration, Sort and Reverse deal only with the
' ordered blocks and leave the values alone. CheckValueType keeps the values all references or all
' non-references, and Sort uses that flag to require a comparer.
Option Strict On
Option Explicit On

Public Class GmpBlockMap
    Implements IEnumerable

    Private Const strCOMPONENT_NAME As String = "GmpBlockMap"

    ''' <summary>
    ''' Blocks in iteration order, each stored under its Key so Remove can find it by key; must hold
    ''' exactly the keys present in mobjMapValues.
    ''' </summary>
    Private mobjMapKeys As Microsoft.VisualBasic.Collection
    ''' <summary>
    ''' Value for each Block.Key; its Count is what Count and Sort report as the map size.
    ''' </summary>
    Private mobjMapValues As Hashtable
    ''' <summary>
    ''' True when stored values are references; set by CheckValueType on every insert.
    ''' </summary>
    Private mblnObjectValues As Boolean

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Yields the GmpBlock keys in their current order, not the values; index Item with each
        ' block to reach its value.
        GetEnumerator = mobjMapKeys.GetEnumerator()
    End Function
    ' ---------------------------------------------------------
    ' Property:     ObjectValues
    ' Description:  Flag indicating whether values are object
    '               variables.
    ' ---------------------------------------------------------
    Friend ReadOnly Property ObjectValues() As Boolean
        Get
            On Error GoTo ErrHandler

            ObjectValues = mblnObjectValues

            Exit Property
' Each member saves the error with its own name for the error manager and then raises it again to
' the caller.
ErrHandler:
            TheErrorManager.SaveError _
                       (Err, strCOMPONENT_NAME, "ObjectValues(Get)")
            TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property

    ' ---------------------------------------------------------
    ' Property:     Count
    ' Description:  Read-only property indicating number of
    '               items in the Map.
    ' ---------------------------------------------------------
    Public ReadOnly Property Count() As Integer
        Get
            On Error GoTo ErrHandler

            Count = mobjMapValues.Count

            Exit Property
ErrHandler:
            TheErrorManager.SaveError _
                        (Err, strCOMPONENT_NAME, "Count(Get)")
            TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property

    ' ---------------------------------------------------------
    ' Property:     Item
    ' Description:  Retrieves the data associated with a key.
    ' ---------------------------------------------------------
    Default Public Property Item(ByVal Block As GmpBlock) As Object
        Get
            Dim varTemp As Object

            On Error GoTo ErrHandler

            ' Lookup is by Block.Key, so a different GmpBlock object with the same Key reads the
            ' same entry.
            If Me.Contains(Block) Then
                If mblnObjectValues Then
                    Item = mobjMapValues(Block.Key)
                Else
                    Item = mobjMapValues(Block.Key)
                End If
            Else
                ' A block not in the map raises ERR_BLOCK_NOT_PRESENT_IN_BLOCK_MAP through the
                ' handler below, so callers test Contains first when absence is expected.
                Item = varTemp
                ' Missing Key in Map
                Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_NOT_PRESENT_IN_BLOCK_MAP, strCOMPONENT_NAME)
            End If

            Exit Property
ErrHandler:
            TheErrorManager.SaveError _
                       (Err, strCOMPONENT_NAME, "Item(Get)")
            TheErrorManager.ReRaiseSavedErr()
        End Get
        Set(ByVal value As Object)
            On Error GoTo ErrHandler

            'Item Let goes through Insert
            'so that items are added if not Contained
            Insert(Block, value)

            Exit Property
ErrHandler:
            TheErrorManager.SaveError _
                       (Err, strCOMPONENT_NAME, "Item(Set)")
            TheErrorManager.ReRaiseSavedErr()
        End Set
    End Property

    ' ---------------------------------------------------------
    ' Name:         InitList
    ' Description:  Initialises the map with blocks from a
    '               GmpBlockList. Each block added with
    '               the same initial value
    ' ---------------------------------------------------------
    Public Sub InitList(ByRef Blocks As GmpBlockList, ByRef DefaultValue As Object)

        Dim objBlock As GmpBlock

        On Error GoTo ErrHandler

        ' Clear first so blocks from any earlier use are dropped; a block listed twice in Blocks
        ' ends up as a single entry.
        Call Clear()

        For Each objBlock In Blocks
            ' A reference DefaultValue is stored as-is, so every block shares that one instance.
            Call Insert(objBlock, DefaultValue)
        Next objBlock

        Exit Sub
ErrHandler:
        TheErrorManager.SaveError _
                    (Err, strCOMPONENT_NAME, "InitList")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    ' ---------------------------------------------------------
    ' Name:         InitTree
    ' Description:  Initialises the map with blocks from a
    '               GmpBlockTree. Each block added with
    '               the same initial value
    ' ---------------------------------------------------------
    Public Sub InitTree(ByRef Tree As GmpBlockArticTree, ByRef DefaultValue As Object)

        Dim objBlock As GmpBlock

        On Error GoTo ErrHandler

        Call Clear()

        ' Same as InitList except the blocks come from Tree.Blocks().
        For Each objBlock In Tree.Blocks()
            Call Insert(objBlock, DefaultValue)
        Next objBlock

        Exit Sub
ErrHandler:
        TheErrorManager.SaveError _
                    (Err, strCOMPONENT_NAME, "InitTree")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    ' ---------------------------------------------------------
    ' Name:         Contains
    ' Description:  Returns True if the map contains the given
    '               key, False otherwise.
    ' ---------------------------------------------------------
    Public Function Contains(ByRef Block As GmpBlock) As Boolean

        On Error GoTo ErrHandler

        Contains = mobjMapValues.ContainsKey(Block.Key)

        Exit Function
ErrHandler:
        TheErrorManager.SaveError _
                    (Err, strCOMPONENT_NAME, "Contains")
        TheErrorManager.ReRaiseSavedErr()
    End Function

    ' ---------------------------------------------------------
    ' Name:         Remove
    ' Description:  Removes a block and its associated data
    '               from the map.
    ' ---------------------------------------------------------
    Public Sub Remove(ByRef Block As GmpBlock)

        On Error GoTo ErrHandler

        ' Removing an absent block does nothing and raises no error.
        If Contains(Block) Then
            mobjMapKeys.Remove(Block.Key)
            mobjMapValues.Remove(Block.Key)
        End If

        Exit Sub
ErrHandler:
        TheErrorManager.SaveError _
                    (Err, strCOMPONENT_NAME, "Remove")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    Public Sub Clear()

        On Error GoTo ErrHandler

        ' Skips the drain when the key collection is already Nothing.
        If Not mobjMapKeys Is Nothing Then
            Do While mobjMapKeys.Count > 0
                mobjMapKeys.Remove(1)
            Loop
        End If

        ' The values table is replaced, not emptied; mblnObjectValues is left as it was, but the
        ' next Insert into the empty map resets it.
        mobjMapValues = New Hashtable()
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError _
                    (Err, strCOMPONENT_NAME, "Clear")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    Public Sub Sort(Optional ByRef CompareValues As CustomCompare = Nothing, Optional ByRef Reverse As Boolean = False)
        Dim i As Integer
        Dim iSize As Integer
        Dim objTempKey As GmpBlock
        Dim arrSort() As GmpBlock

        On Error GoTo ErrHandler

        ' Make sure we have data
        iSize = mobjMapValues.Count
        ' Maps with 0 or 1 entries are returned unchanged, without checking for a comparer.
        If iSize < 2 Then
            ' Nothing to do
            Exit Sub
        End If

        ' Reference values cannot be ordered without a CustomCompare, so this fails before the key
        ' collection is touched.
        If ((CompareValues Is Nothing) And mblnObjectValues) Then
            ' Missing comparison routine
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_COMPARE_VALUES_IN_BLOCK_MAP, strCOMPONENT_NAME)
        End If

        ' ReDim gives indices 0 to iSize; slot 0 stays unused and the blocks fill slots 1 to
        ' iSize, so 3 blocks use arrSort(1) to arrSort(3).
        ReDim arrSort(iSize)

        i = 0
        ' Draining from the front copies the current order into the array and leaves the
        ' collection empty for re-adding.
        Do While mobjMapKeys.Count > 0
            objTempKey = CType(mobjMapKeys.Item(1), GmpBlock)
            mobjMapKeys.Remove(1)
            i = i + 1
            arrSort(i) = objTempKey
        Loop

        ' The helper receives the map itself along with the array, comparer and Reverse flag, and
        ' reorders arrSort in place.
        MSortHelper.SortBlockMapArray(Me, arrSort, CompareValues, Reverse)

        For i = 1 To iSize
            ' Re-adding under the same Key keeps Remove by key working; the values table is not
            ' touched by sorting.
            Call mobjMapKeys.Add(arrSort(i), arrSort(i).Key)
            arrSort(i) = Nothing
        Next i

        Exit Sub
ErrHandler:
        TheErrorManager.SaveError _
                    (Err, strCOMPONENT_NAME, "Sort")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    Public Sub Reverse()
        Dim ObjTempKey As GmpBlock
        Dim objNewKeys As Microsoft.VisualBasic.Collection

        On Error GoTo ErrHandler

        objNewKeys = New Microsoft.VisualBasic.Collection

        ' Taking from the end builds the reversed order: A, B, C is moved as C, then B, then A.
        Do While mobjMapKeys.Count > 0
            ObjTempKey = CType(mobjMapKeys.Item(mobjMapKeys.Count), GmpBlock)
            mobjMapKeys.Remove(mobjMapKeys.Count)
            objNewKeys.Add(ObjTempKey, ObjTempKey.Key)
        Loop
        mobjMapKeys = objNewKeys

        Exit Sub
ErrHandler:
        TheErrorManager.SaveError _
                    (Err, strCOMPONENT_NAME, "Reverse")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    Private Sub Insert(ByRef objBlock As GmpBlock, ByRef varData As Object)

        On Error GoTo ErrHandler

        ' The type check runs before anything is stored, so a rejected value leaves both stores
        ' unchanged.
        CheckValueType(varData)

        ' An existing key keeps its position in the order, and only its value is overwritten
        ' below.
        If Not mobjMapValues.ContainsKey(objBlock.Key) Then
            Call mobjMapKeys.Add(objBlock, objBlock.Key)
        End If

        mobjMapValues(objBlock.Key) = varData

        Exit Sub
ErrHandler:
        TheErrorManager.SaveError _
                    (Err, strCOMPONENT_NAME, "Insert")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    Private Sub CheckValueType(ByRef varData As Object)

        Dim blnIsObject As Boolean

        On Error GoTo ErrHandler

        blnIsObject = IsReference(varData)
        ' Any value kind is accepted into an empty map and becomes the map's kind. For example,
        ' after Clear, inserting an Integer sets the flag to False; a later reference value then
        ' raises ERR_INCONSISTENT_VALUE_TYPES_IN_BLOCK_MAP.
        If mobjMapValues.Count > 0 Then
            If blnIsObject <> mblnObjectValues Then
                Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_INCONSISTENT_VALUE_TYPES_IN_BLOCK_MAP, strCOMPONENT_NAME)
            End If
        End If

        mblnObjectValues = blnIsObject

        Exit Sub
ErrHandler:
        TheErrorManager.SaveError _
                    (Err, strCOMPONENT_NAME, "CheckValueType")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    Private Sub Class_Initialize_Renamed()

        On Error GoTo ErrHandler

        ' Starting value only; the first Insert overwrites it with the kind of value stored.
        mblnObjectValues = True
        mobjMapKeys = New Microsoft.VisualBasic.Collection
        mobjMapValues = New Hashtable

        Exit Sub
ErrHandler:
        TheErrorManager.SaveError _
                    (Err, strCOMPONENT_NAME, "Class_Initialize")
        TheErrorManager.ReRaiseSavedErr()
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()

        On Error GoTo ErrHandler

        Call Clear()
        mobjMapKeys = Nothing
        mobjMapValues = Nothing

        Exit Sub
ErrHandler:
        Call TheErrorManager.SaveError _
                    (Err, strCOMPONENT_NAME, "Class_Terminate")
        ' During termination the saved error is displayed instead of being raised again.
        Call TheErrorManager.DisplaySavedErrAsException()
    End Sub
    Protected Overrides Sub Finalize()
        ' Finalization runs the terminate routine, which empties both stores and drops them.
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub
End Class

' Keeps an ordered sequence of GmpPoint objects in a GmpList and, beside it, a hash table that
' maps each point's Key to the GmpListItem holding it, so membership tests and neighbour lookups
' need no walk of the list. Every operation that takes a point first checks membership through the
' hash table, then fetches the point's list item and hands it to the matching GmpList method. The
' two structures must change together: inserts add to the list and then record the returned item,
' pops and removals take the point out of both, and joins splice the other list's items in and
' then register each one. Failures are saved with the component and member name and raised again
' to the caller.
Option Strict Off
Option Explicit On
Public Class GmpPointList
	Implements System.Collections.IEnumerable

    ''' <summary>
    ''' Passed to the error manager together with the member name, so a saved error records where it
    ''' arose.
    ''' </summary>
    Private Const strCOMPONENT_NAME As String = "GmpPointList"

    'The list of points
    Private mobjPointList As GmpList

    'A hash table with the GmpListItems containing the points
    Private mobjPointItems As System.Collections.Hashtable

    ''' <summary>
    ''' Enumeration is handed to a CListWalker built on the inner GmpList, so iteration follows the
    ''' list rather than the hash table.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        On Error GoTo ErrorHandler

        GetEnumerator = New CListWalker(mobjPointList, False)

        Exit Function
' Every error in a member, including one raised on purpose through TheErrorManager.RaiseError,
' lands in a handler like this, which saves it with the component and member name and raises it
' again.
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GetEnumerator")
        Call TheErrorManager.ReRaiseSavedErr()
    End Function

    ''' <summary>
    ''' Friend access lets the joins reach another instance's inner GmpList; a change made straight
    ''' through it skips the hash table and would leave the two out of step.
    ''' </summary>
    Friend ReadOnly Property PointList() As GmpList
        Get
            On Error GoTo ErrorHandler

            PointList = mobjPointList

            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PointList(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            On Error GoTo ErrorHandler

            Count = mobjPointList.Count()

            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property

    Public ReadOnly Property First() As GmpPoint
        Get
            On Error GoTo ErrorHandler
            ' An empty list returns Nothing instead of asking GmpList for a first item.
            If mobjPointList.Count > 0 Then
                First = mobjPointList.ReadFirst()
            Else
                First = Nothing
            End If

            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "First(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property

    Public ReadOnly Property Last() As GmpPoint
        Get
            On Error GoTo ErrorHandler

            ' Same empty-list rule as First, at the tail.
            If mobjPointList.Count > 0 Then
                Last = mobjPointList.ReadLast()
            Else
                Last = Nothing
            End If

            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Last(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property

    Default Public ReadOnly Property Point(ByVal Position As Integer) As GmpPoint
        Get
            On Error GoTo ErrorHandler

            Dim pobjItem As GmpListItem

            ' Position goes straight to the GmpList indexer; when that gives no item the result is
            ' Nothing, otherwise the point stored in the item's Data.
            pobjItem = mobjPointList(Position)

            If pobjItem Is Nothing Then
                Point = Nothing
            Else
                Point = pobjItem.Data
            End If

            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Point(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property

    Public ReadOnly Property Succ(ByVal Point As GmpPoint) As GmpPoint
        Get
            On Error GoTo ErrorHandler

            Dim pobjItem As GmpListItem

            ' The hash table gives the point's own list item directly, so no search is needed; its
            ' Succ is Nothing at the end of the list and that comes back as Nothing, not an error.
            ' A point not in the list raises ERR_POINT_NOT_PRESENT_IN_POINT_LIST instead.
            If Me.Contains(Point) Then
                pobjItem = mobjPointItems.Item(Point.Key)
                pobjItem = pobjItem.Succ
                If pobjItem Is Nothing Then
                    Succ = Nothing
                Else
                    Succ = pobjItem.Data
                End If
            Else
                Succ = Nothing
                Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_NOT_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
            End If

            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Succ(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property

    Public ReadOnly Property Pred(ByVal Point As GmpPoint) As GmpPoint
        Get
            On Error GoTo ErrorHandler

            Dim pobjItem As GmpListItem

            ' Mirror of Succ: Nothing for the first point, the not-present error for a point
            ' outside the list.
            If Me.Contains(Point) Then
                pobjItem = mobjPointItems.Item(Point.Key)
                pobjItem = pobjItem.Pred
                If pobjItem Is Nothing Then
                    Pred = Nothing
                Else
                    Pred = pobjItem.Data
                End If
            Else
                Pred = Nothing
                Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_NOT_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
            End If

            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Pred(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property

    Public ReadOnly Property CyclicSucc(ByVal Point As GmpPoint) As GmpPoint
        Get
            On Error GoTo ErrorHandler

            Dim pobjItem As GmpListItem

            ' Unlike Succ, the neighbour is asked of the GmpList itself, passing the item, so what
            ' GmpList.CyclicSucc returns for the last item decides the result; Nothing from it
            ' still maps to Nothing.
            If Me.Contains(Point) Then
                pobjItem = mobjPointItems.Item(Point.Key)
                pobjItem = mobjPointList.CyclicSucc(pobjItem)
                If pobjItem Is Nothing Then
                    CyclicSucc = Nothing
                Else
                    CyclicSucc = pobjItem.Data
                End If
            Else
                CyclicSucc = Nothing
                Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_NOT_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
            End If

            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicSucc(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property

    Public ReadOnly Property CyclicPred(ByVal Point As GmpPoint) As GmpPoint
        Get
            On Error GoTo ErrorHandler

            Dim pobjItem As GmpListItem

            ' Same pattern as CyclicSucc, with GmpList.CyclicPred deciding the neighbour of the
            ' first item.
            If Me.Contains(Point) Then
                pobjItem = mobjPointItems.Item(Point.Key)
                pobjItem = mobjPointList.CyclicPred(pobjItem)
                If pobjItem Is Nothing Then
                    CyclicPred = Nothing
                Else
                    CyclicPred = pobjItem.Data
                End If
            Else
                CyclicPred = Nothing
                Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_NOT_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
            End If

            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicPred(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property

    Public ReadOnly Property Rank(ByVal Point As GmpPoint) As Integer
        Get
            On Error GoTo ErrorHandler

            ' Membership is checked here so a missing point raises this class's own error; the
            ' rank itself is worked out by GmpList from the point, not from the hashed item.
            If Me.Contains(Point) Then
                Rank = mobjPointList.Rank(Point)
            Else
                Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_NOT_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
            End If

            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Rank(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property

    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrorHandler

        ' Both structures are created together at construction, so every other member can assume
        ' they exist.
        mobjPointList = New GmpList

        mobjPointItems = New System.Collections.Hashtable
        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize")
        Call TheErrorManager.ReRaiseSavedErr()
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        On Error GoTo ErrorHandler

        Call Clear()
        mobjPointList = Nothing
        mobjPointItems = Nothing

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate")
        Call TheErrorManager.DisplaySavedErrAsException()
    End Sub

    ''' <summary>
    ''' Empties both structures; the joins call it on the donor once its items have been spliced
    ''' into this list, so the donor ends empty and maps no keys.
    ''' </summary>
    Friend Sub Reset_Renamed()
        On Error GoTo ErrorHandler

        'Reset the list and hash-table to zero-length
        mobjPointList.ResetList()
        mobjPointItems.Clear()

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Reset")
        Call TheErrorManager.ReRaiseSavedErr()
    End Sub

    Public Function Contains(ByRef Point As GmpPoint) As Boolean
        On Error GoTo ErrorHandler

        ' Membership is decided by Key alone, so a different GmpPoint object with an equal Key
        ' counts as present. A Nothing point fails on the Key call and that error is re-raised.
        Contains = mobjPointItems.ContainsKey(Point.Key())

        Exit Function
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Contains")
        Call TheErrorManager.ReRaiseSavedErr()
    End Function

    Public Sub InsertFirst(ByRef Point As GmpPoint)
        On Error GoTo ErrorHandler

        Dim pobjItem As GmpListItem
        ' A duplicate key raises ERR_POINT_ALREADY_PRESENT_IN_POINT_LIST before anything changes;
        ' otherwise the point goes into the list first, because the hash entry needs the
        ' GmpListItem that the insert returns.
        If Contains(Point) Then
            Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_ALREADY_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
        Else
            pobjItem = mobjPointList.InsertFirst(Point)
            mobjPointItems.Add(Point.Key, pobjItem)
        End If

        Exit Sub
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertFirst")
        Call TheErrorManager.ReRaiseSavedErr()
    End Sub

    Public Sub InsertLast(ByRef Point As GmpPoint)
        On Error GoTo ErrorHandler

        Dim pobjItem As GmpListItem
        ' Same two-step add as InsertFirst, at the tail.
        If Contains(Point) Then
            Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_ALREADY_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
        Else
            pobjItem = mobjPointList.InsertLast(Point)
            mobjPointItems.Add(Point.Key(), pobjItem)
        End If

        Exit Sub
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertLast")
        Call TheErrorManager.ReRaiseSavedErr()
    End Sub

    Public Sub InsertBefore(ByRef Point As GmpPoint, ByRef Before As GmpPoint)
        On Error GoTo ErrorHandler

        Dim pobjItemBefore As GmpListItem
        Dim pobjItem As GmpListItem

        ' The new point must be absent and the anchor present; the anchor's item comes from the
        ' hash table, GmpList places the new item beside it, and only then is the new key
        ' recorded.
        If Contains(Point) Then
            Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_ALREADY_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
        ElseIf Not Contains(Before) Then
            Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_NOT_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
        Else
            pobjItemBefore = mobjPointItems.Item(Before.Key())
            pobjItem = mobjPointList.InsertBefore(Point, pobjItemBefore)
            mobjPointItems.Add(Point.Key, pobjItem)
        End If

        Exit Sub
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertBefore")
        Call TheErrorManager.ReRaiseSavedErr()
    End Sub

    Public Sub InsertAfter(ByRef Point As GmpPoint, ByRef After As GmpPoint)
        On Error GoTo ErrorHandler

        Dim pobjItemAfter As GmpListItem
        Dim pobjItem As GmpListItem

        ' Same checks and order as InsertBefore, with the new item placed after the anchor.
        If Contains(Point) Then
            Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_ALREADY_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
        ElseIf Not Contains(After) Then
            Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_NOT_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
        Else
            pobjItemAfter = mobjPointItems.Item(After.Key())
            pobjItem = mobjPointList.InsertAfter(Point, pobjItemAfter)
            mobjPointItems.Add(Point.Key, pobjItem)
        End If

        Exit Sub
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertAfter")
        Call TheErrorManager.ReRaiseSavedErr()
    End Sub

    Public Sub MoveFirst(ByRef Point As GmpPoint)
        On Error GoTo ErrorHandler

        Dim pobjItem As GmpListItem

        ' Only the list order changes: the moved item stays the same object, so its hash entry
        ' stays valid and is not touched.
        If Not Contains(Point) Then
            Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_NOT_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
        Else
            pobjItem = mobjPointItems.Item(Point.Key())
            mobjPointList.MoveFirst(pobjItem)
        End If

        Exit Sub
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveFirst")
        Call TheErrorManager.ReRaiseSavedErr()
    End Sub

    Public Sub MoveLast(ByRef Point As GmpPoint)
        On Error GoTo ErrorHandler

        Dim pobjItem As GmpListItem

        If Not Contains(Point) Then
            Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_NOT_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
        Else
            pobjItem = mobjPointItems.Item(Point.Key())
            mobjPointList.MoveLast(pobjItem)
        End If

        Exit Sub
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveLast")
        Call TheErrorManager.ReRaiseSavedErr()
    End Sub

    Public Sub MoveBefore(ByRef Point As GmpPoint, ByRef Before As GmpPoint)
        On Error GoTo ErrorHandler

        Dim pobjItem As GmpListItem
        Dim pobjItemBefore As GmpListItem

        ' Both points must be present; either one missing raises the same not-present error with
        ' no change to the list.
        If Not Contains(Point) Then
            Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_NOT_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
        ElseIf Not Contains(Before) Then
            Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_NOT_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
        Else
            pobjItem = mobjPointItems.Item(Point.Key())
            pobjItemBefore = mobjPointItems.Item(Before.Key())
            mobjPointList.MoveBefore(pobjItem, pobjItemBefore)
        End If

        Exit Sub
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveBefore")
        Call TheErrorManager.ReRaiseSavedErr()
    End Sub

    Public Sub MoveAfter(ByRef Point As GmpPoint, ByRef After As GmpPoint)
        On Error GoTo ErrorHandler

        Dim pobjItem As GmpListItem
        Dim pobjItemAfter As GmpListItem

        If Not Contains(Point) Then
            Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_NOT_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
        ElseIf Not Contains(After) Then
            Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_NOT_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
        Else
            pobjItem = mobjPointItems.Item(Point.Key())
            pobjItemAfter = mobjPointItems.Item(After.Key())
            mobjPointList.MoveAfter(pobjItem, pobjItemAfter)
        End If

        Exit Sub
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveAfter")
        Call TheErrorManager.ReRaiseSavedErr()
    End Sub

    Public Function PopFirst() As GmpPoint
        On Error GoTo ErrorHandler

        ' An empty list returns Nothing rather than raising; otherwise the popped point's Key
        ' removes its hash entry so both structures keep the same count.
        If mobjPointList.Count() = 0 Then
            PopFirst = Nothing
        Else
            PopFirst = mobjPointList.PopFirst()
            mobjPointItems.Remove(PopFirst.Key())
        End If

        Exit Function
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PopFirst")
        Call TheErrorManager.ReRaiseSavedErr()
    End Function

    Public Function PopLast() As GmpPoint
        On Error GoTo ErrorHandler

        ' Same as PopFirst, taking the point from the tail.
        If mobjPointList.Count() = 0 Then
            PopLast = Nothing
        Else
            PopLast = mobjPointList.PopLast()
            mobjPointItems.Remove(PopLast.Key())
        End If

        Exit Function
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PopLast")
        Call TheErrorManager.ReRaiseSavedErr()
    End Function

    Public Sub Remove(ByRef Point As GmpPoint)
        On Error GoTo ErrorHandler

        Dim pobjItem As GmpListItem

        ' The item is looked up before either removal because the hash entry is the only way to
        ' reach it; the item is unlinked from the list first, then its key is dropped.
        If Contains(Point) Then
            pobjItem = mobjPointItems.Item(Point.Key())
            mobjPointList.Remove(pobjItem)
            mobjPointItems.Remove(Point.Key())
        Else
            Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_NOT_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
        End If

        Exit Sub
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Remove")
        Call TheErrorManager.ReRaiseSavedErr()
    End Sub


    ''' <summary>
    ''' Moves every point of another GmpPointList in front of this list's points and leaves the
    ''' other list empty.
    ''' </summary>
    Public Sub JoinBefore(ByRef PointList As GmpPointList)
        On Error GoTo ErrorHandler

        Dim pobjItem As GmpListItem
        Dim pobjFirstItem As GmpListItem
        Dim pobjItemToInsert As GmpPoint

        'Just consider the following EVIL situation
        'Suppose we join a list with itself (this list)
        'Then the goup immediately below will start raising errors (If Contains)
        If PointList Is Me Then
            Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_CANNOT_SELF_JOIN_POINT_LISTS, strCOMPONENT_NAME)
        End If

        ' Every incoming point is checked against this list before anything is spliced, so a clash
        ' raises with both lists unchanged.
        For Each pobjItem In PointList.PointList()
            If Contains(CType(pobjItem.Data, GmpPoint)) Then
                Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_ALREADY_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
            End If
        Next

        ' Remembers the current head; after the splice the incoming items sit in front of it, so
        ' it marks where the walk below must stop.
        pobjFirstItem = mobjPointList.First()

        Call mobjPointList.JoinBefore(PointList.PointList())

        ' Example: this list A, B and the other X, Y become X, Y, A, B; the walk starts at X,
        ' registers X and Y in the hash table and stops on reaching A.
        pobjItem = mobjPointList.First()
        While Not (pobjItem Is pobjFirstItem)
            pobjItemToInsert = pobjItem.Data
            ' Repeats the membership test so a key already registered during this walk raises the
            ' list's own error instead of Hashtable.Add failing on a duplicate key.
            If Contains(pobjItemToInsert) Then
                Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_ALREADY_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
            End If
            mobjPointItems.Add(pobjItemToInsert.Key, pobjItem)
            pobjItem = pobjItem.Succ()
        End While

        ' The donor's items now belong to this list, so its list and hash table are reset to zero
        ' length rather than left mapping keys to items it no longer holds.
        Call PointList.Reset_Renamed()

        Exit Sub
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "JoinBefore")
        Call TheErrorManager.ReRaiseSavedErr()
    End Sub

    ''' <summary>
    ''' Moves every point of another GmpPointList behind this list's points and leaves the other
    ''' list empty.
    ''' </summary>
    Public Sub JoinAfter(ByRef PointList As GmpPointList)
        On Error GoTo ErrorHandler

        Dim pobjItem As GmpListItem
        Dim pobjFirstItem As GmpListItem
        Dim pobjItemToInsert As GmpPoint

        'Just consider the following EVIL situation
        'Suppose we join a list with itself (this list)
        'Then the goup immediately below will start raising errors (If Contains)
        If PointList Is Me Then
            Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_CANNOT_SELF_JOIN_POINT_LISTS, strCOMPONENT_NAME)
        End If

        ' Same up-front clash check as JoinBefore, done before the splice.
        For Each pobjItem In PointList.PointList()
            If Contains(CType(pobjItem.Data, GmpPoint)) Then
                Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_ALREADY_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
            End If
        Next

        ' Here the remembered item is the current tail and the walk runs backwards with Pred.
        ' Example: A, B joined with X, Y gives A, B, X, Y; the walk visits Y, then X, and stops at
        ' B.
        pobjFirstItem = mobjPointList.Last()

        Call mobjPointList.JoinAfter(PointList.PointList())

        pobjItem = mobjPointList.Last()
        While Not (pobjItem Is pobjFirstItem)
            pobjItemToInsert = pobjItem.Data
            If Contains(pobjItemToInsert) Then
                Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_ALREADY_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
            End If
            mobjPointItems.Add(pobjItemToInsert.Key, pobjItem)
            pobjItem = pobjItem.Pred()
        End While

        Call PointList.Reset_Renamed()

        Exit Sub
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "JoinAfter")
        Call TheErrorManager.ReRaiseSavedErr()
    End Sub

    Public Function Split_Renamed(ByRef SplitPoint As GmpPoint, ByRef SplitPos As GmpGraphManager.GmpListPos) As GmpPointList
        On Error GoTo ErrorHandler

        Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NOT_IMPLEMENTED, strCOMPONENT_NAME)

        Exit Function
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Split")
        Call TheErrorManager.ReRaiseSavedErr()
    End Function

    Public Sub Reverse()
        On Error GoTo ErrorHandler

        ' Only the GmpList is reversed; the hash table keeps its key-to-item entries, which holds
        ' as long as the reversal keeps the same item objects.
        mobjPointList.Reverse()

        Exit Sub
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Reverse")
        Call TheErrorManager.ReRaiseSavedErr()
    End Sub

    Public Sub ReverseBetween(ByRef Point1 As GmpPoint, ByRef Point2 As GmpPoint)
        On Error GoTo ErrorHandler

        Dim pobjItem1 As GmpListItem
        Dim pobjItem2 As GmpListItem

        ' Or evaluates both Contains calls, and either missing point raises the not-present error
        ' before the list is touched.
        If Not Contains(Point1) Or Not Contains(Point2) Then
            Call TheErrorManager.RaiseError(GmpGeometryManager.GmpGeometryErrors.ERR_POINT_NOT_PRESENT_IN_POINT_LIST, strCOMPONENT_NAME)
        Else
            pobjItem1 = mobjPointItems.Item(Point1.Key())
            pobjItem2 = mobjPointItems.Item(Point2.Key())
            mobjPointList.ReverseBetween(pobjItem1, pobjItem2)
        End If

        Exit Sub
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReverseBetween")
        Call TheErrorManager.ReRaiseSavedErr()
    End Sub

    Public Sub Clear()
        On Error GoTo ErrorHandler

        ' The Nothing checks keep Clear from failing when either field has already been set to
        ' Nothing.
        If Not mobjPointItems Is Nothing Then
            mobjPointItems.Clear()
        End If
        If Not mobjPointList Is Nothing Then
            mobjPointList.Clear()
        End If

        Exit Sub
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear")
        Call TheErrorManager.ReRaiseSavedErr()
    End Sub

    Public Function Copy() As GmpPointList
        On Error GoTo ErrorHandler

        Dim pobjPointList As GmpPointList
        Dim pobjListItem As GmpListItem
        Dim pobjPoint As GmpPoint

        ' The copy gets its own list and hash table but holds the same GmpPoint objects, added at
        ' the tail in this list's order; changes to a point object show through both lists, while
        ' reordering one leaves the other alone.
        pobjPointList = New GmpPointList
        For Each pobjListItem In mobjPointList
            pobjPoint = pobjListItem.Data
            Call pobjPointList.InsertLast(pobjPoint)
        Next pobjListItem

        Copy = pobjPointList

        Exit Function
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Copy")
        Call TheErrorManager.ReRaiseSavedErr()
    End Function

    Public Sub Sort(Optional ByRef ComparePoints As CustomCompare = Nothing, Optional ByRef Reverse As Boolean = False)
        On Error GoTo ErrorHandler

        'If no special ordering is required then pass the generic lexicographic
        'ordering to sort the items
        If ComparePoints Is Nothing Then
            ' AddressOf turns ComparePointsLexicographic into the CustomCompare used when the
            ' caller passes none; Reverse is forwarded unchanged, and as with Reverse only the
            ' list order changes while the hash table is left as is.
            mobjPointList.Sort(AddressOf ComparePointsLexicographic, Reverse)
        Else
            mobjPointList.Sort(ComparePoints, Reverse)
        End If

        Exit Sub
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Sort")
        Call TheErrorManager.ReRaiseSavedErr()
    End Sub

    Public Sub Order(ByRef PointMap As GmpPointMap, Optional ByRef Reverse As Boolean = False)
        On Error GoTo ErrorHandler

        ' Passes this instance, the map and the flag to OrderPointListByMap, so the ordering rule
        ' is kept there and not in this class.
        Call OrderPointListByMap(Me, PointMap, Reverse)

        Exit Sub
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Order")
        Call TheErrorManager.ReRaiseSavedErr()
    End Sub
End Class

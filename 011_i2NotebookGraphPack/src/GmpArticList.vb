' Keeps an ordered sequence of GmpArtic objects in a GmpList and pairs it with a Hashtable that
' maps each artic's Key to the list node holding it. Membership tests, neighbour lookups and moves
' therefore go straight to the node instead of walking the list. Each insert, pop, remove and join
' checks membership through Contains first, then changes the GmpList and the Hashtable together so
' both hold the same set of keys. Joining moves another list's nodes into this one and then
' empties the source with Reset_Renamed. Every member sends its errors to TheErrorManager with
' this component's name and the member's name.
Option Explicit On

Imports System.Collections
Public Class GmpArticList
    Implements System.Collections.IEnumerable
#Region "  Member variables"
    ''' <summary>
    ''' Passed to every SaveError and RaiseError call so that reported errors name this class.
    ''' </summary>
    Private Const strCOMPONENT_NAME As String = "GmpArticList"
    ''' <summary>
    ''' The ordered storage; each node's Data holds one GmpArtic, and the node order is the list
    ''' order seen by callers.
    ''' </summary>
    Private mobjArticList As GmpList
    ''' <summary>
    ''' Key to GmpListItem for every artic in mobjArticList and nothing else; membership is decided
    ''' by Key, so two distinct artic objects with an equal Key count as the same entry.
    ''' </summary>
    Private mobjArticItems As Hashtable

#End Region

    ''' <summary>
    ''' Walks the underlying GmpList through a CListWalker; what the walker yields, and what its
    ''' False argument selects, is settled by CListWalker.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        On Error GoTo ErrHandler
        Return New CListWalker(mobjArticList, False)
        Exit Function
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GetEnumerator", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function
#Region "Properties"
    ''' <summary>
    ''' Friend so that JoinBefore and JoinAfter on another instance can hand this list's nodes over;
    ''' changing the returned GmpList directly skips mobjArticItems and breaks the key-to-node
    ''' pairing.
    ''' </summary>
    Friend ReadOnly Property ArticList() As GmpList
        Get
            On Error GoTo ErrHandler
            ArticList = mobjArticList
            Exit Property
ErrHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ArticList(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property
    Public ReadOnly Property Count() As Integer
        Get
            On Error GoTo ErrHandler
            Count = mobjArticList.Count
            Exit Property
ErrHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property
    ''' <summary>
    ''' An empty list gives Nothing here rather than asking GmpList for a first element.
    ''' </summary>
    Public ReadOnly Property First() As GmpArtic
        Get
            On Error GoTo ErrHandler
            If mobjArticList.Count > 0 Then
                First = mobjArticList.ReadFirst
            Else

                First = Nothing
            End If
            Exit Property
ErrHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "First(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property
    ''' <summary>
    ''' Same empty-list rule as First, at the other end.
    ''' </summary>
    Public ReadOnly Property Last() As GmpArtic
        Get
            On Error GoTo ErrHandler
            If mobjArticList.Count > 0 Then
                Last = mobjArticList.ReadLast
            Else

                Last = Nothing
            End If
            Exit Property
ErrHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Last(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property
    ''' <summary>
    ''' Position goes straight to GmpList.Item, so its range and base are GmpList's; a Nothing node
    ''' comes back as a Nothing artic.
    ''' </summary>
    Default Public ReadOnly Property Artic(ByVal Position As Integer) As GmpArtic
        Get
            On Error GoTo ErrHandler
            Dim ArticItem As GmpListItem
            ArticItem = mobjArticList.Item(Position)
            If (ArticItem Is Nothing) Then
                Artic = Nothing
            Else

                Artic = ArticItem.Data
            End If
            Exit Property
ErrHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Artic(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property
    ''' <summary>
    ''' The node comes from the Hashtable by Key, then its Succ link is followed, so the last
    ''' element gives Nothing; an artic not in the list raises ERR_ARTIC_NOT_PRESENT_IN_ARTIC_LIST
    ''' instead of returning Nothing.
    ''' </summary>
    Public ReadOnly Property Succ(ByVal Artic As GmpArtic) As GmpArtic
        Get
            On Error GoTo ErrHandler
            If Contains(Artic) Then
                Dim ListItem As GmpListItem
                ListItem = mobjArticItems(Artic.Key)
                ListItem = ListItem.Succ
                If (ListItem Is Nothing) Then
                    Succ = Nothing
                Else

                    Succ = ListItem.Data
                End If
            Else

                Succ = Nothing
                TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_NOT_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
            End If
            Exit Property
ErrHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Succ(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property
    ''' <summary>
    ''' Mirror of Succ using the node's Pred link; the first element gives Nothing.
    ''' </summary>
    Public ReadOnly Property Pred(ByVal Artic As GmpArtic) As GmpArtic
        Get
            On Error GoTo ErrHandler
            If Contains(Artic) Then
                Dim ListItem As GmpListItem
                ListItem = mobjArticItems(Artic.Key)
                ListItem = ListItem.Pred
                If (ListItem Is Nothing) Then
                    Pred = Nothing
                Else

                    Pred = ListItem.Data
                End If
            Else

                Pred = Nothing
                TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_NOT_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
            End If
            Exit Property
ErrHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Pred(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property
    ''' <summary>
    ''' Unlike Succ, the neighbour is asked of GmpList.CyclicSucc, so the wrap-around rule at the
    ''' end of the list is the one GmpList applies.
    ''' </summary>
    Public ReadOnly Property CyclicSucc(ByVal Artic As GmpArtic) As GmpArtic
        Get
            On Error GoTo ErrHandler
            If Contains(Artic) Then
                Dim ListItem As GmpListItem
                ListItem = mobjArticItems(Artic.Key)
                ListItem = mobjArticList.CyclicSucc(ListItem)
                If (ListItem Is Nothing) Then
                    CyclicSucc = Nothing
                Else

                    CyclicSucc = ListItem.Data
                End If
            Else

                CyclicSucc = Nothing
                TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_NOT_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
            End If
            Exit Property
ErrHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicSucc(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property
    ''' <summary>
    ''' Mirror of CyclicSucc through GmpList.CyclicPred.
    ''' </summary>
    Public ReadOnly Property CyclicPred(ByVal Artic As GmpArtic) As GmpArtic
        Get
            On Error GoTo ErrHandler
            If Contains(Artic) Then
                Dim ListItem As GmpListItem
                ListItem = mobjArticItems(Artic.Key)
                ListItem = mobjArticList.CyclicPred(ListItem)
                If (ListItem Is Nothing) Then
                    CyclicPred = Nothing
                Else

                    CyclicPred = ListItem.Data
                End If
            Else

                CyclicPred = Nothing
                TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_NOT_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
            End If
            Exit Property
ErrHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicPred(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property
    ''' <summary>
    ''' Membership is checked through the Hashtable, but GmpList.Rank receives the artic itself
    ''' rather than its node.
    ''' </summary>
    Public ReadOnly Property Rank(ByVal Artic As GmpArtic) As Integer
        Get
            On Error GoTo ErrHandler
            If Contains(Artic) Then
                Rank = mobjArticList.Rank(Artic)
            Else
                TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_NOT_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
            End If
            Exit Property
ErrHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Rank(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Both containers are created together so the pairing starts empty; New calls this.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrHandler
        mobjArticList = New GmpList
        mobjArticItems = New Hashtable
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Errors here are shown through DisplaySavedErrAsException rather than re-raised to a caller.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        On Error GoTo ErrHandler
        ' reset the list to avoid circular references
        Me.Clear()
        mobjArticList = Nothing
        mobjArticItems = Nothing
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        TheErrorManager.DisplaySavedErrAsException()
    End Sub

    ''' <summary>
    ''' Clear runs first so repeated calls rebuild instead of appending; Tree.Artics order becomes
    ''' list order. A Key repeated in Tree.Artics makes InsertLast raise partway, leaving the artics
    ''' inserted before it in place.
    ''' </summary>
    Public Sub InitTree(ByRef Tree As GmpBlockArticTree)
        On Error GoTo ErrHandler
        Dim TempArtic As GmpArtic
        Clear()
        For Each TempArtic In Tree.Artics
            InsertLast(TempArtic)
        Next
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InitTree", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Called on the donor list by JoinBefore and JoinAfter once its nodes belong to this list, so
    ''' the donor's Hashtable stops pointing at nodes it no longer holds; it goes through
    ''' GmpList.ResetList rather than Clear.
    ''' </summary>
    Friend Sub Reset_Renamed()
        On Error GoTo ErrHandler
        mobjArticList.ResetList()
        mobjArticItems.Clear()
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Reset", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' A lookup by Key only; a Nothing artic fails when reading Key, and that error goes to the
    ''' handler.
    ''' </summary>
    Public Function Contains(ByRef Artic As GmpArtic) As Boolean
        On Error GoTo ErrHandler
        Contains = mobjArticItems.ContainsKey(Artic.Key)
        Exit Function
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Contains", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Duplicates are refused before anything changes; relying on Hashtable.Add to throw would
    ''' leave a second node already inserted into the GmpList.
    ''' </summary>
    Public Sub InsertFirst(ByRef Artic As GmpArtic)
        On Error GoTo ErrHandler
        Dim ListItem As GmpListItem
        If Contains(Artic) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_ALREADY_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
        Else
            ' The node returned by GmpList is what the Hashtable stores, so later lookups reach it
            ' without a search.
            ListItem = mobjArticList.InsertFirst(Artic)
            mobjArticItems.Add(Artic.Key, ListItem)
        End If
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertFirst", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Same rules as InsertFirst at the tail; InitTree and Copy build lists through this.
    ''' </summary>
    Public Sub InsertLast(ByRef Artic As GmpArtic)
        On Error GoTo ErrHandler
        Dim ListItem As GmpListItem
        If Contains(Artic) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_ALREADY_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
        Else
            ListItem = mobjArticList.InsertLast(Artic)
            mobjArticItems.Add(Artic.Key, ListItem)
        End If
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertLast", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Both checks must pass before either container changes; Before is located by its node, not by
    ''' position.
    ''' </summary>
    Public Sub InsertBefore(ByRef Artic As GmpArtic, ByRef Before As GmpArtic)
        On Error GoTo ErrHandler
        Dim BeforeItem As GmpListItem
        Dim ArticItem As GmpListItem
        If Contains(Artic) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_ALREADY_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
        ElseIf Not Contains(Before) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_NOT_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
        Else
            BeforeItem = mobjArticItems(Before.Key)
            ArticItem = mobjArticList.InsertBefore(Artic, BeforeItem)
            mobjArticItems.Add(Artic.Key, ArticItem)
        End If
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertBefore", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Mirror of InsertBefore, placing the new node after After's node.
    ''' </summary>
    Public Sub InsertAfter(ByRef Artic As GmpArtic, ByRef After As GmpArtic)
        On Error GoTo ErrHandler
        Dim AfterItem As GmpListItem
        Dim ArticItem As GmpListItem
        If Contains(Artic) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_ALREADY_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
        ElseIf Not Contains(After) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_NOT_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
        Else
            AfterItem = mobjArticItems(After.Key)
            ArticItem = mobjArticList.InsertAfter(Artic, AfterItem)
            mobjArticItems.Add(Artic.Key, ArticItem)
        End If
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertAfter", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' A move relinks an existing node, so the Hashtable entry for Artic is left as it is.
    ''' </summary>
    Public Sub MoveFirst(ByRef Artic As GmpArtic)
        On Error GoTo ErrHandler
        Dim ArticItem As GmpListItem
        If Not Contains(Artic) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_NOT_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
        Else
            ArticItem = mobjArticItems(Artic.Key)
            mobjArticList.MoveFirst(ArticItem)
        End If
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveFirst", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub MoveLast(ByRef Artic As GmpArtic)
        On Error GoTo ErrHandler
        Dim ArticItem As GmpListItem
        If Not Contains(Artic) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_NOT_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
        Else
            ArticItem = mobjArticItems(Artic.Key)
            mobjArticList.MoveLast(ArticItem)
        End If
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveLast", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Both artics must be present; what happens when Artic and Before are the same is left to
    ''' GmpList.MoveBefore.
    ''' </summary>
    Public Sub MoveBefore(ByRef Artic As GmpArtic, ByRef Before As GmpArtic)
        On Error GoTo ErrHandler
        Dim BeforeItem As GmpListItem
        Dim ArticItem As GmpListItem
        If Not Contains(Artic) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_NOT_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
        ElseIf Not Contains(Before) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_NOT_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
        Else
            ArticItem = mobjArticItems(Artic.Key)
            BeforeItem = mobjArticItems(Before.Key)
            mobjArticList.MoveBefore(ArticItem, BeforeItem)
        End If
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveBefore", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Mirror of MoveBefore with After's node as the anchor.
    ''' </summary>
    Public Sub MoveAfter(ByRef Artic As GmpArtic, ByRef After As GmpArtic)
        On Error GoTo ErrHandler
        Dim AfterItem As GmpListItem
        Dim ArticItem As GmpListItem
        If Not Contains(Artic) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_NOT_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
        ElseIf Not Contains(After) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_NOT_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
        Else
            ArticItem = mobjArticItems(Artic.Key)
            AfterItem = mobjArticItems(After.Key)
            mobjArticList.MoveAfter(ArticItem, AfterItem)
        End If
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveAfter", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' An empty list returns Nothing instead of raising; otherwise the popped artic's key is
    ''' removed so the Hashtable does not point at a detached node.
    ''' </summary>
    Public Function PopFirst() As GmpArtic
        On Error GoTo ErrHandler
        If (mobjArticList.Count = 0) Then
            PopFirst = Nothing
        Else
            PopFirst = mobjArticList.PopFirst()
            mobjArticItems.Remove(PopFirst.Key)
        End If
        Exit Function
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PopFirst", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Same as PopFirst at the tail of the list.
    ''' </summary>
    Public Function PopLast() As GmpArtic
        On Error GoTo ErrHandler
        If (mobjArticList.Count = 0) Then
            PopLast = Nothing
        Else
            PopLast = mobjArticList.PopLast()
            mobjArticItems.Remove(PopLast.Key)
        End If
        Exit Function
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PopLast", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Unlike PopFirst, an absent artic raises; the node is unlinked from the GmpList, then its key
    ''' is dropped.
    ''' </summary>
    Public Sub Remove(ByRef Artic As GmpArtic)
        On Error GoTo ErrHandler
        Dim ArticItem As GmpListItem
        If Contains(Artic) Then
            ArticItem = mobjArticItems(Artic.Key)
            mobjArticList.Remove(ArticItem)
            mobjArticItems.Remove(Artic.Key)
        Else
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_NOT_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
        End If
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Remove", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Works in three phases: refuse a self-join, reject any key already here before anything moves
    ''' so a failure leaves both lists as they were, then splice and register the new nodes.
    ''' </summary>
    Public Sub JoinBefore(ByRef ArticList As GmpArticList)
        On Error GoTo ErrHandler
        Dim ListItem As GmpListItem
        Dim FillStop As GmpListItem
        Dim Artic As GmpArtic
        If (ArticList Is Me) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_SELF_JOIN_ARTIC_LISTS, strCOMPONENT_NAME)
        End If
        For Each ListItem In ArticList.ArticList
            If Me.Contains(CType(ListItem.Data, GmpArtic)) Then
                TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_ALREADY_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
            End If
        Next
        ' Remembers this list's old first node as the point where the walk below must stop.
        FillStop = Me.mobjArticList.First
        Me.mobjArticList.JoinBefore(ArticList.ArticList)
        ' update the hashtable
        ListItem = Me.mobjArticList.First
        Do Until (ListItem Is FillStop)
            Artic = ListItem.Data
            ' Catches a key that would repeat among the spliced nodes before Hashtable.Add sees
            ' it.
            If Me.Contains(Artic) Then
                TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_ALREADY_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
            End If
            Me.mobjArticItems.Add(Artic.Key, ListItem)
            ListItem = ListItem.Succ
        Loop
        ' The donor's nodes now live in this list, so its own list and Hashtable are emptied.
        ArticList.Reset_Renamed()
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "JoinBefore", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Mirror of JoinBefore at the tail: the walk starts at the new Last and follows Pred back to
    ''' the old Last.
    ''' </summary>
    Public Sub JoinAfter(ByRef ArticList As GmpArticList)
        On Error GoTo ErrHandler
        Dim ListItem As GmpListItem
        Dim FillStop As GmpListItem
        Dim Artic As GmpArtic
        If (ArticList Is Me) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_SELF_JOIN_ARTIC_LISTS, strCOMPONENT_NAME)
        End If
        For Each ListItem In ArticList.ArticList
            If Me.Contains(CType(ListItem.Data, GmpArtic)) Then
                TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_ALREADY_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
            End If
        Next
        FillStop = Me.mobjArticList.Last
        Me.mobjArticList.JoinAfter(ArticList.ArticList)
        ' update the hashtable
        ListItem = Me.mobjArticList.Last
        Do Until (ListItem Is FillStop)
            Artic = ListItem.Data
            If Me.Contains(Artic) Then
                TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_ALREADY_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
            End If
            Me.mobjArticItems.Add(Artic.Key, ListItem)
            ListItem = ListItem.Pred
        Loop
        ArticList.Reset_Renamed()
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "JoinAfter", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Function Split_Renamed(ByRef SplitArtic As GmpArtic, ByRef SplitPos As GmpGraphManager.GmpListPos) As GmpArticList
        On Error GoTo ErrHandler
        Split_Renamed = Nothing
        TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NOT_IMPLEMENTED, strCOMPONENT_NAME)
        Exit Function
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Split", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Only the GmpList is reordered; the key-to-node Hashtable is not rebuilt.
    ''' </summary>
    Public Sub Reverse()
        On Error GoTo ErrHandler
        mobjArticList.Reverse()
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Reverse", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub ReverseBetween(ByRef Artic1 As GmpArtic, ByRef Artic2 As GmpArtic)
        On Error GoTo ErrHandler
        Dim Item1 As GmpListItem
        Dim Item2 As GmpListItem
        ' Or rather than OrElse, so both Contains calls run; either artic missing raises.
        If Not Contains(Artic1) Or Not Contains(Artic2) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_ARTIC_NOT_PRESENT_IN_ARTIC_LIST, strCOMPONENT_NAME)
        Else
            Item1 = mobjArticItems(Artic1.Key)
            Item2 = mobjArticItems(Artic2.Key)
            mobjArticList.ReverseBetween(Item1, Item2)
        End If
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReverseBetween", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' The Nothing guards let Clear run on an instance whose containers have already been dropped.
    ''' </summary>
    Public Sub Clear()
        On Error GoTo ErrHandler
        If (mobjArticItems IsNot Nothing) Then
            mobjArticItems.Clear()
        End If
        If (mobjArticList IsNot Nothing) Then
            mobjArticList.Clear()
        End If
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Each artic is handed in current order to InsertLast on a fresh GmpArticList, so the result
    ''' has its own GmpList and its own Hashtable.
    ''' </summary>
    Public Function Copy() As GmpArticList
        On Error GoTo ErrHandler
        Dim ListItem As GmpListItem
        Dim Artic As GmpArtic
        Dim CopyList As GmpArticList
        CopyList = New GmpArticList
        For Each ListItem In mobjArticList
            Artic = ListItem.Data
            CopyList.InsertLast(Artic)
        Next
        Copy = CopyList
        Exit Function
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Copy", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Without a comparer, artics are compared by MSortHelper.CompareArticsByIndex; Reverse goes
    ''' through to GmpList.Sort either way, and the Hashtable is left untouched.
    ''' </summary>
    Public Sub Sort(Optional ByRef CompareArtics As CustomCompare = Nothing, Optional ByRef Reverse As Boolean = False)
        On Error GoTo ErrHandler
        If (CompareArtics Is Nothing) Then
            mobjArticList.Sort(AddressOf MSortHelper.CompareArticsByIndex, Reverse)
        Else
            mobjArticList.Sort(CompareArtics, Reverse)
        End If
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Sort", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' The work is done by MSortHelper.OrderArticListByMap, which receives this list, the map and
    ''' the Reverse flag.
    ''' </summary>
    Public Sub Order(ByRef ArticMap As GmpArticMap, Optional ByRef Reverse As Boolean = False)
        On Error GoTo ErrHandler
        MSortHelper.OrderArticListByMap(Me, ArticMap, Reverse)
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Order", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

End Class

Option Strict On
Option Explicit On

''' <summary>
''' Keeps an ordered GmpList of graphs alongside a Hashtable from each Graph.Key to the GmpListItem
''' that holds it. Every method that adds or removes a graph must update both, because lookups go
''' through the table and order comes from the list. Because the table uses the key, a key may
''' appear only once, so two graph objects with the same Key cannot both be held.
''' </summary>
Public Class GmpGraphList
    Implements IEnumerable

#Region " Private Constants "

    'The name used by the error manager to identify this component
    Private Const strCOMPONENT_NAME As String = "GmpGraphList"

#End Region

#Region " Private Variables "

    'The underlying GmpList object
    Private mobjGraphList As GmpList

    'This hashtable stores key references to Graphs
    Private mobjGraphItems As Hashtable

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Both containers are created here, and every member except Clear assumes neither is Nothing.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        On Error GoTo ErrLabel

        'Create list objects
        mobjGraphList = New GmpList
        mobjGraphItems = New Hashtable

        Exit Sub
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub New()
        ' Runs the initialiser so the list and table exist before any other member can be called.
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Clear has to run before the fields are set to Nothing, since it works through both
    ''' containers.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()

        On Error GoTo ErrLabel

        'Clear the list
        Me.Clear()

        'Set lists to nothing
        mobjGraphList = Nothing
        mobjGraphItems = Nothing

        Exit Sub
' Unlike every other handler in this class, this one displays the saved error instead of raising
' it again, so a failure here does not reach the caller.
ErrLabel:
        'Save error information and display the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        MGlobals.TheErrorManager.DisplaySavedErrAsException()
    End Sub

#End Region

#Region " Friend Methods "

    ''' <summary>
    ''' Called on the donor list after a join. The donor's items now belong to the receiving list,
    ''' so its table entries must go too, or Contains would still report them.
    ''' </summary>
    Friend Sub Reset_Renamed()

        'Sets the object to its default state, usually called after the GraphList has been
        'cleared and the individual Graphs moved to a new GraphList
        'Removes all Graphs from the list and hash table, but does not destroy them
        'Raises error numbers defined in the Enumerators section

        On Error GoTo ErrLabel

        'Reset the list
        mobjGraphList.ResetList()

        'Clear hash table
        mobjGraphItems.Clear()

        Exit Sub
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Reset", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)

    End Sub

#End Region

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator

        On Error GoTo ErrLabel

        'Returns an enumerator which may be used to Walk list, 'Next' method returns
        'GmpGraph objects, the 'Current' method returns GmpListItem objects, and the
        'Reset method returns GmpGraph objects
        Return New CListWalker(mobjGraphList, False)

        Exit Function
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GetEnumerator", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Friend ReadOnly Property GraphList() As GmpList
        Get

            On Error GoTo ErrLabel

            'Return list
            GraphList = mobjGraphList

            Exit Property
ErrLabel:
            'Save error information and raise the error
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GraphList(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get

            On Error GoTo ErrLabel

            'Return number of items in list
            Count = mobjGraphList.Count

            Exit Property
ErrLabel:
            'Save error information and raise the error
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    ''' <summary>
    ''' Position goes straight to GmpList.Item. A missing item gives Nothing rather than an error.
    ''' </summary>
    Default Public ReadOnly Property Graph(ByVal Position As Integer) As GmpGraph
        Get

            Dim ListItem As GmpListItem

            On Error GoTo ErrLabel

            'Returns the Graph object in the supplied position in the list - vPos
            'specifies the position by name or index (1 to .Count)
            'Raises error numbers defined in the Enumerators section

            'Get the GmpListItem and return the associated GmpGraph
            ListItem = mobjGraphList.Item(Position)
            ' An empty slot maps to Nothing instead of failing on ListItem.Data.
            If ListItem Is Nothing Then
                Graph = Nothing
            Else
                Graph = CType(ListItem.Data, GmpGraph)
            End If

            Exit Property
ErrLabel:
            'Save error information and raise the error
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property First() As GmpGraph
        Get

            On Error GoTo ErrLabel

            'Returns the first Graph object in the list
            If mobjGraphList.Count > 0 Then
                ' The Count test means ReadFirst is never called on an empty list; an empty list
                ' yields Nothing.
                First = CType(mobjGraphList.ReadFirst, GmpGraph)
            Else
                First = Nothing
            End If

            Exit Property
ErrLabel:
            'Save error information and raise the error
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "First(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property Last() As GmpGraph
        Get

            On Error GoTo ErrLabel

            'Returns the Last Graph object in the list
            If mobjGraphList.Count > 0 Then
                ' The Count test means ReadLast is never called on an empty list; an empty list
                ' yields Nothing.
                Last = CType(mobjGraphList.ReadLast, GmpGraph)
            Else
                Last = Nothing
            End If

            Exit Property
ErrLabel:
            'Save error information and raise the error
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Last(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    ''' <summary>
    ''' A graph not held by this list is an error (5002), while the last graph simply has no
    ''' successor and yields Nothing.
    ''' </summary>
    Public ReadOnly Property Succ(ByVal Graph As GmpGraph) As GmpGraph
        Get

            Dim ListItem As GmpListItem

            On Error GoTo ErrLabel

            'Returns the Graph object in the list succeeding the Graph object, vGraph
            If Me.Contains(Graph) Then

                'Get the corresponding GmpListItem
                ListItem = CType(mobjGraphItems.Item(Graph.Key), GmpListItem)

                'Get the item's successor
                ListItem = ListItem.Succ
                ' Reaching past the last item gives Nothing here, not an error.
                If ListItem Is Nothing Then
                    Succ = Nothing
                Else
                    Succ = CType(ListItem.Data, GmpGraph)
                End If
            Else
                'This item is not in this Graph list
                Succ = Nothing
                MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_NOT_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
            End If

            Exit Property
ErrLabel:
            'Save error information and raise the error
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Succ(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    ''' <summary>
    ''' A graph not held by this list is an error (5002), while the first graph simply has no
    ''' predecessor and yields Nothing.
    ''' </summary>
    Public ReadOnly Property Pred(ByVal Graph As GmpGraph) As GmpGraph
        Get

            Dim ListItem As GmpListItem

            On Error GoTo ErrLabel

            'Returns the Graph object in the list preceding the Graph object, vGraph
            If Me.Contains(Graph) Then

                'Get the corresponding GmpListItem
                ListItem = CType(mobjGraphItems.Item(Graph.Key), GmpListItem)

                'Get the item's predcessor
                ListItem = ListItem.Pred
                ' Stepping before the first item gives Nothing here, not an error.
                If ListItem Is Nothing Then
                    Pred = Nothing
                Else
                    Pred = CType(ListItem.Data, GmpGraph)
                End If
            Else
                'This item is not in this Graph list
                Pred = Nothing
                MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_NOT_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
            End If

            Exit Property
ErrLabel:
            'Save error information and raise the error
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Pred(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    ''' <summary>
    ''' Unlike Succ, the wrap-around is left to GmpList.CyclicSucc, so for a graph in the list
    ''' Nothing can only come back from there.
    ''' </summary>
    Public ReadOnly Property CyclicSucc(ByVal Graph As GmpGraph) As GmpGraph
        Get

            Dim ListItem As GmpListItem

            On Error GoTo ErrLabel

            'Returns the Graph object in the list succeeding the Graph but treats the list as
            'Cyclic i.e. the Successor of the last item is the first item
            If Me.Contains(Graph) Then

                'Get the corresponding GmpListItem
                ListItem = CType(mobjGraphItems.Item(Graph.Key), GmpListItem)

                'Get the item's successor
                ListItem = mobjGraphList.CyclicSucc(ListItem)
                If ListItem Is Nothing Then
                    CyclicSucc = Nothing
                Else
                    CyclicSucc = CType(ListItem.Data, GmpGraph)
                End If
            Else
                'This item is not in this Graph list
                CyclicSucc = Nothing
                MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_NOT_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
            End If

            Exit Property
ErrLabel:
            'Save error information and raise the error
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicSucc(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    ''' <summary>
    ''' Unlike Pred, the wrap-around is left to GmpList.CyclicPred, so for a graph in the list
    ''' Nothing can only come back from there.
    ''' </summary>
    Public ReadOnly Property CyclicPred(ByVal Graph As GmpGraph) As GmpGraph
        Get

            Dim ListItem As GmpListItem

            On Error GoTo ErrLabel

            'Returns the Graph object in the list preceding the Graph but treats the list as
            'Cyclic i.e. the Predecessor the first item is the last item
            If Me.Contains(Graph) Then

                'Get the corresponding GmpListItem
                ListItem = CType(mobjGraphItems.Item(Graph.Key), GmpListItem)

                'Get the item's predecessor
                ListItem = mobjGraphList.CyclicPred(ListItem)
                If ListItem Is Nothing Then
                    CyclicPred = Nothing
                Else
                    CyclicPred = CType(ListItem.Data, GmpGraph)
                End If
            Else
                'This item is not in this Graph list
                CyclicPred = Nothing
                MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_NOT_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
            End If

            Exit Property
ErrLabel:
            'Save error information and raise the error
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicPred(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    ''' <summary>
    ''' The rank is looked up on the GmpList by the graph itself, not by its list item. If the graph
    ''' is not held, nothing is assigned and the result stays 0.
    ''' </summary>
    Public ReadOnly Property Rank(ByVal Graph As GmpGraph) As Integer
        Get

            On Error GoTo ErrLabel

            'Returns the rank of the supplied Graph in the list
            If Me.Contains(Graph) Then
                ' Membership is checked first so that an unknown graph reports 5002 rather than
                ' whatever GmpList.Rank would do.
                Rank = mobjGraphList.Rank(Graph)
            Else
                'This item is not in this Graph list
                MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_NOT_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
            End If

            Exit Property
ErrLabel:
            'Save error information and raise the error
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Rank(Get)", False)
            MGlobals.TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

#Region " Add/Remove Methods "

    ''' <summary>
    ''' Membership is by Key only. A Nothing graph fails on Graph.Key, and a Nothing key fails in
    ''' Hashtable.ContainsKey; either way the error goes through the handler and is raised again.
    ''' </summary>
    Public Function Contains(ByRef Graph As GmpGraph) As Boolean

        'Returns True if the Graph object has been added to the list, False otherwise
        On Error GoTo ErrLabel

        Return mobjGraphItems.ContainsKey(Graph.Key)

        Exit Function
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Contains", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Sub InsertFirst(ByRef Graph As GmpGraph)

        Dim objListItem As GmpListItem

        'Inserts the GmpGraph in the first position in the list
        'Raises error numbers defined in the Enumerators section
        On Error GoTo ErrLabel

        'Check that the Graph isn't already in the list
        If Me.Contains(Graph) Then
            ' 5001 means the graph is already in the list. The check must come before
            ' Hashtable.Add, which would otherwise throw on the duplicate key after the list had
            ' already been changed.
            MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_ALREADY_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        'insert the graph
        objListItem = mobjGraphList.InsertFirst(Graph)

        'add to hash table
        mobjGraphItems.Add(Graph.Key, objListItem)

        Exit Sub
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertFirst", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub InsertLast(ByRef Graph As GmpGraph)

        Dim objListItem As GmpListItem

        'Inserts the GmpGraph in the last position in the list
        'Raises error numbers defined in the Enumerators section
        On Error GoTo ErrLabel

        'Check that the Graph isn't already in the list
        If Me.Contains(Graph) Then
            ' 5001 means the graph is already in the list. The check must come before
            ' Hashtable.Add, which would otherwise throw on the duplicate key after the list had
            ' already been changed.
            MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_ALREADY_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        'insert the graph
        objListItem = mobjGraphList.InsertLast(Graph)

        'add to hash table
        mobjGraphItems.Add(Graph.Key, objListItem)

        Exit Sub
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertLast", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub InsertBefore(ByRef Graph As GmpGraph, ByRef Before As GmpGraph)

        Dim objListItem As GmpListItem
        Dim objBeforeItem As GmpListItem

        On Error GoTo ErrLabel

        'Check that the Graph isn't already in the list
        If Me.Contains(Graph) Then
            ' Graph is checked before Before. Passing the same graph as both, when it is in the
            ' list, therefore reports 5001, not 5002.
            MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_ALREADY_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        'Check that vBefore is in list
        If Not Me.Contains(Before) Then
            MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_NOT_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
            Exit Sub
        Else
            ' The anchor's list item, not the graph, is what GmpList.InsertBefore needs.
            objBeforeItem = CType(mobjGraphItems.Item(Before.Key), GmpListItem)
        End If

        'Call GmpList.InsertBefore to add the Graph object in the position
        'before the item corresponding to the Graph object, vBefore
        objListItem = mobjGraphList.InsertBefore(Graph, objBeforeItem)

        'add to hash table
        mobjGraphItems.Add(Graph.Key, objListItem)

        Exit Sub
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertBefore", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub InsertAfter(ByRef Graph As GmpGraph, ByRef After As GmpGraph)

        Dim objListItem As GmpListItem
        Dim objAfterItem As GmpListItem

        'Inserts the Graph object in the position after the item corresponding
        'to the Graph object, vAfter
        'Raises error numbers defined in the Enumerators section
        On Error GoTo ErrLabel

        'Check that the Graph isn't already in the list
        If Me.Contains(Graph) Then
            ' Graph is checked before After. Passing the same graph as both, when it is in the
            ' list, therefore reports 5001, not 5002.
            MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_ALREADY_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        'Check that vAfter is in list
        If Not Me.Contains(After) Then
            MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_NOT_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
            Exit Sub
        Else
            ' The anchor's list item, not the graph, is what GmpList.InsertAfter needs.
            objAfterItem = CType(mobjGraphItems.Item(After.Key), GmpListItem)
        End If

        'Call GmpList.InsertAfter to add the Graph object in the position
        'after the item corresponding to the Graph object, vAfter
        objListItem = mobjGraphList.InsertAfter(Graph, objAfterItem)

        'add to hash table
        mobjGraphItems.Add(Graph.Key, objListItem)

        Exit Sub
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertAfter", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Only the position changes; the graph keeps the same list item, so its table entry needs no
    ''' update.
    ''' </summary>
    Public Sub MoveFirst(ByRef Graph As GmpGraph)

        Dim objListItem As GmpListItem

        'Moves the item representing the Graph object to the first position in the list
        'If the Graph is not contained in the list,
        'Raises error numbers defined in the Enumerators section
        On Error GoTo ErrLabel

        'Check that the Graph is already in the list
        If Not Me.Contains(Graph) Then
            MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_NOT_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
            Exit Sub
        Else
            'look up the GmpListItem object assosiated with vGraph
            objListItem = CType(mobjGraphItems.Item(Graph.Key), GmpListItem)
        End If

        'Move the item to the first position
        mobjGraphList.MoveFirst(objListItem)

        Exit Sub
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveFirst", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Only the position changes; the graph keeps the same list item, so its table entry needs no
    ''' update.
    ''' </summary>
    Public Sub MoveLast(ByRef Graph As GmpGraph)

        Dim objListItem As GmpListItem

        'Moves the item representing the Graph object to the last position in the list
        'If the Graph is not contained in the list,
        'Raises error numbers defined in the Enumerators section
        On Error GoTo ErrLabel

        'Check that the Graph is already in the list
        If Not Me.Contains(Graph) Then
            MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_NOT_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
            Exit Sub
        Else
            'look up the GmpListItem object assosiated with vGraph
            objListItem = CType(mobjGraphItems.Item(Graph.Key), GmpListItem)
        End If

        'Move the item to the last position
        mobjGraphList.MoveLast(objListItem)

        Exit Sub
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveLast", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Both graphs must already be in the list, and either one missing gives 5002.
    ''' </summary>
    Public Sub MoveBefore(ByRef Graph As GmpGraph, ByRef Before As GmpGraph)

        Dim objListItem As GmpListItem
        Dim objBeforeItem As GmpListItem

        'Moves the item representing the Graph object to the position before
        'the item corresponding to the Graph object, vBefore
        'If the Graph is not contained in the list,
        'Raises error numbers defined in the Enumerators section
        On Error GoTo ErrLabel

        'Check that the Graph is already in the list
        If Not Me.Contains(Graph) Then
            MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_NOT_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        'Check that vBefore is in list
        If Not Me.Contains(Before) Then
            MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_NOT_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        'get the GmpListItem for Graph and Before
        objListItem = CType(mobjGraphItems.Item(Graph.Key), GmpListItem)
        objBeforeItem = CType(mobjGraphItems.Item(Before.Key), GmpListItem)

        'Call GmpList.MoveBefore to move the item before
        mobjGraphList.MoveBefore(objListItem, objBeforeItem)

        Exit Sub
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveBefore", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Both graphs must already be in the list, and either one missing gives 5002.
    ''' </summary>
    Public Sub MoveAfter(ByRef Graph As GmpGraph, ByRef After As GmpGraph)

        Dim objListItem As GmpListItem
        Dim objAfterItem As GmpListItem

        'Moves the item representing the Graph object to the position after the
        'item corresponding to the Graph object, vAfter
        'If the Graph is not contained in the list,
        'Raises error numbers defined in the Enumerators section
        On Error GoTo ErrLabel

        'Check that the Graph is already in the list
        If Not Me.Contains(Graph) Then
            MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_NOT_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        'Check that vAfter is in list
        If Not Me.Contains(After) Then
            MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_NOT_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        'get the GmpListItem for Graph and After
        objListItem = CType(mobjGraphItems.Item(Graph.Key), GmpListItem)
        objAfterItem = CType(mobjGraphItems.Item(After.Key), GmpListItem)

        'Move
        mobjGraphList.MoveAfter(objListItem, objAfterItem)

        Exit Sub
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveAfter", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Returns Nothing on an empty list instead of raising. The table entry is removed using the
    ''' key of the graph that came back.
    ''' </summary>
    Public Function PopFirst() As GmpGraph

        Dim objGraph As GmpGraph

        'Process: Removes the first item in the list and returns
        'the corresponding GmpGraph object
        'Inputs:      none
        'Outputs:     none
        'Returns:     The first GmpGraph object in the list.  The GmpGraph 'object is not
        '             destroyed, just removed from the list
        '
        'Dependencies: GmpList:
        '                   PopFirst, Count

        On Error GoTo ErrLabel

        'check that the list is not empty
        If mobjGraphList.Count = 0 Then
            Return Nothing
        Else
            'call GmpList.PopFirst to remove the first item in the
            'list and return the corresponding GmpItem object
            objGraph = CType(mobjGraphList.PopFirst(), GmpGraph)

            'remove the item's key from the hash table
            mobjGraphItems.Remove(objGraph.Key)
            Return objGraph
        End If

        Exit Function
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PopFirst", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)

    End Function

    ''' <summary>
    ''' Returns Nothing on an empty list instead of raising. The table entry is removed using the
    ''' key of the graph that came back.
    ''' </summary>
    Public Function PopLast() As GmpGraph

        Dim objGraph As GmpGraph

        'Process: Removes the last item in the list and returns
        'the corresponding GmpGraph object
        'Inputs:      none
        'Outputs:     none
        'Returns:     The last GmpGraph object in the list.  The GmpGraph object is not
        '             destroyed, just removed from the list
        '
        'Dependencies: GmpList:
        '                     PopLast, Count

        On Error GoTo ErrLabel

        'check that the list is not empty
        If mobjGraphList.Count = 0 Then
            Return Nothing
        Else
            'call GmpList.PopLast to remove the last item in the
            'list and return the corresponding GmpItem object
            objGraph = CType(mobjGraphList.PopLast(), GmpGraph)

            'remove the item's key from the hash table
            mobjGraphItems.Remove(objGraph.Key)
            Return objGraph
        End If

        Exit Function
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PopLast", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)

    End Function

    Public Sub Remove(ByRef Graph As GmpGraph)

        Dim objListItem As GmpListItem

        On Error GoTo ErrLabel

        'Removes the item corresponding to the Graph object from the list
        If Me.Contains(Graph) Then
            ' The list item has to be fetched from the table before the key is removed below,
            ' since the list removal needs it.
            objListItem = CType(mobjGraphItems.Item(Graph.Key), GmpListItem)

            'call GmpList.Remove to remove the item
            mobjGraphList.Remove(objListItem)

            'remove the item's key from the hash table
            mobjGraphItems.Remove(Graph.Key)

        Else
            'This item is not in this Graph list
            MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_NOT_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
        End If

        Exit Sub
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Remove", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
    End Sub

#End Region

#Region " Join/Split Methods "

    ''' <summary>
    ''' Moves every graph from GraphList to the front of this list and leaves GraphList empty. The
    ''' graphs themselves are not copied.
    ''' </summary>
    Public Sub JoinBefore(ByRef GraphList As GmpGraphList)

        Dim objGraph As GmpGraph
        Dim NewLast As GmpListItem
        Dim objListItem As GmpListItem

        'Joins the GraphList parameter before the GmpGraphList object on which this
        'method is called - vGraphList
        'Requires the GmpGraphList parameter to be a separate graph list
        On Error GoTo ErrLabel

        'make sure that vGraphList is not the list object we are
        'joining the objects to
        'Raises error numbers defined in the Enumerators section
        If GraphList Is Me Then
            ' Joining a list to itself is rejected (5003), because the final Reset on the donor
            ' would then empty this list as well.
            MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_SELF_JOIN_GRAPH_LISTS, strCOMPONENT_NAME)
        End If

        'check that none of the Graphs is already in this list before the lists are joined
        For Each objListItem In GraphList.GraphList
            objGraph = CType(objListItem.Data, GmpGraph)
            If Me.Contains(objGraph) Then
                MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_ALREADY_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
                Exit Sub
            End If
        Next

        'find the new last item
        NewLast = mobjGraphList.First

        'call GmpList.JoinBefore to join the objects' lists
        mobjGraphList.JoinBefore(GraphList.GraphList)

        ' After the join the donor's items come first. Walking from the new first item until the
        ' old first item visits exactly those. Example: this list A,B and donor X,Y become
        ' X,Y,A,B, and the walk records X and Y and stops at A. If the old First was Nothing, the
        ' walk runs until Succ returns Nothing.
        objListItem = mobjGraphList.First

        'loop from the first item to the new last of the list and copy the
        'new items to the hash table
        Do Until objListItem Is NewLast
            'get the GmpGraph
            objGraph = CType(objListItem.Data, GmpGraph)

            'check that the Graph isn't already in this list
            'Raises error numbers defined in the Enumerators section
            If Me.Contains(objGraph) Then
                ' This test also sees keys added earlier in this loop, so two donor graphs with
                ' the same key are caught.
                MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_ALREADY_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
            End If

            'add the item to the hash table
            mobjGraphItems.Add(objGraph.Key, objListItem)

            objListItem = objListItem.Succ

        Loop

        'reset the list object to be joined
        GraphList.Reset_Renamed()

        Exit Sub
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "JoinBefore", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Moves every graph from GraphList to the end of this list and leaves GraphList empty. The
    ''' graphs themselves are not copied.
    ''' </summary>
    Public Sub JoinAfter(ByRef GraphList As GmpGraphList)

        Dim objGraph As GmpGraph
        Dim NewLast As GmpListItem
        Dim objListItem As GmpListItem

        'Joins the GraphList parameter after the GmpGraphList object on which this
        'method is called - vGraphList
        'Requires the GmpGraphList parameter to be a separate graph list
        'Raises error numbers defined in the Enumerators section
        On Error GoTo ErrLabel

        'make sure that vGraphList is not the list object we are
        'joining the objects to
        If GraphList Is Me Then
            ' Joining a list to itself is rejected (5003), because the final Reset on the donor
            ' would then empty this list as well.
            MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_SELF_JOIN_GRAPH_LISTS, strCOMPONENT_NAME)
        End If

        'check that none of the Graphs is already in this list before the lists are joined
        For Each objListItem In GraphList.GraphList
            objGraph = CType(objListItem.Data, GmpGraph)
            If Me.Contains(objGraph) Then
                MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_ALREADY_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
            End If
        Next

        'find the new last item
        NewLast = mobjGraphList.Last

        'call GmpList.JoinAfter to join the objects' lists
        mobjGraphList.JoinAfter(GraphList.GraphList)

        ' After the join the donor's items come last. Walking back from the new last item until
        ' the old last item visits exactly those. Example: this list A,B and donor X,Y become
        ' A,B,X,Y, and the walk records Y and X and stops at B. If the old Last was Nothing, the
        ' walk runs until Pred returns Nothing.
        objListItem = mobjGraphList.Last

        'loop from the last item back to the old last of the list and copy the
        'new items to the hash table
        Do Until objListItem Is NewLast
            'get the GmpGraph
            objGraph = CType(objListItem.Data, GmpGraph)

            'check that the Graph isn't already in this list
            'Raises error numbers defined in the Enumerators section
            If Me.Contains(objGraph) Then
                MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_ALREADY_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
            End If

            'add the item to the hash table
            mobjGraphItems.Add(objGraph.Key, objListItem)

            objListItem = objListItem.Pred

        Loop

        'reset the list object to be joined
        GraphList.Reset_Renamed()

        Exit Sub
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "JoinAfter", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Always raises 5064, and the result is Nothing.
    ''' </summary>
    Public Function Split_Renamed(ByRef SplitGraph As GmpGraph, ByRef SplitPos As GmpGraphManager.GmpListPos) As GmpGraphList
        'Splitting is not supported by this Class
        On Error GoTo ErrLabel

        'Raise a "wrong method call" error if Split is called
        'Raises error numbers defined in the Enumerators section
        Split_Renamed = Nothing
        MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NOT_IMPLEMENTED, strCOMPONENT_NAME)
        Exit Function
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Split", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)

    End Function

#End Region

#Region " Reverse/Clear/Copy Methods "

    Public Sub Reverse()

        On Error GoTo ErrLabel

        'Reverses the order of the items in the list
        mobjGraphList.Reverse()

        Exit Sub
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Reverse", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub ReverseBetween(ByRef Graph1 As GmpGraph, ByRef Graph2 As GmpGraph)

        Dim Graph1Item As GmpListItem
        Dim Graph2Item As GmpListItem

        'Reverses the order of the subset of items between the two Graph objects
        'parameters
        'Raises error numbers defined in the Enumerators section
        On Error GoTo ErrLabel

        'Check that the Graph is already in the list
        'Check that vGraph2 is already in the list
        If Not Me.Contains(Graph1) Or Not Me.Contains(Graph2) Then
            MGlobals.TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_NOT_PRESENT_IN_GRAPH_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        'look up the GmpListItem objects assosiated with vGraph1 & vGraph2
        Graph1Item = CType(mobjGraphItems.Item(Graph1.Key), GmpListItem)
        Graph2Item = CType(mobjGraphItems.Item(Graph2.Key), GmpListItem)

        'Reverse between
        mobjGraphList.ReverseBetween(Graph1Item, Graph2Item)

        Exit Sub
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReverseBetween", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' The Nothing checks let Clear run even after Class_Terminate_Renamed has released the
    ''' containers.
    ''' </summary>
    Public Sub Clear()

        On Error GoTo ErrLabel

        'remove all items from the list and the hash table

        If Not mobjGraphItems Is Nothing Then
            mobjGraphItems.Clear()
        End If

        If Not mobjGraphList Is Nothing Then
            mobjGraphList.Clear()
        End If

        Exit Sub
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' The copy is a new list and table holding the same GmpGraph objects in the same order.
    ''' Changes to a graph show through both lists.
    ''' </summary>
    Public Function Copy() As GmpGraphList

        Dim objListCopy As GmpGraphList
        Dim objGraph As GmpGraph
        Dim objListItem As GmpListItem

        'Returns a copy of the current GmpGraphList object
        On Error GoTo ErrLabel

        'create a new copy
        objListCopy = New GmpGraphList

        'loop through the items and add them to the list
        For Each objListItem In mobjGraphList

            'get corresponding GmpGraph
            objGraph = CType(objListItem.Data, GmpGraph)

            'put the graph in the new list
            objListCopy.InsertLast(objGraph)
        Next

        'return the list
        Copy = objListCopy

        Exit Function
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Copy", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
    End Function

#End Region

#Region " Order Methods "

    ''' <summary>
    ''' Inside this method Reverse names the Boolean parameter, not the Reverse method. The
    ''' comparison passed on always receives the graphs held by this list.
    ''' </summary>
    Public Sub Sort(Optional ByRef CompareGraphs As CustomCompare = Nothing, Optional ByRef Reverse As Boolean = False)

        'Sorts the items in the list according to the logic contained in the comparison function
        'parameter (with the resulting order being reversed if the Reverse method parameter
        'is set to True), the comparison function must accept two GraphItemIndex objects which
        'each contain a GmpGraph.  If the function is NOT passed a method handle, then the
        'default logic is to sort by descending graph size
        'Raises error numbers defined in the Enumerators section
        On Error GoTo ErrLabel

        'Sort
        If CompareGraphs Is Nothing Then
            ' With no comparison given, MSortHelper.CompareGraphsBySize is used.
            mobjGraphList.Sort(New CustomCompare(AddressOf MSortHelper.CompareGraphsBySize), Reverse)
        Else
            mobjGraphList.Sort(CompareGraphs, Reverse)
        End If

        Exit Sub
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Sort", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Inside this method Reverse names the Boolean parameter, not the Reverse method. The
    ''' reordering itself is done by MSortHelper on this list.
    ''' </summary>
    Public Sub Order(ByRef GraphMap As GmpGraphMap, Optional ByRef Reverse As Boolean = False)

        'Reorders the items in the GraphList according to the order of the corresponding
        'items in GraphMap, if vReverse = True, the list order is reversed
        'Raises error numbers defined in the Enumerators section

        On Error GoTo ErrLabel

        'Order
        MSortHelper.OrderGraphListByMap(Me, GraphMap, Reverse)

        Exit Sub
ErrLabel:
        'Save error information and raise the error
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Order", False)
        MGlobals.TheErrorManager.ReRaiseSavedErr(False)
    End Sub

#End Region

End Class

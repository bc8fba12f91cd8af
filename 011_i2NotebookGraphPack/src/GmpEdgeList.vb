' Keeps an ordered sequence of graph edges and can also find any edge's place in that sequence by
' its key. A GmpList holds the edges in order, and a Hashtable maps each edge's Key to the
' GmpListItem node that holds it, so neighbour queries, moves and removals reach the node without
' walking the list. Every insert, pop, remove and join updates both structures together, so a key
' in the table always points at a node currently in this list. Each routine jumps to its L0 label
' on any error, records it with TheErrorManager under this component's name and the routine name,
' then raises it again for the caller.
Option Strict On
Option Explicit On
''' <summary>
''' Implementing IEnumerable lets callers use For Each over an edge list. The enumerator walks the
''' underlying GmpList in its current order.
''' </summary>
Public Class GmpEdgeList
    Implements System.Collections.IEnumerable
    '## ------------------------------------------------------------------------------------------------
    ' "Constants"
    '
    Private Const strCOMPONENT_NAME As String = "GmpEdgeList"
    '
    '## ------------------------------------------------------------------------------------------------
    ' Class-wide variables
    '
    Private mobjEdgeList As GmpList
    ''' <summary>
    ''' Maps Edge.Key to the GmpListItem holding that edge. Membership is decided by key, so two
    ''' edge objects with equal keys count as the same edge and cannot both be stored.
    ''' </summary>
    Private mobjEdgeItems As Hashtable
    '
    '## ------------------------------------------------------------------------------------------------
    ' COM Interface Procedures
    '
    Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' The normal path leaves through Exit Function before L0. Only an error reaches the
        ' save-and-reraise block.
        On Error GoTo L0
        '
        GetEnumerator = New CListWalker(mobjEdgeList, False) ' Use a generic list walker
        '
        Exit Function
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "GetEnumerator", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Function
    '
    '## ------------------------------------------------------------------------------------------------
    ' Properties
    '
    Friend ReadOnly Property EdgeList() As GmpList
        Get
            On Error GoTo L0
            '
            EdgeList = mobjEdgeList
            '
            Exit Property
L0:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "EdgeList(Get)", False)
            TheErrorManager().ReRaiseSavedErr(False)
            '
        End Get
    End Property
    '
    Public ReadOnly Property Count() As Integer
        Get
            On Error GoTo L0
            '
            Count = mobjEdgeList.Count
            '
            Exit Property
L0:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Count(Get)", False)
            TheErrorManager().ReRaiseSavedErr(False)
            '
        End Get
    End Property
    '
    Public ReadOnly Property First() As GmpEdge
        Get
            On Error GoTo L0
            '
            If mobjEdgeList.Count > 0 Then
                First = CType(mobjEdgeList.ReadFirst, GmpEdge)
            Else
                First = Nothing
            End If
            '
            Exit Property
L0:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "First(Get)", False)
            TheErrorManager().ReRaiseSavedErr(False)
            '
        End Get
    End Property
    '
    Public ReadOnly Property Last() As GmpEdge
        Get
            On Error GoTo L0
            '
            If mobjEdgeList.Count > 0 Then
                Last = CType(mobjEdgeList.ReadLast, GmpEdge)
            Else
                Last = Nothing
            End If
            '
            Exit Property
L0:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Last(Get)", False)
            TheErrorManager().ReRaiseSavedErr(False)
            '
        End Get
    End Property
    '
    Default Public ReadOnly Property Edge(ByVal Position As Integer) As GmpEdge
        Get
            ' Holds the node found at Position. Its Data is cast back to GmpEdge only when a node
            ' exists.
            Dim objItem As GmpListItem
            '
            On Error GoTo L0
            '
            objItem = mobjEdgeList(Position)
            If objItem Is Nothing Then
                Edge = Nothing
            Else
                Edge = CType(objItem.Data, GmpEdge)
            End If
            '
            Exit Property
L0:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Edge(Get)", False)
            TheErrorManager().ReRaiseSavedErr(False)
            '
        End Get
    End Property
    '
    Public ReadOnly Property Succ(ByVal Edge As GmpEdge) As GmpEdge
        Get
            Dim objItem As GmpListItem
            '
            On Error GoTo L0
            '
            If Contains(Edge) Then
                objItem = CType(mobjEdgeItems.Item(Edge.Key), GmpListItem)
                objItem = objItem.Succ
                If objItem Is Nothing Then
                    Succ = Nothing
                Else
                    Succ = CType(objItem.Data, GmpEdge)
                End If
            Else
                Succ = Nothing
                Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_NOT_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
            End If
            '
            Exit Property
L0:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Succ(Get)", False)
            TheErrorManager().ReRaiseSavedErr(False)
            '
        End Get
    End Property
    '
    Public ReadOnly Property Pred(ByVal Edge As GmpEdge) As GmpEdge
        Get
            Dim objItem As GmpListItem
            '
            On Error GoTo L0
            '
            If Contains(Edge) Then
                objItem = CType(mobjEdgeItems.Item(Edge.Key), GmpListItem)
                objItem = objItem.Pred
                If objItem Is Nothing Then
                    Pred = Nothing
                Else
                    Pred = CType(objItem.Data, GmpEdge)
                End If
            Else
                Pred = Nothing
                Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_NOT_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
            End If
            '
            Exit Property
L0:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Pred(Get)", False)
            TheErrorManager().ReRaiseSavedErr(False)
            '
        End Get
    End Property
    '
    Public ReadOnly Property CyclicSucc(ByVal Edge As GmpEdge) As GmpEdge
        Get
            Dim objItem As GmpListItem
            '
            On Error GoTo L0
            '
            If Contains(Edge) Then
                objItem = CType(mobjEdgeItems.Item(Edge.Key), GmpListItem)
                objItem = mobjEdgeList.CyclicSucc(objItem)
                If objItem Is Nothing Then
                    CyclicSucc = Nothing
                Else
                    CyclicSucc = CType(objItem.Data, GmpEdge)
                End If
            Else
                CyclicSucc = Nothing
                Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_NOT_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
            End If
            '
            Exit Property
L0:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "CyclicSucc(Get)", False)
            TheErrorManager().ReRaiseSavedErr(False)
            '
        End Get
    End Property
    '
    Public ReadOnly Property CyclicPred(ByVal Edge As GmpEdge) As GmpEdge
        Get
            Dim objItem As GmpListItem
            '
            On Error GoTo L0
            '
            If Contains(Edge) Then
                objItem = CType(mobjEdgeItems.Item(Edge.Key), GmpListItem)
                objItem = mobjEdgeList.CyclicPred(objItem)
                If objItem Is Nothing Then
                    CyclicPred = Nothing
                Else
                    CyclicPred = CType(objItem.Data, GmpEdge)
                End If
            Else
                CyclicPred = Nothing
                Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_NOT_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
            End If
            '
            Exit Property
L0:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "CyclicPred(Get)", False)
            TheErrorManager().ReRaiseSavedErr(False)
            '
        End Get
    End Property
    '
    Public ReadOnly Property Rank(ByVal Edge As GmpEdge) As Integer
        Get
            On Error GoTo L0
            '
            If Contains(Edge) Then
                Rank = mobjEdgeList.Rank(Edge)
            Else
                Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_NOT_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
            End If
            '
            Exit Property
L0:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Rank(Get)", False)
            TheErrorManager().ReRaiseSavedErr(False)
            '
        End Get
    End Property
    '
    '## ------------------------------------------------------------------------------------------------
    ' "Generics"
    '
    Private Sub Class_Initialize_Renamed()
        On Error GoTo L0
        '
        mobjEdgeList = New GmpList
        mobjEdgeItems = New Hashtable
        '
        Exit Sub
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    '
    Private Sub Class_Terminate_Renamed()
        On Error GoTo L0
        '
        Call Clear()
        '
        mobjEdgeList = Nothing
        mobjEdgeItems = Nothing
        '
        Exit Sub
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        TheErrorManager().DisplaySavedErrAsException()
        'An exception shouldn't happen yet
        '
    End Sub
    ''' <summary>
    ''' The garbage collector calls this. It tears down this instance's state, then lets the base
    ''' finalizer run.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub
    '
    '## ------------------------------------------------------------------------------------------------
    ' Public Methods
    '
    Public Sub InitGraph(ByRef Graph As GmpGraph)
        On Error GoTo L0
        '
        Call Clear()
        '
        Dim objEdge As GmpEdge
        For Each objEdge In Graph.Edges
            InsertLast(objEdge)
        Next
        '
        Exit Sub
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InitGraph", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Sub
    '
    Friend Sub Reset_Renamed()
        On Error GoTo L0
        '
        mobjEdgeList.ResetList()
        mobjEdgeItems.Clear()
        '
        Exit Sub
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Reset", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Sub
    '
    Public Function Contains(ByRef Edge As GmpEdge) As Boolean
        On Error GoTo L0
        '
        Contains = mobjEdgeItems.ContainsKey(Edge.Key)
        '
        Exit Function
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Contains", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Function
    '
    Public Sub InsertFirst(ByRef Edge As GmpEdge)
        Dim objListItem As GmpListItem
        '
        On Error GoTo L0
        '
        If Contains(Edge) Then
            Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_ALREADY_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If
        '
        objListItem = mobjEdgeList.InsertFirst(Edge)
        mobjEdgeItems.Add(Edge.Key, objListItem)
        '
        Exit Sub
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InsertFirst", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Sub
    '
    Public Sub InsertLast(ByRef Edge As GmpEdge)
        Dim objListItem As GmpListItem
        '
        On Error GoTo L0
        '
        If Contains(Edge) Then
            Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_ALREADY_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If
        '
        objListItem = mobjEdgeList.InsertLast(Edge)
        mobjEdgeItems.Add(Edge.Key, objListItem)
        '
        Exit Sub
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InsertLast", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Sub
    '
    Public Sub InsertBefore(ByRef Edge As GmpEdge, ByRef Before As GmpEdge)
        Dim objListItem As GmpListItem, objListBefore As GmpListItem
        '
        On Error GoTo L0
        '
        If Contains(Edge) Then
            Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_ALREADY_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If
        '
        If Not Contains(Before) Then
            Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_NOT_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If
        '
        objListBefore = CType(mobjEdgeItems.Item(Before.Key), GmpListItem)
        objListItem = mobjEdgeList.InsertBefore(Edge, objListBefore)
        mobjEdgeItems.Add(Edge.Key, objListItem)
        '
        Exit Sub
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InsertBefore", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Sub
    '
    Public Sub InsertAfter(ByRef Edge As GmpEdge, ByRef After As GmpEdge)
        Dim objListItem As GmpListItem, objListAfter As GmpListItem
        '
        On Error GoTo L0
        '
        If Contains(Edge) Then
            Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_ALREADY_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If
        '
        If Not Contains(After) Then
            Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_NOT_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        objListAfter = CType(mobjEdgeItems.Item(After.Key), GmpListItem)
        objListItem = mobjEdgeList.InsertAfter(Edge, objListAfter)
        mobjEdgeItems.Add(Edge.Key, objListItem)
        '
        Exit Sub
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InsertAfter", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Sub
    '
    Public Sub MoveFirst(ByRef Edge As GmpEdge)
        Dim objListItem As GmpListItem
        '
        On Error GoTo L0
        '
        If Not Contains(Edge) Then
            Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_NOT_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If
        '
        objListItem = CType(mobjEdgeItems.Item(Edge.Key), GmpListItem)
        Call mobjEdgeList.MoveFirst(objListItem)
        '
        Exit Sub
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "MoveFirst", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Sub
    '
    Public Sub MoveLast(ByRef Edge As GmpEdge)
        Dim objListItem As GmpListItem
        '
        On Error GoTo L0
        '
        If Not Contains(Edge) Then
            Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_NOT_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If
        '
        objListItem = CType(mobjEdgeItems.Item(Edge.Key), GmpListItem)
        Call mobjEdgeList.MoveLast(objListItem)
        '
        Exit Sub
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "MoveLast", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Sub
    '
    Public Sub MoveBefore(ByRef Edge As GmpEdge, ByRef Before As GmpEdge)
        Dim objListItem As GmpListItem, objListBefore As GmpListItem
        '
        On Error GoTo L0
        '
        If Not Contains(Edge) Then
            Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_NOT_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If
        '
        If Not Contains(Before) Then
            Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_NOT_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If
        '
        objListItem = CType(mobjEdgeItems.Item(Edge.Key), GmpListItem)
        objListBefore = CType(mobjEdgeItems.Item(Before.Key), GmpListItem)
        Call mobjEdgeList.MoveBefore(objListItem, objListBefore)
        '
        Exit Sub
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "MoveBefore", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Sub
    '
    Public Sub MoveAfter(ByRef Edge As GmpEdge, ByRef After As GmpEdge)
        Dim objListItem As GmpListItem, objListAfter As GmpListItem
        '
        On Error GoTo L0
        '
        If Not Contains(Edge) Then
            Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_NOT_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If
        '
        If Not Contains(After) Then
            Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_NOT_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If
        '
        objListItem = CType(mobjEdgeItems.Item(Edge.Key), GmpListItem)
        objListAfter = CType(mobjEdgeItems.Item(After.Key), GmpListItem)
        Call mobjEdgeList.MoveAfter(objListItem, objListAfter)
        '
        Exit Sub
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "MoveAfter", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Sub
    '
    Public Function PopFirst() As GmpEdge
        On Error GoTo L0
        '
        If mobjEdgeList.Count = 0 Then
            PopFirst = Nothing
            Exit Function
        End If
        PopFirst = CType(mobjEdgeList.PopFirst, GmpEdge)
        '
        mobjEdgeItems.Remove(PopFirst.Key)
        '
        Exit Function
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "PopFirst", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Function
    '
    Public Function PopLast() As GmpEdge
        On Error GoTo L0
        '
        If mobjEdgeList.Count = 0 Then
            PopLast = Nothing
            Exit Function
        End If
        PopLast = CType(mobjEdgeList.PopLast, GmpEdge)
        '
        mobjEdgeItems.Remove(PopLast.Key)
        '
        Exit Function
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "PopLast", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Function
    '
    Public Sub Remove(ByRef Edge As GmpEdge)
        Dim objListItem As GmpListItem
        '
        On Error GoTo L0
        '
        If Contains(Edge) Then
            objListItem = CType(mobjEdgeItems.Item(Edge.Key), GmpListItem)
            Call mobjEdgeList.Remove(objListItem)
            mobjEdgeItems.Remove(Edge.Key)
        Else
            Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_NOT_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
        End If
        '
        Exit Sub
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Remove", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Sub
    '
    Public Sub JoinBefore(ByRef EdgeList As GmpEdgeList)
        Dim objEdge As GmpEdge, objListItem As GmpListItem, First As GmpListItem
        '
        On Error GoTo L0
        '
        If EdgeList Is Me Then
            Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_SELF_JOIN_EDGE_LISTS, strCOMPONENT_NAME)
        End If
        '
        For Each objListItem In EdgeList.EdgeList
            If Contains(CType(objListItem.Data, GmpEdge)) Then
                Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_ALREADY_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
                Exit Sub
            End If
        Next
        '
        First = mobjEdgeList.First
        Call mobjEdgeList.JoinBefore(EdgeList.EdgeList)
        '
        objListItem = mobjEdgeList.First
        Do While Not objListItem Is First
            objEdge = CType(objListItem.Data, GmpEdge)
            If Contains(objEdge) Then
                Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_ALREADY_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
            End If
            ' Records the spliced node objects themselves, so later lookups by key reach the nodes
            ' now linked into this list.
            mobjEdgeItems.Add(objEdge.Key, objListItem)
            objListItem = objListItem.Succ
        Loop
        '
        Call EdgeList.Reset_Renamed()
        '
        Exit Sub
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "JoinBefore", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Sub
    '
    Public Sub JoinAfter(ByRef EdgeList As GmpEdgeList)
        Dim objEdge As GmpEdge, objListItem As GmpListItem, Last As GmpListItem
        '
        On Error GoTo L0
        '
        If EdgeList Is Me Then
            Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_SELF_JOIN_EDGE_LISTS, strCOMPONENT_NAME)
        End If
        '
        For Each objListItem In EdgeList.EdgeList
            If Contains(CType(objListItem.Data, GmpEdge)) Then
                Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_ALREADY_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
                Exit Sub
            End If
        Next
        '
        Last = mobjEdgeList.Last
        Call mobjEdgeList.JoinAfter(EdgeList.EdgeList)
        '
        objListItem = mobjEdgeList.Last
        Do While Not objListItem Is Last
            objEdge = CType(objListItem.Data, GmpEdge)
            If Contains(objEdge) Then
                Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_ALREADY_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
            End If
            mobjEdgeItems.Add(objEdge.Key, objListItem)
            objListItem = objListItem.Pred
        Loop
        '
        Call EdgeList.Reset_Renamed()
        '
        Exit Sub
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "JoinAfter", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Sub
    '
    Public Function Split_Renamed(ByRef SplitEdge As GmpEdge, ByRef SplitPos As GmpGraphManager.GmpListPos) As GmpEdgeList
        On Error GoTo L0
        '
        Split_Renamed = Nothing
        Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NOT_IMPLEMENTED, strCOMPONENT_NAME)
        '
        Exit Function
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Split", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Function
    '
    Public Sub Reverse()
        On Error GoTo L0
        '
        Call mobjEdgeList.Reverse()
        '
        Exit Sub
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Reverse", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Sub
    '
    Public Sub ReverseBetween(ByRef Edge1 As GmpEdge, ByRef Edge2 As GmpEdge)
        Dim objListItem1 As GmpListItem, objListItem2 As GmpListItem
        '
        On Error GoTo L0
        '
        If Not Contains(Edge1) Or Not Contains(Edge2) Then
            Call TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EDGE_NOT_PRESENT_IN_EDGE_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If
        '
        objListItem1 = CType(mobjEdgeItems.Item(Edge1.Key), GmpListItem)
        objListItem2 = CType(mobjEdgeItems.Item(Edge2.Key), GmpListItem)
        Call mobjEdgeList.ReverseBetween(objListItem1, objListItem2)
        '
        Exit Sub
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "ReverseBetween", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Sub
    '
    Public Sub Clear()
        On Error GoTo L0
        '
        If Not mobjEdgeItems Is Nothing Then Call mobjEdgeItems.Clear()
        If Not mobjEdgeList Is Nothing Then Call mobjEdgeList.Clear()
        '
        Exit Sub
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Clear", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Sub
    '
    Public Function Copy() As GmpEdgeList
        Dim objListItem As GmpListItem, objEdge As GmpEdge
        '
        On Error GoTo L0
        '
        Copy = New GmpEdgeList
        '
        For Each objListItem In mobjEdgeList
            objEdge = CType(objListItem.Data, GmpEdge)
            Call Copy.InsertLast(objEdge)
        Next
        '
        Exit Function
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Copy", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Function
    '
    Public Sub Sort(Optional ByRef CompareEdges As CustomCompare = Nothing, Optional ByRef Reverse As Boolean = False)
        On Error GoTo L0
        '
        If CompareEdges Is Nothing Then
            Call mobjEdgeList.Sort(New CustomCompare(AddressOf MSortHelper.CompareEdgesByIndex), Reverse)
        Else
            Call mobjEdgeList.Sort(CompareEdges, Reverse)
        End If
        '
        Exit Sub
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Sort", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Sub
    '
    Public Sub Order(ByRef EdgeMap As GmpEdgeMap, Optional ByRef Reverse As Boolean = False)
        On Error GoTo L0
        '
        Call MSortHelper.OrderEdgeListByMap(Me, EdgeMap, Reverse)
        '
        Exit Sub
L0:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Order", False)
        TheErrorManager().ReRaiseSavedErr(False)
        '
    End Sub
    '
    '## ------------------------------------------------------------------------------------------------

End Class

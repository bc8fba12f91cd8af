' Keeps an ordered list of graph nodes in a GmpList and pairs it with a Hashtable that maps each
' node's Key to the GmpListItem holding that node. Membership tests and neighbour lookups
' therefore go straight to the item instead of walking the list. Every insert, pop, remove and
' join updates both structures together, while moves, reversals and sorts leave the key table
' untouched. Joins splice another GmpNodeList's items into this one and then reset that other
' list. Each member records an error with its own name through TheErrorManager and re-raises it;
' only the termination path shows the error instead.
Option Strict On
Option Explicit On

Public Class GmpNodeList
    Implements System.Collections.IEnumerable
    ''' <summary>
    ''' Passed to TheErrorManager with each member's name so that saved errors identify where they
    ''' came from.
    ''' </summary>
    Const strCOMPONENT_NAME As String = "GmpNodeList"
    ''' <summary>
    ''' Holds the node order. Each GmpListItem's Data is a GmpNode.
    ''' </summary>
    Private mobjNodeList As GmpList
    ''' <summary>
    ''' Maps Node.Key to the GmpListItem in mobjNodeList that holds that node. It has one entry per
    ''' item, so two node objects with the same Key count as the same node throughout this class.
    ''' </summary>
    Private mobjNodeItems As Hashtable

    Public Function GetEnumerator() As IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Same pattern as every member below: any error jumps to LErrorHandler, is saved with this
        ' member's name, and is raised again to the caller.
        On Error GoTo LErrorHandler
        ' The walker runs over the internal GmpList, so For Each over a GmpNodeList follows the
        ' current list order.
        GetEnumerator = New CListWalker(mobjNodeList, False)
        Exit Function
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GetEnumerator")
        TheErrorManager.ReRaiseSavedErr()
        Exit Function
    End Function

    Friend ReadOnly Property NodeList() As GmpList
        Get
            On Error GoTo LErrorHandler
            ' Hands out the internal GmpList itself. JoinBefore and JoinAfter use it to reach
            ' another list's items.
            NodeList = mobjNodeList
            Exit Property
LErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeList(Get)")
            TheErrorManager.ReRaiseSavedErr()
            Exit Property
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            On Error GoTo LErrorHandler
            Count = mobjNodeList.Count
            Exit Property
LErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)")
            TheErrorManager.ReRaiseSavedErr()
            Exit Property
        End Get
    End Property

    Public ReadOnly Property First() As GmpNode
        Get
            On Error GoTo LErrorHandler
            ' An empty list yields Nothing here rather than calling ReadFirst.
            If mobjNodeList.Count > 0 Then
                First = CType(mobjNodeList.ReadFirst, GmpNode)
            Else
                First = Nothing
            End If
            Exit Property
LErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "First(Get)")
            TheErrorManager.ReRaiseSavedErr()
            Exit Property
        End Get
    End Property

    Public ReadOnly Property Last() As GmpNode
        Get
            On Error GoTo LErrorHandler
            ' Same empty-list guard as First.
            If mobjNodeList.Count > 0 Then
                Last = CType(mobjNodeList.ReadLast, GmpNode)
            Else
                Last = Nothing
            End If
            Exit Property
LErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Last(Get)")
            TheErrorManager.ReRaiseSavedErr()
            Exit Property
        End Get
    End Property

    Default Public ReadOnly Property Node(ByVal Position As Integer) As GmpNode
        Get
            On Error GoTo LErrorHandler
            Dim objNodeListItem As GmpListItem
            ' The position is passed straight to the GmpList indexer. If that indexer gives back
            ' Nothing, this property returns Nothing instead of raising an error.
            objNodeListItem = mobjNodeList(Position)
            If objNodeListItem Is Nothing Then
                Node = Nothing
            Else
                Node = CType(objNodeListItem.Data, GmpNode)
            End If
            Exit Property
LErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Node(Get)")
            TheErrorManager.ReRaiseSavedErr()
            Exit Property
        End Get
    End Property

    Public ReadOnly Property Succ(ByVal Node As GmpNode) As GmpNode
        Get
            On Error GoTo LErrorHandler
            Dim objNodeListItem As GmpListItem
            ' The node must be in this list. Otherwise the property is set to Nothing and
            ' ERR_NODE_NOT_PRESENT_IN_NODE_LIST is raised.
            If Contains(Node) Then
                ' The key table finds the node's item directly, so no scan of the list is needed
                ' before stepping to the next item.
                objNodeListItem = CType(mobjNodeItems(Node.Key), GmpListItem)
                objNodeListItem = objNodeListItem.Succ
                ' At the end of the list, where the item has no Succ, the result is Nothing and no
                ' error is raised.
                If objNodeListItem Is Nothing Then
                    Succ = Nothing
                Else
                    Succ = CType(objNodeListItem.Data, GmpNode)
                End If
            Else
                Succ = Nothing
                TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
            End If
            Exit Property
LErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Succ(Get)")
            TheErrorManager.ReRaiseSavedErr()
            Exit Property
        End Get
    End Property

    Public ReadOnly Property Pred(ByVal Node As GmpNode) As GmpNode
        Get
            On Error GoTo LErrorHandler
            Dim objNodeListItem As GmpListItem
            If Contains(Node) Then
                ' Same lookup as Succ, but steps back to the previous item. At the front of the
                ' list the result is Nothing.
                objNodeListItem = CType(mobjNodeItems(Node.Key), GmpListItem)
                objNodeListItem = objNodeListItem.Pred
                If objNodeListItem Is Nothing Then
                    Pred = Nothing
                Else
                    Pred = CType(objNodeListItem.Data, GmpNode)
                End If
            Else
                Pred = Nothing
                TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
            End If
            Exit Property
LErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Pred(Get)")
            TheErrorManager.ReRaiseSavedErr()
            Exit Property
        End Get
    End Property

    Public ReadOnly Property CyclicSucc(ByVal Node As GmpNode) As GmpNode
        Get
            On Error GoTo LErrorHandler
            Dim objNodeListItem As GmpListItem
            If Contains(Node) Then
                objNodeListItem = CType(mobjNodeItems(Node.Key), GmpListItem)
                ' Unlike Succ, the step is delegated to GmpList.CyclicSucc, which takes the item
                ' rather than reading its Succ link.
                objNodeListItem = mobjNodeList.CyclicSucc(objNodeListItem)
                If objNodeListItem Is Nothing Then
                    CyclicSucc = Nothing
                Else
                    CyclicSucc = CType(objNodeListItem.Data, GmpNode)
                End If
            Else
                CyclicSucc = Nothing
                TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
            End If
            Exit Property
LErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicSucc(Get)")
            TheErrorManager.ReRaiseSavedErr()
            Exit Property
        End Get
    End Property

    Public ReadOnly Property CyclicPred(ByVal Node As GmpNode) As GmpNode
        Get
            On Error GoTo LErrorHandler
            Dim objNodeListItem As GmpListItem
            If Contains(Node) Then
                objNodeListItem = CType(mobjNodeItems(Node.Key), GmpListItem)
                ' Mirrors CyclicSucc, delegating to GmpList.CyclicPred.
                objNodeListItem = mobjNodeList.CyclicPred(objNodeListItem)
                If objNodeListItem Is Nothing Then
                    CyclicPred = Nothing
                Else
                    CyclicPred = CType(objNodeListItem.Data, GmpNode)
                End If
            Else
                CyclicPred = Nothing
                TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
            End If
            Exit Property
LErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicPred(Get)")
            TheErrorManager.ReRaiseSavedErr()
            Exit Property
        End Get
    End Property

    Public ReadOnly Property Rank(ByVal Node As GmpNode) As Integer
        Get
            On Error GoTo LErrorHandler
            If Contains(Node) Then
                ' The node itself, not its item, is handed to GmpList.Rank. A node that is not in
                ' the list raises an error instead of returning a value.
                Rank = mobjNodeList.Rank(Node)
            Else
                TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
            End If
            Exit Property
LErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Rank(Get)")
            TheErrorManager.ReRaiseSavedErr()
            Exit Property
        End Get
    End Property

    Private Sub Class_Initialize_Renamed()
        On Error GoTo LErrorHandler
        ' Both structures are created together. The key table is only consistent when it starts as
        ' empty as the list.
        mobjNodeList = New GmpList
        mobjNodeItems = New Hashtable
        Exit Sub
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize")
        TheErrorManager.ReRaiseSavedErr()
        Exit Sub
    End Sub
    Public Sub New()
        MyBase.New()
        ' Runs the initialisation that Class_Initialize_Renamed holds, so both fields exist before
        ' any other member is called.
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Terminate_Renamed()
        On Error GoTo LErrorHandler
        ' Clear empties the key table and the list before the references are dropped.
        Clear()
        mobjNodeList = Nothing
        mobjNodeItems = Nothing
        Exit Sub
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate")
        ' Unlike every other member, the error is shown through DisplaySavedErrAsException instead
        ' of re-raised, since this runs from Finalize.
        TheErrorManager.DisplaySavedErrAsException()
        Exit Sub
    End Sub
    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub

    Public Sub InitGraph(ByRef Graph As GmpGraph)
        On Error GoTo LErrorHandler
        ' Existing contents are discarded first, so afterwards the list holds exactly the graph's
        ' nodes in the order Graph.Nodes yields them. A Key that repeats in the graph raises
        ' ERR_NODE_ALREADY_PRESENT_IN_NODE_LIST partway through.
        Clear()
        Dim objNode As GmpNode
        For Each objNode In Graph.Nodes
            InsertLast(objNode)
        Next objNode
        Exit Sub
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InitGraph")
        TheErrorManager.ReRaiseSavedErr()
        Exit Sub
    End Sub
    Friend Sub Reset_Renamed()
        On Error GoTo LErrorHandler
        ' Used by the joins on the list whose items were taken. It resets the GmpList and empties
        ' the key table, so this list no longer maps keys to items that now sit in another list.
        mobjNodeList.ResetList()
        mobjNodeItems.Clear()
        Exit Sub
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Reset")
        TheErrorManager.ReRaiseSavedErr()
        Exit Sub
    End Sub
    Public Function Contains(ByRef Node As GmpNode) As Boolean
        On Error GoTo LErrorHandler
        ' Reads Node.Key, so a Nothing node fails here and the error is re-raised rather than
        ' returning False.
        Contains = mobjNodeItems.ContainsKey(Node.Key)
        Exit Function
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Contains")
        TheErrorManager.ReRaiseSavedErr()
        Exit Function
    End Function
    Public Sub InsertFirst(ByRef Node As GmpNode)
        On Error GoTo LErrorHandler
        Dim objNodeListItem As GmpListItem
        ' The duplicate check comes before the GmpList is touched. A rejected node leaves both
        ' structures unchanged.
        If Contains(Node) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_ALREADY_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
        Else
            objNodeListItem = mobjNodeList.InsertFirst(Node)
            ' The item returned by GmpList.InsertFirst is stored under the node's Key. Later
            ' lookups depend on this being the exact item in the list.
            mobjNodeItems.Add(Node.Key, objNodeListItem)
        End If
        Exit Sub
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertFirst")
        TheErrorManager.ReRaiseSavedErr()
        Exit Sub
    End Sub
    Public Sub InsertLast(ByRef Node As GmpNode)
        On Error GoTo LErrorHandler
        Dim objNodeListItem As GmpListItem
        If Contains(Node) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_ALREADY_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
        Else
            ' Same as InsertFirst, but the node is appended at the end.
            objNodeListItem = mobjNodeList.InsertLast(Node)
            mobjNodeItems.Add(Node.Key, objNodeListItem)
        End If
        Exit Sub
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertLast")
        TheErrorManager.ReRaiseSavedErr()
        Exit Sub
    End Sub
    Public Sub InsertBefore(ByRef Node As GmpNode, ByRef Before As GmpNode)
        On Error GoTo LErrorHandler
        Dim objBeforeListItem As GmpListItem
        Dim objNodeListItem As GmpListItem
        ' Node must be absent and Before present. If both fail, the already-present error is the
        ' one reported, because it is checked first.
        If Contains(Node) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_ALREADY_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
        ElseIf Not Contains(Before) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
        Else
            ' The anchor's item comes from the key table, and the new item GmpList returns is
            ' registered under the new node's Key.
            objBeforeListItem = CType(mobjNodeItems(Before.Key), GmpListItem)
            objNodeListItem = mobjNodeList.InsertBefore(Node, objBeforeListItem)
            mobjNodeItems.Add(Node.Key, objNodeListItem)
        End If
        Exit Sub
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertBefore")
        TheErrorManager.ReRaiseSavedErr()
        Exit Sub
    End Sub
    Public Sub InsertAfter(ByRef Node As GmpNode, ByRef After As GmpNode)
        On Error GoTo LErrorHandler
        Dim objAfterListItem As GmpListItem
        Dim objNodeListItem As GmpListItem
        If Contains(Node) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_ALREADY_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
        ElseIf Not Contains(After) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
        Else
            ' Same as InsertBefore, with the new item placed after the anchor's item.
            objAfterListItem = CType(mobjNodeItems(After.Key), GmpListItem)
            objNodeListItem = mobjNodeList.InsertAfter(Node, objAfterListItem)
            mobjNodeItems.Add(Node.Key, objNodeListItem)
        End If
        Exit Sub
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InsertAfter")
        TheErrorManager.ReRaiseSavedErr()
        Exit Sub
    End Sub
    Public Sub MoveFirst(ByRef Node As GmpNode)
        On Error GoTo LErrorHandler
        Dim objNodeListItem As GmpListItem
        If Not Contains(Node) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
        Else
            ' The key table is not updated. It relies on the moved GmpListItem remaining the
            ' object it maps to.
            objNodeListItem = CType(mobjNodeItems(Node.Key), GmpListItem)
            mobjNodeList.MoveFirst(objNodeListItem)
        End If
        Exit Sub
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveFirst")
        TheErrorManager.ReRaiseSavedErr()
        Exit Sub
    End Sub
    Public Sub MoveLast(ByRef Node As GmpNode)
        On Error GoTo LErrorHandler
        Dim objNodeListItem As GmpListItem
        If Not Contains(Node) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
        Else
            ' Same as MoveFirst, moving the node's item to the end.
            objNodeListItem = CType(mobjNodeItems(Node.Key), GmpListItem)
            mobjNodeList.MoveLast(objNodeListItem)
        End If
        Exit Sub
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveLast")
        TheErrorManager.ReRaiseSavedErr()
        Exit Sub
    End Sub
    Public Sub MoveBefore(ByRef Node As GmpNode, ByRef Before As GmpNode)
        On Error GoTo LErrorHandler
        Dim objBeforeListItem As GmpListItem
        Dim objNodeListItem As GmpListItem
        ' Both nodes must already be in the list. Either one missing raises
        ' ERR_NODE_NOT_PRESENT_IN_NODE_LIST before anything moves.
        If Not Contains(Node) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
        ElseIf Not Contains(Before) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
        Else
            objNodeListItem = CType(mobjNodeItems(Node.Key), GmpListItem)
            objBeforeListItem = CType(mobjNodeItems(Before.Key), GmpListItem)
            mobjNodeList.MoveBefore(objNodeListItem, objBeforeListItem)
        End If
        Exit Sub
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveBefore")
        TheErrorManager.ReRaiseSavedErr()
        Exit Sub
    End Sub
    Public Sub MoveAfter(ByRef Node As GmpNode, ByRef After As GmpNode)
        On Error GoTo LErrorHandler
        Dim objAfterListItem As GmpListItem
        Dim objNodeListItem As GmpListItem
        If Not Contains(Node) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
        ElseIf Not Contains(After) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
        Else
            ' Both items come from the key table, and only GmpList is asked to change the order.
            objNodeListItem = CType(mobjNodeItems(Node.Key), GmpListItem)
            objAfterListItem = CType(mobjNodeItems(After.Key), GmpListItem)
            mobjNodeList.MoveAfter(objNodeListItem, objAfterListItem)
        End If
        Exit Sub
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveAfter")
        TheErrorManager.ReRaiseSavedErr()
        Exit Sub
    End Sub
    Public Function PopFirst() As GmpNode
        On Error GoTo LErrorHandler
        ' An empty list returns Nothing without raising. Remove, by contrast, raises an error for
        ' a node that is not present.
        If mobjNodeList.Count = 0 Then
            PopFirst = Nothing
        Else
            PopFirst = CType(mobjNodeList.PopFirst(), GmpNode)
            ' The popped node's Key is removed from the key table so that it stays in step with
            ' the list.
            mobjNodeItems.Remove(PopFirst.Key)
        End If
        Exit Function
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PopFirst")
        TheErrorManager.ReRaiseSavedErr()
        Exit Function
    End Function

    Public Function PopLast() As GmpNode
        On Error GoTo LErrorHandler
        If mobjNodeList.Count = 0 Then
            PopLast = Nothing
        Else
            PopLast = CType(mobjNodeList.PopLast(), GmpNode)
            ' Mirrors PopFirst at the end of the list.
            mobjNodeItems.Remove(PopLast.Key)
        End If
        Exit Function
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PopLast")
        TheErrorManager.ReRaiseSavedErr()
        Exit Function
    End Function

    Public Sub Remove(ByRef Node As GmpNode)
        On Error GoTo LErrorHandler
        Dim objNodeListItem As GmpListItem
        ' The item is unlinked from the GmpList first, then its key entry is dropped. A node that
        ' is not present raises an error and changes nothing.
        If Contains(Node) Then
            objNodeListItem = CType(mobjNodeItems(Node.Key), GmpListItem)
            mobjNodeList.Remove(objNodeListItem)
            mobjNodeItems.Remove(Node.Key)
        Else
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
        End If
        Exit Sub
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Remove")
        TheErrorManager.ReRaiseSavedErr()
        Exit Sub
    End Sub

    Public Sub JoinBefore(ByRef NodeList As GmpNodeList)
        On Error GoTo LErrorHandler
        Dim objNodeListItem As GmpListItem
        Dim objNode As GmpNode
        Dim objJoinPos As GmpListItem
        If NodeList Is Me Then
            ' Joining a list to itself would splice its items into themselves, so the call is
            ' refused.
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_SELF_JOIN_NODE_LISTS, strCOMPONENT_NAME)
        End If
        ' Every node of the other list is checked before anything is linked in.
        For Each objNodeListItem In NodeList.NodeList
            objNode = CType(objNodeListItem.Data, GmpNode)
            If Contains(objNode) Then
                TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_ALREADY_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
            End If
        Next objNodeListItem
        ' Records the item that was first before the splice. The walk below stops there, so only
        ' the items that arrived from the other list get key entries.
        objJoinPos = mobjNodeList.First
        mobjNodeList.JoinBefore(NodeList.NodeList)
        objNodeListItem = mobjNodeList.First
        ' Walks forward from the new front. For example, joining [X, Y] before [A, B] gives X, Y,
        ' A, B, and the walk registers X and Y, then stops at A.
        Do Until objNodeListItem Is objJoinPos
            objNode = CType(objNodeListItem.Data, GmpNode)
            If Contains(objNode) Then
                TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_ALREADY_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
            End If
            ' Each incoming item is registered under its node's Key, and these are the same
            ' GmpListItem objects that came from the other list.
            mobjNodeItems.Add(objNode.Key, objNodeListItem)
            objNodeListItem = objNodeListItem.Succ
        Loop
        ' The other list's items now belong to this list, so its GmpList and key table are reset.
        NodeList.Reset_Renamed()
        Exit Sub
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "JoinBefore")
        TheErrorManager.ReRaiseSavedErr()
        Exit Sub
    End Sub
    Public Sub JoinAfter(ByRef NodeList As GmpNodeList)
        On Error GoTo LErrorHandler
        Dim objNodeListItem As GmpListItem
        Dim objNode As GmpNode
        Dim objJoinPos As GmpListItem

        If NodeList Is Me Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_SELF_JOIN_NODE_LISTS, strCOMPONENT_NAME)
        End If
        ' Every node of the other list is checked against this list before anything is linked in,
        ' so an overlap leaves both lists unchanged.
        For Each objNodeListItem In NodeList.NodeList
            objNode = CType(objNodeListItem.Data, GmpNode)
            If Contains(objNode) Then
                TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_ALREADY_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
            End If
        Next objNodeListItem
        ' Records the item that was last before the splice. The walk back from the new end stops
        ' there, so only the appended items get key entries.
        objJoinPos = mobjNodeList.Last
        mobjNodeList.JoinAfter(NodeList.NodeList)
        objNodeListItem = mobjNodeList.Last
        Do Until objNodeListItem Is objJoinPos
            objNode = CType(objNodeListItem.Data, GmpNode)
            If Contains(objNode) Then
                TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_ALREADY_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
            End If
            mobjNodeItems.Add(objNode.Key, objNodeListItem)
            ' Walks backward via Pred. For example, joining [X, Y] after [A, B] gives A, B, X, Y,
            ' and the walk registers Y, then X, then stops at B.
            objNodeListItem = objNodeListItem.Pred
        Loop
        ' As in JoinBefore, the other list gives up its items and is reset.
        NodeList.Reset_Renamed()
        Exit Sub
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "JoinAfter")
        TheErrorManager.ReRaiseSavedErr()
        Exit Sub
    End Sub
    Public Function Split_Renamed(ByRef SplitNode As GmpNode, ByRef SplitPos As GmpGraphManager.GmpListPos) As GmpNodeList
        On Error GoTo LErrorHandler
        TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NOT_IMPLEMENTED, strCOMPONENT_NAME)
        Exit Function
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Split")
        TheErrorManager.ReRaiseSavedErr()
        Exit Function
    End Function
    Public Sub Reverse()
        On Error GoTo LErrorHandler
        ' Only the GmpList order changes. The key table still maps each Key to the same item.
        mobjNodeList.Reverse()
        Exit Sub
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Reverse")
        TheErrorManager.ReRaiseSavedErr()
        Exit Sub
    End Sub
    Public Sub ReverseBetween(ByRef Node1 As GmpNode, ByRef Node2 As GmpNode)
        On Error GoTo LErrorHandler
        Dim objNodeListItem1 As GmpListItem
        Dim objNodeListItem2 As GmpListItem
        ' Or evaluates both Contains calls, and an error is raised if either node is missing. The
        ' actual reversal between the two items is left to GmpList.ReverseBetween.
        If Not Contains(Node1) Or Not Contains(Node2) Then
            TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_LIST, strCOMPONENT_NAME)
        Else
            objNodeListItem1 = CType(mobjNodeItems(Node1.Key), GmpListItem)
            objNodeListItem2 = CType(mobjNodeItems(Node2.Key), GmpListItem)
            mobjNodeList.ReverseBetween(objNodeListItem1, objNodeListItem2)
        End If
        Exit Sub
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReverseBetween")
        TheErrorManager.ReRaiseSavedErr()
        Exit Sub
    End Sub
    Public Sub Clear()
        On Error GoTo LErrorHandler
        ' Each field is checked for Nothing because Clear also runs from Class_Terminate_Renamed,
        ' which may follow an initialisation that stopped before both fields were created.
        If mobjNodeItems IsNot Nothing Then
            mobjNodeItems.Clear()
        End If
        If mobjNodeList IsNot Nothing Then
            mobjNodeList.Clear()
        End If
        Exit Sub
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear")
        TheErrorManager.ReRaiseSavedErr()
        Exit Sub
    End Sub
    Public Function Copy() As GmpNodeList
        On Error GoTo LErrorHandler
        Dim objNewList As GmpNodeList
        Dim objItem As GmpListItem
        Dim objNode As GmpNode

        ' The new list gets its own GmpList items and key table but is filled with the node
        ' objects read from this list, in the same order. InsertLast keeps the copy's key table in
        ' step.
        objNewList = New GmpNodeList
        For Each objItem In mobjNodeList
            objNode = CType(objItem.Data, GmpNode)
            objNewList.InsertLast(objNode)
        Next objItem
        Copy = objNewList
        Exit Function
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Copy")
        TheErrorManager.ReRaiseSavedErr()
        Exit Function
    End Function
    Public Sub Sort(Optional ByVal CompareNodes As CustomCompare = Nothing, Optional ByRef Reverse As Boolean = False)
        On Error GoTo LErrorHandler
        ' Without a comparer, nodes are sorted with MSortHelper.CompareNodesByIndex. Reverse is
        ' handed to GmpList.Sort unchanged in both branches.
        If CompareNodes Is Nothing Then
            mobjNodeList.Sort(New CustomCompare(AddressOf MSortHelper.CompareNodesByIndex), Reverse)
        Else
            mobjNodeList.Sort(CompareNodes, Reverse)
        End If
        Exit Sub
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Sort")
        TheErrorManager.ReRaiseSavedErr()
        Exit Sub
    End Sub
    Public Sub Order(ByRef NodeMap As GmpNodeMap, Optional ByRef Reverse As Boolean = False)
        On Error GoTo LErrorHandler
        ' The reordering is done by MSortHelper.OrderNodeListByMap. It receives this list itself
        ' together with the map and the Reverse flag.
        MSortHelper.OrderNodeListByMap(Me, NodeMap, Reverse)
        Exit Sub
LErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Order")
        TheErrorManager.ReRaiseSavedErr()
        Exit Sub
    End Sub
End Class

' Keeps graph nodes in a priority queue that can also be reached by node, pairing a GmpHeap with a
' Hashtable that maps each node's Key to the GmpHeapItem the heap returned for it. Insert, Remove,
' RemoveMin and Clear change both containers together so that each key in the table names an item
' still in the heap. Priority, Succ, Remove and DecreasePriority use the table to reach a node's
' heap item directly instead of searching the heap. Every member traps errors, records them with
' TheErrorManager under this component's name and the member's name, then re-raises them.
Option Strict On
Option Explicit On

Public Class GmpNodeHeap
    Implements System.Collections.IEnumerable

    ''' <summary>
    ''' Passed to every SaveError and RaiseError call so that reported errors name this class.
    ''' </summary>
    Const strCOMPONENT_NAME As String = "GmpNodeHeap"


    ''' <summary>
    ''' Maps Node.Key to the node's GmpHeapItem; because lookups go by Key, two node objects with
    ''' the same Key count as one node here.
    ''' </summary>
    Private mobjNodeItems As Hashtable
    ''' <summary>
    ''' Holds the nodes as item Data, ordered by the priority given at insertion.
    ''' </summary>
    Private mobjNodeHeap As GmpHeap

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        On Error GoTo ErrorHandler

        'UPGRADE_NOTE: Object GetEnumerator may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        GetEnumerator = New CHeapWalker(mobjNodeHeap, True)

        Exit Function

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GetEnumerator")
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Being the Default property, nodeHeap(node) yields membership; it checks only the table, and
    ''' a Nothing node fails on Node.Key, with the error re-raised.
    ''' </summary>
    Default Public ReadOnly Property Contains(ByVal Node As GmpNode) As Boolean
        Get
            On Error GoTo ErrorHandler
            Contains = mobjNodeItems.ContainsKey(Node.Key)
            Exit Property

ErrorHandler:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Contains(Get)")
            Call TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property Priority(ByVal Node As GmpNode) As Object
        Get
            On Error GoTo ErrorHandler
            Dim objItem As GmpHeapItem
            ' An absent node raises ERR_NODE_NOT_PRESENT_IN_NODE_HEAP, which the handler below
            ' saves and re-raises under "Priority(Get)".
            If Contains(Node) Then
                objItem = CType(mobjNodeItems.Item(Node.Key), GmpHeapItem)

                'UPGRADE_WARNING: Couldn't resolve default property of object Priority. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If IsReference(objItem.Priority) Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object objItem.Priority. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    Priority = objItem.Priority
                Else
                    'UPGRADE_WARNING: Couldn't resolve default property of object objItem.Priority. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    Priority = objItem.Priority
                End If
            Else
                Priority = Nothing
                Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_HEAP, strCOMPONENT_NAME)
            End If

            Exit Property
ErrorHandler:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Priority(Get)")
            Call TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            On Error GoTo ErrorHandler
            ' Read from the heap; since both containers gain and lose the same items, this equals
            ' the number of keys in the table.
            Count = mobjNodeHeap.Count
            Exit Property

ErrorHandler:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)")
            Call TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrorHandler
        mobjNodeHeap = New GmpHeap
        mobjNodeItems = New Hashtable
        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize")
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Builds the empty heap and table through Class_Initialize_Renamed before any member can use
    ''' them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        On Error GoTo ErrorHandler

        Call Clear()
        mobjNodeHeap = Nothing
        mobjNodeItems = Nothing

        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate")
        Call TheErrorManager.DisplaySavedErrAsException()
    End Sub

    Public Sub Clear()
        On Error GoTo ErrorHandler
        ' The Nothing checks let Clear run even when the containers have already been released.
        If Not mobjNodeItems Is Nothing Then
            mobjNodeItems.Clear()
        End If

        If Not mobjNodeHeap Is Nothing Then
            mobjNodeHeap.Clear()
        End If

        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear")
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Function First() As GmpNode
        On Error GoTo ErrorHandler
        Dim objItem As GmpHeapItem

        ' An empty heap gives Nothing rather than an error, unlike FindMin and RemoveMin; callers
        ' can walk the nodes by calling First, then Succ until it returns Nothing.
        If mobjNodeHeap.Count > 0 Then
            objItem = mobjNodeHeap.First
            First = CType(objItem.Data, GmpNode)
        Else
            First = Nothing
        End If

        Exit Function
ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "First")
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Function Succ(ByRef Node As GmpNode) As GmpNode
        On Error GoTo ErrorHandler
        Dim objItem As GmpHeapItem

        If Contains(Node) Then
            objItem = CType(mobjNodeItems(Node.Key), GmpHeapItem)
            ' The next item comes from the heap item's own Succ link, so the walk follows
            ' GmpHeap's order and Nothing marks its end.
            objItem = objItem.Succ

            If objItem Is Nothing Then
                Succ = Nothing
            Else
                Succ = CType(objItem.Data, GmpNode)
            End If
        Else
            Succ = Nothing
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_HEAP, strCOMPONENT_NAME)
        End If
        Exit Function
ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Succ")
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Sub Insert(ByRef Node As GmpNode, ByVal Priority As Object)
        On Error GoTo ErrorHandler
        Dim objItem As GmpHeapItem
        ' The item is inserted before the duplicate check; if the Key is already present, the new
        ' item is taken back out, then Hashtable.Add throws its duplicate-key ArgumentException,
        ' which is re-raised, leaving the earlier entry and its priority unchanged.
        objItem = mobjNodeHeap.Insert(Node, Priority)
        If mobjNodeItems.ContainsKey(Node.Key) Then mobjNodeHeap.RemoveItem(objItem)
        mobjNodeItems.Add(Node.Key, objItem)

        Exit Sub
ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Insert")
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Function FindMin(Optional ByRef Priority As Object = Nothing) As GmpNode
        On Error GoTo ErrorHandler
        If mobjNodeHeap.Count > 0 Then
            ' Priority is passed ByRef into the heap's call, so anything that call assigns to it
            ' reaches the caller.
            FindMin = CType(mobjNodeHeap.FindMin(Priority), GmpNode)
        Else
            FindMin = Nothing
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EMPTY_NODE_HEAP, strCOMPONENT_NAME)
        End If

        Exit Function

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FindMin")
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Function RemoveMin(Optional ByRef Priority As Object = Nothing) As GmpNode
        On Error GoTo ErrorHandler
        If mobjNodeHeap.Count > 0 Then
            ' The heap gives up its minimum node first, and that node's Key is then dropped from
            ' the table, so both shrink by one.
            RemoveMin = CType(mobjNodeHeap.RemoveMin(Priority), GmpNode)
            mobjNodeItems.Remove(RemoveMin.Key)
        Else
            RemoveMin = Nothing
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_EMPTY_NODE_HEAP, strCOMPONENT_NAME)
        End If
        Exit Function

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RemoveMin")
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Sub Remove(ByRef Node As GmpNode)
        On Error GoTo ErrorHandler
        Dim objItem As GmpHeapItem
        If Contains(Node) Then
            ' The table supplies the exact heap item, so the heap removes it by handle and the key
            ' is then dropped.
            objItem = CType(mobjNodeItems(Node.Key), GmpHeapItem)
            mobjNodeHeap.RemoveItem(objItem)
            mobjNodeItems.Remove(Node.Key)
        Else
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_HEAP, strCOMPONENT_NAME)
        End If
        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Remove")
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub DecreasePriority(ByRef Node As GmpNode, ByVal NewPriority As Object)
        On Error GoTo ErrorHandler
        Dim objItem As GmpHeapItem
        If Contains(Node) Then
            objItem = CType(mobjNodeItems(Node.Key), GmpHeapItem)
            ' The item keeps its handle, so the table needs no update; for a change in either
            ' direction ChangePriority does not rely on the new value being lower.
            mobjNodeHeap.DecreasePriority(objItem, NewPriority)
        Else
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_HEAP, strCOMPONENT_NAME)
        End If
        Exit Sub

ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DecreasePriority")
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub ChangePriority(ByRef Node As GmpNode, ByRef NewPriority As Object)
        On Error GoTo ErrorHandler

        ' If the node is absent, Remove raises and Insert is never reached; otherwise the node
        ' gets a new heap item, which Insert records in the table in place of the old one.
        Call Remove(Node)
        Call Insert(Node, NewPriority)

        Exit Sub
ErrorHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ChangePriority")
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub
End Class

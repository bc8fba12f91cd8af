' Keeps an ordered list of graph blocks in a GmpList and, beside it, a Hashtable that maps each
' block's Key to the GmpListItem node holding that block, so lookups by block go straight to its
' node without walking the list. Every mutating method updates both containers together, and every
' block-based query first checks the Hashtable through Contains. Errors in each member are caught,
' saved through MGlobals.TheErrorManager with the member name, and re-raised, so callers see one
' error path. Join methods splice another GmpBlockList's nodes into this one, rebuild the index
' for the new nodes and then empty the other list.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Public Class GmpBlockList
	
	'------------------------------------------------------------------------------------------------------
	' Filename: GmpBlockList.cls
	'------------------------------------------------------------------------------------------------------
	' Purpose:    Class to hold a list of blocks
	'------------------------------------------------------------------------------------------------------
	
	Implements System.Collections.IEnumerable
	
	''' <summary>
	''' Passed with every SaveError and RaiseError call so the error manager can tag errors with
	''' this class.
	''' </summary>
	Private Const strCOMPONENT_NAME As String = "GmpBlockList"
	
	'local variable(s) to hold property value(s)
	Private mobjBlockList As GmpList
	''' <summary>
	''' Index from Block.Key to the node in mobjBlockList that holds the block; it must hold exactly
	''' one entry for each node in the list, and a duplicate key counts as the same block.
	''' </summary>
	Private mobjBlockItems As Hashtable
	
	''' <summary>
	''' Enumeration is handed to a CListWalker over the underlying GmpList, so For Each over this
	''' object follows the list order.
	''' </summary>
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		On Error GoTo ErrCatch
		GetEnumerator = New CListWalker(mobjBlockList, False)
		Exit Function
ErrCatch: 
		MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "GetEnumerator")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
	End Function

    ''' <summary>
    ''' Friend access to the underlying GmpList lets JoinBefore and JoinAfter on another instance
    ''' reach this list's nodes directly.
    ''' </summary>
    Friend ReadOnly Property BlockList() As GmpList
        Get
            On Error GoTo ErrCatch
            BlockList = mobjBlockList
            Exit Property

ErrCatch:
            MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "BlockList(Get)")
            MGlobals.TheErrorManager().ReRaiseSavedErr()
        End Get
    End Property


    Public ReadOnly Property Count() As Integer
        Get
            On Error GoTo ErrCatch
            Count = mobjBlockList.Count
            Exit Property

ErrCatch:
            MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Count(Get)")
            MGlobals.TheErrorManager().ReRaiseSavedErr()
        End Get
    End Property


    Public ReadOnly Property First() As GmpBlock
        Get
            On Error GoTo ErrCatch
            ' On an empty list Nothing is returned without calling ReadFirst on the GmpList.
            If (mobjBlockList.Count > 0) Then
                First = mobjBlockList.ReadFirst()
            Else
                First = Nothing
            End If
            Exit Property

ErrCatch:
            MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "First(Get)")
            MGlobals.TheErrorManager().ReRaiseSavedErr()
        End Get
    End Property


    Public ReadOnly Property Last() As GmpBlock
        Get
            On Error GoTo ErrCatch
            ' Mirrors First: an empty list yields Nothing without calling ReadLast.
            If (mobjBlockList.Count > 0) Then
                Last = mobjBlockList.ReadLast()
            Else
                Last = Nothing
            End If
            Exit Property

ErrCatch:
            MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Last(Get)")
            MGlobals.TheErrorManager().ReRaiseSavedErr()
        End Get
    End Property


    ''' <summary>
    ''' Position is passed unchanged to GmpList.Item; when no node is returned the result is Nothing
    ''' rather than an error.
    ''' </summary>
    Default Public ReadOnly Property Block(ByVal Position As Integer) As GmpBlock
        Get
            On Error GoTo ErrCatch
            Dim objBlockListItem As GmpListItem

            objBlockListItem = mobjBlockList.Item(Position)
            If (objBlockListItem Is Nothing) Then
                Block = Nothing
            Else
                Block = objBlockListItem.Data
            End If
            Exit Property

ErrCatch:
            MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Block(Get)")
            MGlobals.TheErrorManager().ReRaiseSavedErr()
        End Get
    End Property

    Public ReadOnly Property Succ(ByVal Block As GmpBlock) As GmpBlock
        Get
            On Error GoTo ErrCatch
            Dim objBlockListItem As GmpListItem

            ' The block must be indexed here; otherwise ERR_BLOCK_NOT_PRESENT_IN_BLOCK_LIST is
            ' raised, which lands in ErrCatch and is re-raised to the caller.
            If (Me.Contains(Block)) Then
                objBlockListItem = mobjBlockItems.Item(Block.Key)
                ' The node's own Succ link is followed, so the last block has no successor and
                ' Nothing is returned.
                objBlockListItem = objBlockListItem.Succ
                If (objBlockListItem Is Nothing) Then
                    Succ = Nothing
                Else
                    Succ = objBlockListItem.Data
                End If
            Else
                Succ = Nothing
                MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_NOT_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
            End If
            Exit Property

ErrCatch:
            MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Succ(Get)")
            MGlobals.TheErrorManager().ReRaiseSavedErr()
        End Get
    End Property


    Public ReadOnly Property Pred(ByVal Block As GmpBlock) As GmpBlock
        Get
            On Error GoTo ErrCatch
            Dim objBlockListItem As GmpListItem

            If (Me.Contains(Block)) Then
                objBlockListItem = mobjBlockItems.Item(Block.Key)
                ' The node's Pred link is followed, so the first block yields Nothing.
                objBlockListItem = objBlockListItem.Pred
                If (objBlockListItem Is Nothing) Then
                    Pred = Nothing
                Else
                    Pred = objBlockListItem.Data
                End If
            Else
                Pred = Nothing
                MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_NOT_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
            End If
            Exit Property

ErrCatch:
            MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Pred(Get)")
            MGlobals.TheErrorManager().ReRaiseSavedErr()
        End Get
    End Property


    Public ReadOnly Property CyclicSucc(ByVal Block As GmpBlock) As GmpBlock
        Get
            On Error GoTo ErrCatch
            Dim objBlockListItem As GmpListItem

            If (Me.Contains(Block)) Then
                objBlockListItem = mobjBlockItems.Item(Block.Key)
                ' Unlike Succ, which reads the node's link, the next node is asked from the
                ' GmpList itself by passing the indexed node.
                objBlockListItem = mobjBlockList.CyclicSucc(objBlockListItem)
                If (objBlockListItem Is Nothing) Then
                    CyclicSucc = Nothing
                Else
                    CyclicSucc = objBlockListItem.Data
                End If
            Else
                CyclicSucc = Nothing
                MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_NOT_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
            End If
            Exit Property

ErrCatch:
            MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "CyclicSucc(Get)")
            MGlobals.TheErrorManager().ReRaiseSavedErr()
        End Get
    End Property


    Public ReadOnly Property CyclicPred(ByVal Block As GmpBlock) As GmpBlock
        Get
            On Error GoTo ErrCatch
            Dim objBlockListItem As GmpListItem

            If (Me.Contains(Block)) Then
                objBlockListItem = mobjBlockItems.Item(Block.Key)
                ' The previous node is requested from the GmpList with the indexed node, as
                ' CyclicSucc does for the next one.
                objBlockListItem = mobjBlockList.CyclicPred(objBlockListItem)
                If (objBlockListItem Is Nothing) Then
                    CyclicPred = Nothing
                Else
                    CyclicPred = objBlockListItem.Data
                End If
            Else
                CyclicPred = Nothing
                MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_NOT_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
            End If
            Exit Property

ErrCatch:
            MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "CyclicPred(Get)")
            MGlobals.TheErrorManager().ReRaiseSavedErr()
        End Get
    End Property


    Public ReadOnly Property Rank(ByVal Block As GmpBlock) As Integer
        Get
            On Error GoTo ErrCatch
            If (Me.Contains(Block)) Then
                ' The block itself, not its node, is passed to GmpList.Rank; the presence check
                ' above only guards that it is indexed here.
                Rank = mobjBlockList.Rank(Block)
            Else
                MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_NOT_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
            End If
            Exit Property

ErrCatch:
            MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Rank(Get)")
            MGlobals.TheErrorManager().ReRaiseSavedErr()
        End Get
    End Property


    ''' <summary>
    ''' Creates both containers; New calls this first so every other member can rely on them being
    ''' present.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrCatch
        mobjBlockList = New GmpList
        mobjBlockItems = New Hashtable
        Exit Sub

ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Initialize")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Runs from Finalize; a failure here is shown with DisplaySavedErrAsException instead of being
    ''' re-raised.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        On Error GoTo ErrCatch
        ' Clear tolerates fields that are already Nothing, so it can be called here before the
        ' fields are dropped.
        Clear()
        mobjBlockList = Nothing
        mobjBlockItems = Nothing
        Exit Sub

ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Terminate")
        MGlobals.TheErrorManager().DisplaySavedErrAsException()
    End Sub
    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub


    ''' <summary>
    ''' Replaces the contents with the tree's blocks in the order Tree.Blocks enumerates them; a
    ''' repeated key makes InsertLast raise, leaving the blocks inserted so far in place.
    ''' </summary>
    Public Sub InitTree(ByRef Tree As GmpBlockArticTree)
        On Error GoTo ErrCatch
        Dim objBlock As GmpBlock

        Clear()

        For Each objBlock In Tree.Blocks
            Me.InsertLast(objBlock)
        Next
        Exit Sub

ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InitTree")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Sub

    ''' <summary>
    ''' Empties the list with ResetList and the index with Clear; JoinBefore and JoinAfter call this
    ''' on the other list after its nodes have been moved into this one.
    ''' </summary>
    Friend Sub Reset_Renamed()
        On Error GoTo ErrCatch

        mobjBlockList.ResetList()
        mobjBlockItems.Clear()
        Exit Sub

ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Reset")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Sub


    Public Function Contains(ByRef Block As GmpBlock) As Boolean
        On Error GoTo ErrCatch
        ' Membership is decided only by Block.Key in the index, so a different block object with
        ' the same Key is reported as present; a Nothing block fails on Block.Key and the error
        ' goes through ErrCatch.
        Contains = mobjBlockItems.ContainsKey(Block.Key)
        Exit Function

ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Contains")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Function


    Public Sub InsertFirst(ByRef Block As GmpBlock)
        On Error GoTo ErrCatch
        Dim objListItem As GmpListItem

        ' Duplicates are rejected before anything changes, so both containers stay in step.
        If (Me.Contains(Block)) Then
            MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_ALREADY_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        ' The node returned by the list is what the index stores, so later lookups reach this
        ' exact node.
        objListItem = mobjBlockList.InsertFirst(Block)
        mobjBlockItems.Add(Block.Key, objListItem)

        Exit Sub
ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InsertFirst")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Sub


    Public Sub InsertLast(ByRef Block As GmpBlock)
        On Error GoTo ErrCatch
        Dim objListItem As GmpListItem

        If (Me.Contains(Block)) Then
            MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_ALREADY_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        ' Same steps as InsertFirst, but the new node goes at the tail.
        objListItem = mobjBlockList.InsertLast(Block)
        mobjBlockItems.Add(Block.Key, objListItem)

        Exit Sub
ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InsertLast")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Sub


    Public Sub InsertBefore(ByRef Block As GmpBlock, ByRef Before As GmpBlock)
        On Error GoTo ErrCatch
        Dim objBeforeItem As GmpListItem
        Dim objListItem As GmpListItem

        ' Block must be new and Before must already be indexed; either failure raises before the
        ' list is changed.
        If (Me.Contains(Block)) Then
            MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_ALREADY_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If
        If (Not Me.Contains(Before)) Then
            MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_NOT_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        ' The anchor's node is taken from the index and handed to the GmpList so it can link the
        ' new node in front of it.
        objBeforeItem = mobjBlockItems.Item(Before.Key)
        objListItem = mobjBlockList.InsertBefore(Block, objBeforeItem)
        mobjBlockItems.Add(Block.Key, objListItem)

        Exit Sub
ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InsertBefore")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Sub


    Public Sub InsertAfter(ByRef Block As GmpBlock, ByRef After As GmpBlock)
        On Error GoTo ErrCatch
        Dim objAfterItem As GmpListItem
        Dim objListItem As GmpListItem

        ' Block must be new and After must be present, as in InsertBefore.
        If (Me.Contains(Block)) Then
            MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_ALREADY_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If
        If (Not Me.Contains(After)) Then
            MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_NOT_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        objAfterItem = mobjBlockItems.Item(After.Key)
        ' The new node is linked after the anchor's node and then indexed under the new block's
        ' key.
        objListItem = mobjBlockList.InsertAfter(Block, objAfterItem)
        mobjBlockItems.Add(Block.Key, objListItem)

        Exit Sub
ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InsertAfter")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Sub


    Public Sub MoveFirst(ByRef Block As GmpBlock)
        On Error GoTo ErrCatch
        Dim objListItem As GmpListItem

        ' Only a block already in this list can be moved.
        If (Not Me.Contains(Block)) Then
            MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_NOT_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        objListItem = mobjBlockItems.Item(Block.Key)
        ' The node object itself is moved inside the GmpList, so the index is left unchanged.
        mobjBlockList.MoveFirst(objListItem)

        Exit Sub
ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "MoveFirst")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Sub

    Public Sub MoveLast(ByRef Block As GmpBlock)
        On Error GoTo ErrCatch
        Dim objListItem As GmpListItem

        If (Not Me.Contains(Block)) Then
            MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_NOT_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        objListItem = mobjBlockItems.Item(Block.Key)
        ' As in MoveFirst, only the node position changes and the key still maps to the same node.
        mobjBlockList.MoveLast(objListItem)

        Exit Sub
ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "MoveLast")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Sub

    Public Sub MoveBefore(ByRef Block As GmpBlock, ByRef Before As GmpBlock)
        On Error GoTo ErrCatch
        Dim objBefore As GmpListItem
        Dim objListItem As GmpListItem

        ' Both the moving block and the anchor must be indexed; each missing one raises the same
        ' not-present error.
        If (Not Me.Contains(Block)) Then
            MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_NOT_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If
        If (Not Me.Contains(Before)) Then
            MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_NOT_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        objListItem = mobjBlockItems.Item(Block.Key)
        objBefore = mobjBlockItems.Item(Before.Key)

        ' Both nodes come from the index; the index needs no update because no node is created or
        ' removed.
        mobjBlockList.MoveBefore(objListItem, objBefore)

        Exit Sub
ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "MoveBefore")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Sub

    Public Sub MoveAfter(ByRef Block As GmpBlock, ByRef After As GmpBlock)
        On Error GoTo ErrCatch
        Dim objAfter As GmpListItem
        Dim objListItem As GmpListItem

        If (Not Me.Contains(Block)) Then
            MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_NOT_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If
        If (Not Me.Contains(After)) Then
            MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_NOT_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        objListItem = mobjBlockItems.Item(Block.Key)
        objAfter = mobjBlockItems.Item(After.Key)
        ' Mirrors MoveBefore with the block's node placed after the anchor's node.
        mobjBlockList.MoveAfter(objListItem, objAfter)

        Exit Sub
ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "MoveAfter")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Sub


    Public Function PopFirst() As GmpBlock
        On Error GoTo ErrCatch
        ' An empty list returns Nothing instead of asking the GmpList to pop.
        If (mobjBlockList.Count = 0) Then
            PopFirst = Nothing
            Exit Function
        End If
        PopFirst = mobjBlockList.PopFirst()
        ' After the node leaves the list its key is dropped from the index, keeping both
        ' containers the same size.
        mobjBlockItems.Remove(PopFirst.Key)
        Exit Function
ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "PopFirst")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Function

    Public Function PopLast() As GmpBlock
        On Error GoTo ErrCatch
        If (mobjBlockList.Count = 0) Then
            PopLast = Nothing
            Exit Function
        End If
        ' Same as PopFirst, working from the tail.
        PopLast = mobjBlockList.PopLast()
        mobjBlockItems.Remove(PopLast.Key)
        Exit Function
ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "PopLast")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Function


    Public Sub Remove(ByRef Block As GmpBlock)
        On Error GoTo ErrCatch
        Dim objBlockListItem As GmpListItem

        ' The node is removed from the list first and then the key from the index; a block that is
        ' not present raises the not-present error.
        If (Me.Contains(Block)) Then
            objBlockListItem = mobjBlockItems.Item(Block.Key)
            mobjBlockList.Remove(objBlockListItem)
            mobjBlockItems.Remove(Block.Key)
        Else
            MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_NOT_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
        End If
        Exit Sub

ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Remove")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Sub


    Public Sub JoinBefore(ByRef BlockList As GmpBlockList)
        On Error GoTo ErrCatch
        Dim objBlock As GmpBlock
        Dim objCurrentBlockItem As GmpListItem
        Dim objBlockListHead As GmpListItem

        ' Joining a list with itself is reported with ERR_CANNOT_SELF_JOIN_BLOCK_LISTS.
        If (BlockList Is Me) Then
            MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_SELF_JOIN_BLOCK_LISTS, strCOMPONENT_NAME)
        End If

        ' Every incoming block is checked against this list before any node moves, so a clash
        ' raises while both lists are still unchanged.
        For Each objCurrentBlockItem In BlockList.BlockList
            If (Me.Contains(CType(objCurrentBlockItem.Data, GmpBlock))) Then
                MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_ALREADY_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
            End If
        Next
        'Store head of List1
        objBlockListHead = mobjBlockList.First
        'Perfom the join
        mobjBlockList.JoinBefore(BlockList.BlockList)
        'Polulate Block-ListItem Collection
        objCurrentBlockItem = mobjBlockList.First
        ' The old head was stored before the join, and the incoming nodes now sit in front of it,
        ' so walking Succ from the new First until reaching it visits only the new nodes; with
        ' this list A,B and the other C,D the result is C,D,A,B and the walk indexes C and D, then
        ' stops at A.
        Do While objCurrentBlockItem IsNot objBlockListHead
            objBlock = objCurrentBlockItem.Data
            ' A key added earlier in this walk makes a repeated key inside the incoming list
            ' itself show up here as already present.
            If (Me.Contains(objBlock)) Then
                MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_ALREADY_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
            End If
            ' The index gets the node that now lives in this list, not a new one.
            mobjBlockItems.Add(objBlock.Key, objCurrentBlockItem)
            objCurrentBlockItem = objCurrentBlockItem.Succ
        Loop

        'Clear List2
        BlockList.Reset_Renamed()
        Exit Sub

ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "JoinBefore")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Sub


    Public Sub JoinAfter(ByRef BlockList As GmpBlockList)
        On Error GoTo ErrCatch
        Dim objBlock As GmpBlock
        Dim objCurrentBlockItem As GmpListItem
        Dim objBlockListTail As GmpListItem

        If (BlockList Is Me) Then
            MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_SELF_JOIN_BLOCK_LISTS, strCOMPONENT_NAME)
        End If

        ' As in JoinBefore, all incoming blocks are checked before the list is touched.
        For Each objCurrentBlockItem In BlockList.BlockList
            If (Me.Contains(CType(objCurrentBlockItem.Data, GmpBlock))) Then
                MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_ALREADY_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
            End If
        Next
        'Store Tail of List1
        objBlockListTail = mobjBlockList.Last
        'Perfom Join
        mobjBlockList.JoinAfter(BlockList.BlockList)
        'Populate Block-ListItem Collection
        objCurrentBlockItem = mobjBlockList.Last
        ' The old tail was stored first, and the incoming nodes follow it, so walking Pred from
        ' the new Last back to it indexes only them; with this list A,B and the other C,D the
        ' result is A,B,C,D and the walk indexes D, then C, and stops at B.
        Do While objCurrentBlockItem IsNot objBlockListTail
            objBlock = objCurrentBlockItem.Data
            If (Me.Contains(objBlock)) Then
                MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_ALREADY_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
            End If
            ' Keys are added in reverse order here, which does not matter to a Hashtable.
            mobjBlockItems.Add(objBlock.Key, objCurrentBlockItem)
            objCurrentBlockItem = objCurrentBlockItem.Pred
        Loop
        'Clear List2
        BlockList.Reset_Renamed()

        Exit Sub
ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "JoinAfter")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Sub


    Public Function Split_Renamed(ByRef SplitBlock As GmpBlock, ByRef SplitPos As GmpGraphManager.GmpListPos) As GmpBlockList
        On Error GoTo ErrCatch
        Split_Renamed = Nothing
        MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NOT_IMPLEMENTED, strCOMPONENT_NAME)
        Exit Function

ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Split")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Function


    Public Sub Reverse()
        On Error GoTo ErrCatch
        ' Only node order changes, so the index from keys to nodes stays valid without updates.
        mobjBlockList.Reverse()
        Exit Sub

ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Reverse")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Sub

    Public Sub ReverseBetween(ByRef Block1 As GmpBlock, ByRef Block2 As GmpBlock)
        On Error GoTo ErrCatch
        Dim objBlockListStart As GmpListItem
        Dim objBlockListEnd As GmpListItem

        ' Or evaluates both Contains calls; either block missing raises the not-present error.
        If (Not Me.Contains(Block1) Or Not Me.Contains(Block2)) Then
            MGlobals.TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_BLOCK_NOT_PRESENT_IN_BLOCK_LIST, strCOMPONENT_NAME)
            Exit Sub
        End If

        objBlockListStart = mobjBlockItems.Item(Block1.Key)
        objBlockListEnd = mobjBlockItems.Item(Block2.Key)

        ' The two indexed nodes are passed as the bounds of the segment the GmpList reverses.
        mobjBlockList.ReverseBetween(objBlockListStart, objBlockListEnd)

        Exit Sub
ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "ReverseBetween")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Sub


    Public Sub Clear()
        On Error GoTo ErrCatch

        ' Each container is checked for Nothing because Clear also runs from Class_Terminate.
        If (mobjBlockItems IsNot Nothing) Then
            mobjBlockItems.Clear()
        End If

        If (mobjBlockList IsNot Nothing) Then
            mobjBlockList.Clear()
        End If
        Exit Sub

ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Clear")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Sub


    ''' <summary>
    ''' Builds a new GmpBlockList holding the same block objects in the same order; using InsertLast
    ''' rebuilds the new list's own index and nodes.
    ''' </summary>
    Public Function Copy() As GmpBlockList
        On Error GoTo ErrCatch
        Dim objClone As GmpBlockList
        Dim objCurrentBlockItem As GmpListItem
        Dim objBlock As GmpBlock

        objClone = New GmpBlockList

        ' For Each over the GmpList yields its nodes, so each block is read from the node's Data.
        For Each objCurrentBlockItem In mobjBlockList
            objBlock = objCurrentBlockItem.Data
            objClone.InsertLast(objBlock)
        Next

        Copy = objClone
        Exit Function

ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Copy")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Function


    ''' <summary>
    ''' Without a comparer the blocks are ordered by MSortHelper.CompareBlocksBySize; Reverse is
    ''' passed through unchanged either way.
    ''' </summary>
    Public Overloads Sub Sort(Optional ByRef CompareBlocks As CustomCompare = Nothing, Optional ByRef Reverse As Boolean = False)
        On Error GoTo ErrCatch

        If (CompareBlocks Is Nothing) Then
            mobjBlockList.Sort(AddressOf MSortHelper.CompareBlocksBySize, Reverse)
        Else
            mobjBlockList.Sort(CompareBlocks, Reverse)
        End If
        Exit Sub

ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Sort")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Sub

    ''' <summary>
    ''' Ordering is delegated to MSortHelper.OrderBlockListByMap, which receives this list itself
    ''' together with the map and the Reverse flag.
    ''' </summary>
    Public Sub Order(ByRef BlockMap As GmpBlockMap, Optional ByRef Reverse As Boolean = False)
        On Error GoTo ErrCatch

        MSortHelper.OrderBlockListByMap(Me, BlockMap, Reverse)
        Exit Sub

ErrCatch:
        MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Order")
        MGlobals.TheErrorManager().ReRaiseSavedErr()
    End Sub

End Class

Option Strict On
Option Explicit On

''' <summary>
''' Read-only view over a GmpBlockList: every member delegates to the stored list, and none of them
''' alters it. Any error is logged under this component's name and then raised again.
''' </summary>
Public Class GmpBlocks
    Implements IEnumerable

    ' ---------------------------------------------------------
    ' Declarations
    ' ---------------------------------------------------------
    Private Const strCOMPONENT_NAME As String = "GmpBlocks"

    ' The collection of blocks in this GmpBlocks-list object
    Private mobjBlockList As GmpBlockList

    ' ---------------------------------------------------------
    ' Description: Initialises the list object with the input
    '              list.
    ' ---------------------------------------------------------
    Public Sub Initialise(ByRef BlockList As GmpBlockList)

        On Error GoTo ErrHandler

        ' Point to new list
        mobjBlockList = BlockList

        Exit Sub
ErrHandler:
        ' SaveError records Err along with the component and member name. ReRaiseSavedErr then
        ' raises it again, so the caller still gets the failure. Every member below repeats this
        ' pattern.
        TheErrorManager.SaveError _
                    (Err, strCOMPONENT_NAME, "Initialise")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    ' ---------------------------------------------------------
    ' Name:         GetEnumerator
    ' Description:  Allows iteration over the collection of
    '               blocks. Typically will be hosted by the
    '               For Each construct.
    '
    ' Arguments:    none
    '
    ' Returns:      An enumerator over the blocks
    ' ---------------------------------------------------------
    Public Function GetEnumerator() As IEnumerator _
    Implements IEnumerable.GetEnumerator

        On Error GoTo ErrHandler

        ' Walks mobjBlockList.BlockList directly rather than going through Copy, as List does.
        GetEnumerator = New CListWalker(mobjBlockList.BlockList, False)

        Exit Function
ErrHandler:
        TheErrorManager.SaveError _
                    (Err, strCOMPONENT_NAME, "GetEnumerator")
        TheErrorManager.ReRaiseSavedErr()
    End Function

    ' ---------------------------------------------------------
    ' Name:         List
    ' Description:  Returns a copy of the BlockList.
    ' ---------------------------------------------------------
    Public Function List() As GmpBlockList

        On Error GoTo ErrHandler

        ' Hands out the result of Copy instead of the stored reference.
        List = mobjBlockList.Copy()

        Exit Function
ErrHandler:
        TheErrorManager.SaveError _
                    (Err, strCOMPONENT_NAME, "List")
        TheErrorManager.ReRaiseSavedErr()
    End Function

    ' ---------------------------------------------------------
    ' Name:         Count
    ' Description:  Returns the number of blocks in the list
    '               object. (Read-only).
    ' ---------------------------------------------------------
    Public ReadOnly Property Count() As Integer
        Get
            On Error GoTo ErrHandler

            Count = mobjBlockList.Count

            Exit Property
ErrHandler:
            TheErrorManager.SaveError _
                        (Err, strCOMPONENT_NAME, "Count(Get)")
            TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property

    ' ---------------------------------------------------------
    ' Name:         First
    ' Description:  Returns the first block in the list. If
    '               the list is empty, a null object is
    '               returned. (Read-only)
    ' ---------------------------------------------------------
    Public ReadOnly Property First() As GmpBlock
        Get
            On Error GoTo ErrHandler

            First = mobjBlockList.First

            Exit Property
ErrHandler:
            TheErrorManager.SaveError _
                        (Err, strCOMPONENT_NAME, "First(Get)")
            TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property

    ' ---------------------------------------------------------
    ' Name:         Last
    ' Description:  Returns the last block in the list. If
    '               the list is empty, a null object is
    '               returned. (Read-only)
    ' ---------------------------------------------------------
    Public ReadOnly Property Last() As GmpBlock
        Get
            On Error GoTo ErrHandler

            Last = mobjBlockList.Last

            Exit Property
ErrHandler:
            TheErrorManager.SaveError _
                        (Err, strCOMPONENT_NAME, "Last(Get)")
            TheErrorManager.ReRaiseSavedErr()
        End Get

    End Property

    ' ---------------------------------------------------------
    ' Name:         Contains
    ' Description:  Returns a boolean depending whether or not
    '               the object is in the list.
    ' ---------------------------------------------------------
    Default Public ReadOnly Property Contains(ByVal Block As GmpBlock) As Boolean
        Get
            On Error GoTo ErrHandler

            ' Contains is the Default property, so blocks(b) evaluates to blocks.Contains(b) and
            ' returns a Boolean, not a block.
            Contains = mobjBlockList.Contains(Block)

            Exit Property
ErrHandler:
            TheErrorManager.SaveError _
                        (Err, strCOMPONENT_NAME, "Contains(Get)")
            TheErrorManager.ReRaiseSavedErr()
        End Get

    End Property


    ' ---------------------------------------------------------
    ' Name:         Succ
    ' Description:  This function simply calls the succ function
    '               of the list object.
    '               i.e. returns the next block in the list.
    '               Except in the case where the block supplied
    '               is the last block in the list, in which case
    '               a GmpBlock null object is returned.
    ' ---------------------------------------------------------
    Public ReadOnly Property Succ(ByVal Block As GmpBlock) As GmpBlock
        Get
            On Error GoTo ErrHandler

            ' The end-of-list result for the last block comes from the wrapped list's Succ.
            Succ = mobjBlockList.Succ(Block)

            Exit Property
ErrHandler:
            TheErrorManager.SaveError _
                        (Err, strCOMPONENT_NAME, "Succ(Get)")
            TheErrorManager.ReRaiseSavedErr()
        End Get

    End Property

    ' ---------------------------------------------------------
    ' Name:         Pred
    ' Description:  This function simply calls the pred function
    '               of the list object.
    '               i.e. returns the previous block in the list.
    '               Except in the case where the block supplied
    '               is the first block in the list, in which case
    '               a GmpBlock null object is returned.
    ' ---------------------------------------------------------
    Public ReadOnly Property Pred(ByVal Block As GmpBlock) As GmpBlock
        Get
            On Error GoTo ErrHandler

            Pred = mobjBlockList.Pred(Block)

            Exit Property
ErrHandler:
            TheErrorManager.SaveError _
                        (Err, strCOMPONENT_NAME, "Pred(Get)")
            TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property

    ' ---------------------------------------------------------
    ' Name:         CyclicSucc
    ' Description:  Like Succ except that it's cyclic - ie
    '               if the block supplied is the tail, then the
    '               function returns the head.
    ' ---------------------------------------------------------
    Public ReadOnly Property CyclicSucc(ByVal Block As GmpBlock) As GmpBlock
        Get
            On Error GoTo ErrHandler

            ' Wraps around: the tail's CyclicSucc is the head. Use Succ where the walk must stop
            ' at the end.
            CyclicSucc = mobjBlockList.CyclicSucc(Block)

            Exit Property
ErrHandler:
            TheErrorManager.SaveError _
                        (Err, strCOMPONENT_NAME, "CyclicSucc(Get)")
            TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property

    ' ---------------------------------------------------------
    ' Name:         CyclicPred
    ' Description:  Like Pred except that it's cyclic - ie
    '               if the block supplied is the head, then the
    '               function returns the tail.
    ' ---------------------------------------------------------
    Public ReadOnly Property CyclicPred(ByVal Block As GmpBlock) As GmpBlock
        Get
            On Error GoTo ErrHandler

            CyclicPred = mobjBlockList.CyclicPred(Block)

            Exit Property
ErrHandler:
            TheErrorManager.SaveError _
                        (Err, strCOMPONENT_NAME, "CyclicPred(Get)")
            TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property

End Class

Option Strict Off
Option Explicit On
''' <summary>
''' Steps across the items of a GmpHeap in its item-list order (First, then Succ) for For Each:
''' the heap items when ReturnItems is True, otherwise the data they hold.
''' </summary>
Friend Class CHeapWalker
    Implements System.Collections.IEnumerator

    Private mobjHeap As GmpHeap
    Private mblnReturnItems As Boolean
    Private mobjItem As GmpHeapItem
    Private mblnStarted As Boolean

    Public Sub New(ByVal Heap As GmpHeap, Optional ByVal ReturnItems As Boolean = False)
        mobjHeap = Heap
        mblnReturnItems = ReturnItems
    End Sub

    Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
        Get
            If mobjItem Is Nothing Then Return Nothing
            If mblnReturnItems Then Return mobjItem
            Return mobjItem.Data
        End Get
    End Property

    Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
        If Not mblnStarted Then
            mblnStarted = True
            mobjItem = mobjHeap.First()
        ElseIf Not (mobjItem Is Nothing) Then
            mobjItem = mobjHeap.Succ(mobjItem)
        End If
        Return Not (mobjItem Is Nothing)
    End Function

    Public Sub Reset() Implements System.Collections.IEnumerator.Reset
        mblnStarted = False
        mobjItem = Nothing
    End Sub
End Class

Option Strict Off
Option Explicit On
''' <summary>
''' Steps across a GmpList from the front for For Each: the list items themselves when
''' ReturnItems is True, otherwise the data they hold. The successor is read only when the walk
''' moves on, so the current item may be removed (Remove keeps its links) or items appended. A
''' list its owner has already let go of (the owners' finalizers run in no fixed order) holds
''' nothing.
''' </summary>
Friend Class CListWalker
    Implements System.Collections.IEnumerator

    Private mobjList As GmpList
    Private mblnReturnItems As Boolean
    Private mobjItem As GmpListItem
    Private mblnStarted As Boolean
    Private mobjCurrent As Object

    Public Sub New(ByVal List As GmpList, Optional ByVal ReturnItems As Boolean = False)
        mobjList = List
        mblnReturnItems = ReturnItems
    End Sub

    Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
        Get
            Current = mobjCurrent
        End Get
    End Property

    Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
        If Not mblnStarted Then
            mblnStarted = True
            If Not (mobjList Is Nothing) Then mobjItem = mobjList.First
        ElseIf Not (mobjItem Is Nothing) Then
            mobjItem = mobjItem.Succ
        End If
        If mobjItem Is Nothing Then
            mobjCurrent = Nothing
            Return False
        End If
        If mblnReturnItems Then mobjCurrent = mobjItem Else mobjCurrent = mobjItem.Data
        Return True
    End Function

    Public Sub Reset() Implements System.Collections.IEnumerator.Reset
        mblnStarted = False
        mobjItem = Nothing
        mobjCurrent = Nothing
    End Sub
End Class

Option Strict Off
Option Explicit On
''' <summary>
''' The undirected view of a node's edges: its out-edge list followed by the in-edges not already
''' met there (a self-loop of a directed graph sits in both lists and is met once). It also carries
''' the node's self-loop counter.
''' </summary>
Public Class GmpUEdges
    Implements System.Collections.IEnumerable

    Private mobjOutList As GmpEdgeList
    Private mobjInList As GmpEdgeList
    Private mlngLoopCount As Integer

    Friend Sub Initialise(ByRef OutList As GmpEdgeList, ByRef InList As GmpEdgeList)
        mobjOutList = OutList
        mobjInList = InList
        mlngLoopCount = 0
    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return List().GetEnumerator()
    End Function

    ''' <summary>A new list of the edges in this view's order; the caller may change it freely.</summary>
    Public Function List() As GmpEdgeList
        Dim objEdge As GmpEdge
        List = mobjOutList.Copy()
        For Each objEdge In mobjInList
            If Not List.Contains(objEdge) Then List.InsertLast(objEdge)
        Next
    End Function

    Friend Property LoopCount() As Integer
        Get
            LoopCount = mlngLoopCount
        End Get
        Set(ByVal Value As Integer)
            mlngLoopCount = Value
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Dim objEdge As GmpEdge
            Count = mobjOutList.Count
            For Each objEdge In mobjInList
                If Not mobjOutList.Contains(objEdge) Then Count = Count + 1
            Next
        End Get
    End Property

    Public ReadOnly Property First() As GmpEdge
        Get
            If mobjOutList.Count > 0 Then First = mobjOutList.First Else First = mobjInList.First
        End Get
    End Property

    Public ReadOnly Property Last() As GmpEdge
        Get
            Last = InListPred(mobjInList.Last)
        End Get
    End Property

    ''' <summary>The edge before Edge in this view: Nothing before the first.</summary>
    Public ReadOnly Property Pred(ByVal Edge As GmpEdge) As GmpEdge
        Get
            If mobjOutList.Contains(Edge) Then
                Pred = mobjOutList.Pred(Edge)
            Else
                Pred = InListPred(mobjInList.Pred(Edge))
            End If
        End Get
    End Property

    ' Edge, or the nearest in-edge before it that is only in the in-list; the last out-edge when
    ' there is none.
    Private Function InListPred(ByVal Edge As GmpEdge) As GmpEdge
        Do While Not (Edge Is Nothing)
            If Not mobjOutList.Contains(Edge) Then Return Edge
            Edge = mobjInList.Pred(Edge)
        Loop
        Return mobjOutList.Last
    End Function
End Class

Option Strict Off
Option Explicit On
''' <summary>
''' A block of the Hopcroft-Tarjan planarity test (StronglyPlanar): segments that must be placed
''' together, split into a left and a right side, each side with its ordered attachments (DFS
''' numbers) and its segments (the edges that start them).
''' </summary>
Friend Class CBlock

    Private mobjLatt As New GmpList
    Private mobjRatt As New GmpList
    Private mobjLseg As New GmpList
    Private mobjRseg As New GmpList

    ''' <summary>A block of one segment, started by Edge, on the left with attachments Att (taken over).</summary>
    Public Sub Initialise(ByVal Edge As GmpEdge, ByVal Att As GmpList)
        mobjLseg.InsertLast(Edge)
        mobjLatt.JoinAfter(Att)
    End Sub

    ''' <summary>Swaps the left and the right side.</summary>
    Public Sub Flip()
        Dim objList As GmpList
        objList = mobjLatt : mobjLatt = mobjRatt : mobjRatt = objList
        objList = mobjLseg : mobjLseg = mobjRseg : mobjRseg = objList
    End Sub

    Public Function EmptyLatt() As Boolean
        EmptyLatt = (mobjLatt.Count = 0)
    End Function

    Public Function EmptyRatt() As Boolean
        EmptyRatt = (mobjRatt.Count = 0)
    End Function

    Public Function HeadOfLatt() As Integer
        HeadOfLatt = CInt(mobjLatt.ReadFirst)
    End Function

    Public Function HeadOfRatt() As Integer
        HeadOfRatt = CInt(mobjRatt.ReadFirst)
    End Function

    ''' <summary>True when this block interlaces the left side of the block on top of Stack.</summary>
    Public Function LeftInterlace(ByVal Stack As GmpStack) As Boolean
        Dim objTop As CBlock
        If Stack.Count = 0 Then Return False
        objTop = CType(Stack.Top(), CBlock)
        Return Not objTop.EmptyLatt() AndAlso CInt(mobjLatt.ReadLast) < objTop.HeadOfLatt()
    End Function

    ''' <summary>True when this block interlaces the right side of the block on top of Stack.</summary>
    Public Function RightInterlace(ByVal Stack As GmpStack) As Boolean
        Dim objTop As CBlock
        If Stack.Count = 0 Then Return False
        objTop = CType(Stack.Top(), CBlock)
        Return Not objTop.EmptyRatt() AndAlso CInt(mobjLatt.ReadLast) < objTop.HeadOfRatt()
    End Function

    ''' <summary>Adds Block's sides to the rear of this block's sides.</summary>
    Public Sub Combine(ByVal Block As CBlock)
        mobjLatt.JoinAfter(Block.mobjLatt)
        mobjRatt.JoinAfter(Block.mobjRatt)
        mobjLseg.JoinAfter(Block.mobjLseg)
        mobjRseg.JoinAfter(Block.mobjRseg)
    End Sub

    ''' <summary>
    ''' Drops the attachments to the node numbered DfsNumW. When none are left, records each
    ''' segment's side in Alpha and returns True.
    ''' </summary>
    Public Function Clean(ByVal DfsNumW As Integer, ByVal Alpha As GmpEdgeMap) As Boolean
        Do While mobjLatt.Count > 0 AndAlso CInt(mobjLatt.ReadFirst) = DfsNumW
            mobjLatt.PopFirst()
        Loop
        Do While mobjRatt.Count > 0 AndAlso CInt(mobjRatt.ReadFirst) = DfsNumW
            mobjRatt.PopFirst()
        Loop
        If mobjLatt.Count > 0 Or mobjRatt.Count > 0 Then Return False
        RecordSides(Alpha)
        Return True
    End Function

    ''' <summary>
    ''' Adds the attachments to the rear of Att, flipped first when the right side reaches above the
    ''' node numbered DfsNumW0, and records each segment's side in Alpha.
    ''' </summary>
    Public Sub AddToAtt(ByVal Att As GmpList, ByVal DfsNumW0 As Integer, ByVal Alpha As GmpEdgeMap)
        If mobjRatt.Count > 0 AndAlso HeadOfRatt() > DfsNumW0 Then Flip()
        Att.JoinAfter(mobjLatt)
        Att.JoinAfter(mobjRatt)
        RecordSides(Alpha)
    End Sub

    Private Sub RecordSides(ByVal Alpha As GmpEdgeMap)
        Dim objItem As GmpListItem
        For Each objItem In mobjLseg
            Alpha(CType(objItem.Data, GmpEdge)) = PlanarLeft
        Next
        For Each objItem In mobjRseg
            Alpha(CType(objItem.Data, GmpEdge)) = PlanarRight
        Next
    End Sub
End Class

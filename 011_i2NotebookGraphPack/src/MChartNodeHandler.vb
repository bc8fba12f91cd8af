Option Strict On
Option Explicit On

Module MChartNodeHandler

    ' Constants

    Enum HandleNodeEnum
        ''' <summary>
        ''' The graph builders add only AddNode ends; AvoidNode and IgnoreNode both leave the end
        ''' out.
        ''' </summary>
        AddNode
        AvoidNode
        IgnoreNode
    End Enum


    'UPGRADE_NOTE: DefInt A-Z statement was removed. Variables were explicitly declared as type Short. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFBC90-1A21-4480-8AED-FD72750EF5B0"'
    ' Pnn contants

    Public Const P_ExtsMinX As Short = 1
    Public Const P_ExtsMinY As Short = 2
    Public Const P_ExtsMaxX As Short = 3
    Public Const P_ExtsMaxY As Short = 4
    Public Const P_VertShift As Short = 5


    ''' <summary>
    ''' Tests run in order, so an invisible end is IgnoreNode before any jigsaw test, and an ordered
    ''' end linked to a visible jigsaw is AvoidNode.
    ''' </summary>
    Public Function HowToHandleNode(ByRef objEnd As Interop.cyriRo.LNEnd) As HandleNodeEnum

        ' Must add only visible nodes to an ADG chart
        If Not objEnd.Visible Then Return HandleNodeEnum.IgnoreNode

        ' No jigsaw nodes allowed on an ADG chart
        If objEnd.ItemType = Interop.cyriRo.LNItemTypeConstants.LN_JIGSAW Then Return HandleNodeEnum.AvoidNode

        ' No nodes connected to visible jigsaws are allowed on an ADG chart
        Dim objLNEndIter As Interop.cyriRo.LNEndIterator = objEnd.LinkedEnds
        Do Until (objLNEndIter.AtLast)
            Dim objLNEnd As Interop.cyriRo.LNEnd = objLNEndIter.Current()
            ' Only visible linked jigsaws exclude the end; hidden ones do not.
            If (objLNEnd.ItemType = Interop.cyriRo.LNItemTypeConstants.LN_JIGSAW) AndAlso objLNEnd.Visible Then Return HandleNodeEnum.AvoidNode
            objLNEndIter.MoveNext()
        Loop

        ' No ordered ends allowed on an ADG chart
        If objEnd.Ordered Then Return HandleNodeEnum.IgnoreNode

        ' Remaining visible chart ends may be added to an ADG chart
        Return HandleNodeEnum.AddNode

    End Function

End Module

Option Strict On
Option Explicit On 
Imports i2.Notebook.Internal
Imports i2.Notebook.GraphPack
Imports i2.Notebook.ChartModel
Imports i2.Notebook
Imports i2.Notebook.GraphDraw
Imports i2.Notebook.Internal.ChartModel
Imports i2.Notebook.Layouts
Imports Interop.cyriRo

''' <summary>
''' Sets how a chart end is treated in the layout and the vertical shift that keeps laid-out
''' nodes clear of pinned ends.
''' </summary>
Friend Module MChartNodeHandler
    'constants representing parameters 1..5 in varParams
    'these parameters are extend properties
    'used by ComputeVerticalShift
    Public Const P_ExtsMinX As Short = 1
    Public Const P_ExtsMinY As Short = 2
    Public Const P_ExtsMaxX As Short = 3
    Public Const P_ExtsMaxY As Short = 4
    'this parameter represents vertical shift of nodes 
    'computed by ComputeVerticalShift
    Public Const P_VertShift As Short = 5

    'Determines how node will be handled.
    'According to current implementation, nodes with invisible ends are ignored at all,
    'nodes with a connected line are added as a graph node,
    'nodes without connected lines are avoided (but are present in extents of a chart).
    '
    'called from
    '===========
    'GmpCBAddAvoidLine
    'GmpCBAddUnordLine
    'GmpCBAddOrdLine
    'ComputeVerticalShift
    Public Function HowToHandleNode(ByRef objEnd As LNEnd) As HandleNodeEnum
        Dim objEnd1 As LNEnd

        With objEnd
            ' Visibility is checked first, so an invisible pin is ignored rather than avoided.
            If Not .Visible Then
                HowToHandleNode = HandleNodeEnum.IgnoreNode
                Exit Function
            End If
            If .ItemType = LNChartItemTypeEnum.LN_ET_Pin Then
                HowToHandleNode = HandleNodeEnum.AvoidNode
                Exit Function
            End If
            With .LinkedEnds
                Do While Not .AtLast
                    objEnd1 = .Current
                    With objEnd1
                        ' An invisible linked pin does not make this end an avoid node; it
                        ' needs a visible one.
                        If .ItemType = LNChartItemTypeEnum.LN_ET_Pin AndAlso .Visible Then
                            'quit after at least one visible pin connected to this end found
                            HowToHandleNode = HandleNodeEnum.AvoidNode
                            Exit Function
                        End If
                    End With
                    .MoveNext()
                Loop
            End With
            'add nodes for unordered connections
            'actually, draw all linked ordered connections here 
            '(there are no branches on those lines and therefore all lines which are drawn
            'contain at leas one end ordered)
            If .Ordered Then
                HowToHandleNode = HandleNodeEnum.IgnoreNode
                Exit Function
            Else
                'all unordered connection will be drawn either
                HowToHandleNode = HandleNodeEnum.AddNode
            End If
        End With

    End Function

    'Computes vertical shift for GMP graph vertices
    '
    'returns computed vertical shift in varParams(P_VertShift)
    'computation is based on extents of chart and all avoid nodes
    'extents of chart after shift are equal to extents of chart before shift 
    Public Sub ComputeVerticalShift(ByRef objChart As LNChart, _
        ByRef varParams() As Double)
        Dim objRangeLst As RangeList
        Dim lngLeft As Integer
        Dim lngTop As Integer
        Dim lngWidth As Integer
        Dim lngHeight As Integer
        Dim objEnd As LNEnd

        ' Needs varParams to reach index P_VertShift, with P_ExtsMinY and P_ExtsMaxY filled in
        ' by the caller; P_ExtsMinX and P_ExtsMaxX are not read here. The shift stored below
        ' is the value FindBestGap returns less P_ExtsMinY, e.g. 120 returned with a minimum Y
        ' of 50 gives a shift of 70.
        objRangeLst = New RangeList

        ' HowToHandleNode is applied only to ends selected by LN_ISM_Ord; other ends add no
        ' blocked range.
        For Each objEnd In objChart.Ends(ChartItemSelectionMask.LN_ISM_Ord, 0)
            If HowToHandleNode(objEnd) = HandleNodeEnum.AvoidNode Then
                'exclude parts of chart which we would like to avoid from segments
                'which are available to fit nodes
                objEnd.GetExtent(lngLeft, lngTop, lngWidth, lngHeight)
                ' The range runs from lngTop to lngTop plus the height from GetExtent, e.g.
                ' top 40 and 25 blocks 40 to 65.
                objRangeLst.AddRange(lngTop, lngTop + lngHeight)
            End If
        Next objEnd

        'find largest segment and set vertical shift to move it at the top
        varParams(P_VertShift) = objRangeLst.FindBestGap( _
                varParams(P_ExtsMinY), varParams(P_ExtsMaxY)) _
            - varParams(P_ExtsMinY)

        objRangeLst = Nothing
    End Sub

    'enumerates action to do with node
    Public Enum HandleNodeEnum
        AddNode = 0
        AvoidNode = 1
        IgnoreNode = 2
    End Enum

End Module

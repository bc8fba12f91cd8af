Option Strict Off
Option Explicit On

Imports i2.Notebook.GraphPack
Imports Interop.cyriRo

''' <summary>
''' Chart-side helpers behind GdpChartManager: the visible chart area, the extent of an end's
''' glyph about its position, and the placing of link labels.
''' </summary>
Friend Module MChartFunctions

    ''' <summary>The chart area the current view shows, in chart coordinates.</summary>
    Public Function GetViewportRect(ByRef Chart As LNChart) As GmpRect
        Dim objView As LNGraphicViewport
        objView = Chart.Viewports.CurrentView
        GetViewportRect = New GmpRect
        GetViewportRect.Initialise(CDbl(objView.ViewX), CDbl(objView.ViewX + objView.ViewWidth), CDbl(objView.ViewY), CDbl(objView.ViewY + objView.ViewHeight))
    End Function

    ''' <summary>
    ''' Distances from the end's position (X, Y) to the left and right (Width1, Width2) and to the
    ''' top and bottom (Height1, Height2) of its extent.
    ''' </summary>
    Public Sub GetEndExtent(ByRef ChartEnd As LNEnd, ByRef Width1 As Double, ByRef Width2 As Double, ByRef Height1 As Double, ByRef Height2 As Double)
        Dim lngLeft, lngTop, lngWidth, lngHeight As Integer
        ChartEnd.GetExtent(lngLeft, lngTop, lngWidth, lngHeight)
        Width1 = ChartEnd.X - lngLeft
        Width2 = lngWidth - Width1
        Height1 = ChartEnd.Y - lngTop
        Height2 = lngHeight - Height1
    End Sub

    ''' <summary>
    ''' Puts each link's label in the middle of one segment of its line, chosen link by link so
    ''' that the label lies as far as possible from the labels already placed (the longest segment
    ''' when there is a tie, as for the first link).
    ''' </summary>
    Public Sub ArrangeLinkLabels(ByRef Chart As LNChart)
        Dim objPlaced As New List(Of GmpPoint)
        Dim objLink As LNLink
        Dim objPoints As List(Of GmpPoint)
        Dim objMid As GmpPoint
        Dim lngSeg, lngBest As Integer
        Dim dblLength, dblBestLength, dblRoom, dblBestRoom As Double

        For Each objLink In Chart.Links(ChartItemSelectionMask.ChartItemsAll, 0)
            objPoints = LinkPoints(objLink)
            lngBest = 0
            dblBestRoom = -1
            For lngSeg = 0 To objPoints.Count - 2
                objMid = New GmpPoint
                objMid.x = (objPoints(lngSeg).x + objPoints(lngSeg + 1).x) / 2
                objMid.y = (objPoints(lngSeg).y + objPoints(lngSeg + 1).y) / 2
                dblLength = GmpSingletons.TheGeometryManager().PointDist(objPoints(lngSeg), objPoints(lngSeg + 1))
                dblRoom = Double.MaxValue
                For Each objPoint As GmpPoint In objPlaced
                    dblRoom = Math.Min(dblRoom, GmpSingletons.TheGeometryManager().PointDist(objMid, objPoint))
                Next
                If dblRoom > dblBestRoom Or (dblRoom = dblBestRoom And dblLength > dblBestLength) Then
                    lngBest = lngSeg
                    dblBestRoom = dblRoom
                    dblBestLength = dblLength
                End If
            Next lngSeg
            objLink.LabelSegment = lngBest
            objLink.LabelPos = 50
            objMid = New GmpPoint
            objMid.x = (objPoints(lngBest).x + objPoints(lngBest + 1).x) / 2
            objMid.y = (objPoints(lngBest).y + objPoints(lngBest + 1).y) / 2
            objPlaced.Add(objMid)
        Next objLink
    End Sub

    ' The link's line: End1, its corners, End2.
    Private Function LinkPoints(ByVal objLink As LNLink) As List(Of GmpPoint)
        Dim lngIndex As Integer
        LinkPoints = New List(Of GmpPoint)
        LinkPoints.Add(NewPoint(objLink.End1.X, objLink.End1.Y))
        For lngIndex = 0 To objLink.CornerCount - 1
            LinkPoints.Add(NewPoint(objLink.Corner(lngIndex).X, objLink.Corner(lngIndex).Y))
        Next lngIndex
        LinkPoints.Add(NewPoint(objLink.End2.X, objLink.End2.Y))
    End Function

    Private Function NewPoint(ByVal dblX As Double, ByVal dblY As Double) As GmpPoint
        NewPoint = New GmpPoint
        NewPoint.x = dblX
        NewPoint.y = dblY
    End Function

End Module

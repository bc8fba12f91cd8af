' Computes the signed area and the centroid of a polygon given as an ordered point list, using
' shoelace sums taken relative to the first point. PolygonCentroid calls PolygonArea for its
' divisor, so both walk the same vertex order. Both pass any error to TheErrorManager, tagged with
' this module's name and the procedure name.
Imports Interop.GRAPHPACKUTILLib

Friend Module MPolygon
    Private Const strCOMPONENT_NAME As String = "MPolygon"

    Public Function PolygonArea(ByRef Points As GmpPointList) As Double
        On Error GoTo ErrorHandler
        Dim dx1 As Double
        Dim dy1 As Double
        Dim dx2 As Double
        Dim dy2 As Double
        Dim dblX0 As Double
        Dim dblY0 As Double
        Dim objFirstPoint As GmpPoint
        Dim objPoint As GmpPoint
        Dim objSucc As GmpPoint
        Dim dblArea As Double
        
        dblArea = 0.0#
        
        ' An empty list leaves the return value at its default of zero.
        If Points.Count = 0 Then Exit Function
        
        objFirstPoint = Points.First
        dblX0 = objFirstPoint.x
        dblY0 = objFirstPoint.y
        
        ' Coordinates are shifted by the first vertex, so that vertex's own term is zero, and for
        ' the ring to close the successor of the last vertex must be the first. The unit square
        ' (0,0),(1,0),(1,1),(0,1) gives terms 0, 1, 1 and 0, a sum of 2 and an area of 1; listing
        ' it clockwise gives -1.
        For Each objPoint In Points
            dx1 = objPoint.x - dblX0
            dy1 = objPoint.y - dblY0
            objSucc = Points.CyclicSucc(objPoint)
            dx2 = objSucc.x - dblX0
            dy2 = objSucc.y - dblY0
            dblArea = dblArea + dx1 * dy2 - dy1 * dx2
        Next objPoint
        
        PolygonArea = 0.5 * dblArea
        
        Exit Function
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PolygonArea", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function


    Public Function PolygonCentroid(ByRef Points As GmpPointList) As GmpPoint
        On Error GoTo ErrorHandler
        Dim dblArea As Double
        Dim dblFactor As Double
        Dim dx1 As Double
        Dim dy1 As Double
        Dim dx2 As Double
        Dim dy2 As Double
        Dim dblX0 As Double
        Dim dblY0 As Double
        Dim objFirstPoint As GmpPoint
        Dim objPoint As GmpPoint
        Dim objSucc As GmpPoint
        Dim dblCenterX As Double
        Dim dblCenterY As Double
        Dim objCenter As New GmpPoint
    
        If Points.Count = 0 Then
            PolygonCentroid = objCenter
            Exit Function
        End If
        
        objFirstPoint = Points.First
        dblX0 = objFirstPoint.x
        dblY0 = objFirstPoint.y
        dblCenterX = 0.0#
        dblCenterY = 0.0#
        
        For Each objPoint In Points
            dx1 = objPoint.x - dblX0
            dy1 = objPoint.y - dblY0
            objSucc = Points.CyclicSucc(objPoint)
            dx2 = objSucc.x - dblX0
            dy2 = objSucc.y - dblY0
            dblFactor = dx1 * dy2 - dy1 * dx2
            dblCenterX = dblCenterX + dblFactor * (dx1 + dx2)
            dblCenterY = dblCenterY + dblFactor * (dy1 + dy2)
        Next objPoint
    
        dblArea = PolygonArea(Points)
        ' Both sums use the same cross terms as the area, so reversing the vertex order flips all
        ' signs and leaves the centroid unchanged. For the unit square the x sum is 3 and the area
        ' is 1, so the factor is 1/6 and x = 0.5 + 0.
        dblFactor = 1.0 / (6.0 * dblArea)
        dblCenterX = dblFactor * dblCenterX
        dblCenterY = dblFactor * dblCenterY
        objCenter.x = dblCenterX + dblX0
        objCenter.y = dblCenterY + dblY0
        PolygonCentroid = objCenter
    
        Exit Function
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PolygonCentroid", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

End Module

' Builds the convex hull incrementally, adding points in lexicographic order to a cyclic hull
' list. Each new point removes the points it makes interior, found by turn tests walking out from
' the last point inserted. Fewer than three distinct points give a hull of 0, 1 or 2 points.
Option Strict On
Option Explicit On

Friend Module MConvexHull

    Private Const strCOMPONENT_NAME As String = "MConvexHull"

    Public Function ConvexHull(ByRef Points As GmpPointList) As GmpPointList
        On Error GoTo FAILURE

        Dim objNewHull As New GmpPointList
        Dim objH As GmpPointList
        Dim objRight As GmpPoint
        Dim objLeft As GmpPoint
        Dim objV As GmpPoint
        Dim lngX As GmpPoint

        objH = Points.Copy

        objH.Sort(AddressOf ComparePointsLexicographic, False)

        If objH.Count = 0 Then
            ConvexHull = objNewHull
            Exit Function
        Else
            objRight = objH.PopFirst
            objNewHull.InsertLast(objRight)
            ' Duplicates of the first point are skipped so that the second hull point is distinct
            ' from it.
            Do While objH.Count <> 0
                objLeft = objH.First
                If objLeft.Equals(objRight) Then
                    objH.PopFirst()
                Else
                    Exit Do
                End If
            Loop
            If objH.Count = 0 Then
                ConvexHull = objNewHull
                Exit Function
            Else
                objRight = objH.PopFirst
                objNewHull.InsertLast(objRight)
            End If
        End If

        For Each objV In objH
            ' After sorting, duplicates of the last inserted point sit next to it and are skipped.
            If objV.Equals(objRight) Then
                ' ** cycle condition
            Else
                ' With only two hull points, a collinear new point lies beyond the last one in
                ' sort order, so it replaces that point and the hull stays a segment.
                If (objNewHull.Count = 2) And Collinear(objNewHull.First, objNewHull.Last, objV) Then
                    objNewHull.PopLast()
                    objNewHull.InsertLast(objV)
                    objRight = objV
                Else
                    lngX = objRight
                    ' Walking backward until a right turn and forward until a left turn finds the
                    ' two hull points touched by the new point's tangents; the points between them
                    ' become interior and are removed before objV is inserted.
                    Do Until RightTurn(objNewHull.CyclicPred(lngX), lngX, objV)
                        lngX = objNewHull.CyclicPred(lngX)
                    Loop
                    objLeft = objRight
                    Do Until LeftTurn(objNewHull.CyclicSucc(objLeft), objLeft, objV)
                        objLeft = objNewHull.CyclicSucc(objLeft)
                    Loop

                    Do While objLeft IsNot objNewHull.CyclicSucc(lngX)
                        objNewHull.Remove(objNewHull.CyclicSucc(lngX))
                    Loop

                    objNewHull.InsertAfter(objV, lngX)
                    objRight = objV
                End If
            End If
        Next objV

        ConvexHull = objNewHull

        Exit Function

FAILURE:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "ConvexHull", False)
        TheErrorManager().ReRaiseSavedErr(False)
    End Function

End Module

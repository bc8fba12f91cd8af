Imports Interop.cyriRo
Imports System.Runtime.InteropServices

Friend Class LNEndShadow


    Public chartEnd As LNEnd

    Public children As New Collection

    Public totalWidth As Double


    'Reingold-Tiolds algorithm based on this initial algorithm for
    'layout of a rooted tree as described in Tilford & Reingold
    'layouts along a horizontal grid in an alternating depth pattern


    'TopDown layout description:

    'Given that N is a structural node, D is a user set Constant, "Left"
    'is a the minimum horizontal position considered in this layout
    'iteration, and "Root" is the Structural node which is moving down
    'the tree to the point where it is layed out:


    'New Top-Down Layout "Root"

    ' CALL LayoutN(Root, Left)

    ' LayoutN(N, Left): Where N is a structural node, Left is the minimum
    '                   horizontal position that is considered free
    'Set X(N) = Left + 1
    'Right = Left
    'IF HasChildren(N) THEN
    ' Set Left = X(N) - CountChildren(N)
    ' FOR EACH C in ChildrenOf(N)
    '  CALL LayoutN(C, left)
    '  If X(C) > left Then Left = X(C) - 1
    '  If X(C) > Right Then Right = X(C)
    ' NEXT
    ' Set X(N) = (X(FirstChildOf(N)) + X(LastChildOf(N)))/2 (average of X pos children)
    'END IF
    'End

    Public xPos As Double

    Public yPos As Double

    Public xPosFinal As Double

    Public yPosFinal As Double

    Public lngParentId As Integer


    Private Sub SetHGForLayout(ByRef varParams() As Object)
        'Add a tic to the hourglass, the hourglass moves from zero to 1 for each "layout" call
        'It then performs position 2-(2 x lngChartCount) followed by a last call to position ending at 1.
        varParams(L_Prog) = CInt(varParams(L_Prog)) + 1
        If CInt(CInt(varParams(L_Prog)) \ 4 / CInt(varParams(L_EntCnt)) * 100) >= CInt(varParams(L_PerCnt)) + 1 Then
            varParams(L_PerCnt) = CInt(CInt(varParams(L_Prog)) \ 4 / CInt(varParams(L_EntCnt)) * 100)

            With CType(varParams(L_HourGlass), Interop.PlginLib.Ci2VBHourGlass7)
                .SetProgress(CInt(varParams(L_Prog)) \ 4)
            End With
        End If
    End Sub

    Private Sub SetHGForPosition(ByRef varParams() As Object)
        On Error Resume Next

        'Add a tic to the hourglass, the hourglass moves from zero to 1 for each Position
        'It then performs position 2-(2 x lngChartCount) followed by a last call to position ending at 1.
        varParams(P_Prog) = CInt(varParams(P_Prog)) + 1
        If CInt(CInt(varParams(P_Prog)) \ 4 / CInt(varParams(P_EntCnt)) * 100) >= CInt(varParams(P_PerCnt)) + 1 Then
            varParams(P_PerCnt) = CInt(CInt(varParams(P_Prog)) \ 4 / CInt(varParams(P_EntCnt)) * 100)
            With CType(varParams(P_HourGlass), Interop.PlginLib.Ci2VBHourGlass7)
                If CInt(varParams(P_Prog)) \ 4 <= CInt(varParams(P_EntCnt)) And CInt(varParams(P_Prog)) \ 4 > 0 Then
                    .SetProgress(CInt(varParams(P_Prog)) \ 4)
                End If
            End With
        End If
    End Sub

    Public Sub LayoutSubTree(ByRef varParams() As Object)
        On Error GoTo ErrorHandler
        Dim objChild As LNEndShadow
        Dim dblyPosY As Double

        'The position X for the first child is always the next free
        ' position on its level.
        'To work out if it isn't free see if an earlier node has been put in
        ' that position

        'Takes in X from the user set sugX values

        dblyPosY = CDbl(varParams(L_SugX))

        If YposExists(varParams(L_RMost), yPos) Then
            If dblyPosY <= CDbl(CType(varParams(L_RMost), Collection)(CStr(yPos))) + 1 Then
                dblyPosY = CDbl(CType(varParams(L_RMost), Collection)(CStr(yPos))) + 2
            End If
        End If
        xPos = dblyPosY

        Call SetHGForLayout(varParams)

        varParams(L_SugX) = dblyPosY - children.Count + 1

        For Each objChild In CType(children, Collection)
            varParams(L_Level) = CInt(varParams(L_Level)) + 1
            'Algorithm safeguard if theere are more than 2250 levels then stop
            If CInt(varParams(L_Level)) > MaxLevels Then
                If Not BooLevelsExeeded Then
                    ReportLayoutLevelError(varParams)
                    'report once
                    BooLevelsExeeded = True
                End If

                Exit Sub
            End If

            Call objChild.LayoutSubTree(varParams)
            varParams(L_Level) = CInt(varParams(L_Level)) - 1
            If Not BooLevelsExeeded Then varParams(L_SugX) = objChild.xPos + 2
        Next


        If Not BooLevelsExeeded Then
            varParams(L_SugX) = dblyPosY 'reset to top left of subtree 

            If children.Count > 0 Then _
                xPos = (CType(CType(children, Collection)(1), LNEndShadow).xPos + CType(CType(children, Collection)(children.Count), LNEndShadow).xPos) / 2

            'add y position to collection here if required
            If YposExists(varParams(L_RMost), yPos) Then
                CType(varParams(L_RMost), Collection).Remove(CStr(yPos))
                CType(varParams(L_RMost), Collection).Add(xPos, CStr(yPos))
            Else
                CType(varParams(L_RMost), Collection).Add(xPos, CStr(yPos))
            End If


            Call SetHGForLayout(varParams)
        End If

        Exit Sub
ErrorHandler:
        RaiseInternalErrorMsg(Err.Number, Err.Description, "LNEndShadow.LayoutSubTree")
    End Sub
    Private Sub ReportLayoutLevelError(ByRef varParams() As Object)
        With CType(varParams(L_Helper), Interop.PlginLib.Ci2VBHelper7)

            RaiseUserErrorMsg(.Translator.IntlFormat("Hierarchy layout stopped.  More than %d levels are present.", MaxLevels))
        End With

    End Sub
    Private Function YposExists(ByRef objcol As Object, ByRef dblYpos As Double) As Boolean
        On Error GoTo ErrorHandler
        YposExists = False
        If objcol Is Nothing Then Exit Function
        Dim objTempCol As Collection
        objTempCol = objcol
        If objTempCol.Contains(CStr(dblYpos)) Then
            YposExists = True
        End If
ExitPoint:
        Exit Function
ErrorHandler:
        YposExists = True
        Resume ExitPoint
    End Function
    Private Sub DelCorners()

        Dim objLNLink As LNLink

        'if you want to replace the existing corners

        For Each objLNLink In chartEnd.Links
            If objLNLink.Visible Then
                While objLNLink.CornerCount > 0
                    objLNLink.DeleteCorner(0)
                End While
            End If
        Next objLNLink

    End Sub

    Private Sub ComputeExtents(ByRef varParams() As Object)
        Dim intPreX As Integer
        Dim intPreY As Integer
        Dim intPostX As Integer
        Dim intPostY As Integer
        Dim left As Integer
        Dim top As Integer
        Dim width As Integer
        Dim height As Integer

        intPreX = chartEnd.X
        intPreY = chartEnd.Y

        Call chartEnd.GetExtent(left, top, width, height)

        intPostX = xPosFinal + (left - intPreX)
        intPostY = yPosFinal + (top - intPreY)

        If IsNothing(varParams(P_ExtsMinX)) Then
            varParams(P_ExtsMinX) = intPostX
            varParams(P_ExtsMinY) = intPostY
            varParams(P_ExtsMaxX) = intPostX + width
            varParams(P_ExtsMaxY) = intPostY + height
        Else
            If intPostX < CInt(varParams(P_ExtsMinX)) Then varParams(P_ExtsMinX) = intPostX
            If intPostY < CInt(varParams(P_ExtsMinY)) Then varParams(P_ExtsMinY) = intPostY
            If intPostX + width > CInt(varParams(P_ExtsMaxX)) Then varParams(P_ExtsMaxX) = intPostX + width
            If intPostY + height > CInt(varParams(P_ExtsMaxY)) Then varParams(P_ExtsMaxY) = intPostY + height
        End If

    End Sub

    Public Sub PreparePositionSubTree(ByRef varParams() As Object)
        On Error GoTo ErrorHandler
        'Do any processing here required to calculate finalX and finalY Positions.
        Dim dblxPos As Double
        Dim dblyPos As Double
        Dim intPosXFinal As Integer
        Dim intPosYFinal As Integer
        Dim objChild As LNEndShadow

        If CBool(varParams(P_Swap)) Then
            dblxPos = yPos * CDbl(varParams(P_ySep))
            dblyPos = xPos * CDbl(varParams(P_xSep)) / 2
        Else
            dblxPos = xPos * CDbl(varParams(P_xSep)) / 2
            dblyPos = yPos * CDbl(varParams(P_ySep))
        End If

        On Error Resume Next
        intPosXFinal = dblxPos + CDbl(varParams(P_xOff))
        If Err.Number <> 0 Then
            Err.Clear()
            ErrorStop = True
        End If
        intPosYFinal = dblyPos + CDbl(varParams(P_yOff))
        If Err.Number <> 0 Then
            Err.Clear()
            ErrorStop = True
        End If

        On Error GoTo ErrorHandler

        If Not ErrorStop Then
            xPosFinal = intPosXFinal
            yPosFinal = intPosYFinal

            Call ComputeExtents(varParams)


            For Each objChild In CType(children, Collection)
                Call objChild.PreparePositionSubTree(varParams)
            Next
        End If

        Exit Sub
ErrorHandler:
        RaiseInternalErrorMsg(Err.Number, Err.Description, "LNEndShadow.PositionSubTree")

    End Sub

    Public Sub DoPositionSubTree(ByRef varParams() As Object)
        Dim objChild As LNEndShadow

        Call SetHGForPosition(varParams)

        chartEnd.Move(xPosFinal, yPosFinal + CInt(varParams(P_VertShift)))

        'remove the corners from this node.
        Call DelCorners()

        For Each objChild In CType(children, Collection)
            Call objChild.DoPositionSubTree(varParams)
            AddCornrs(varParams, objChild)
            Call SetHGForPosition(varParams)
        Next

    End Sub

    Private Sub AddCornrs(ByRef varParams() As Object, ByRef objlnendshadow As LNEndShadow)
        Dim tempx1 As Double
        Dim tempy1 As Double
        Dim tempx2 As Double
        Dim tempy2 As Double
        Dim intTempX1 As Integer
        Dim intTempX2 As Integer
        Dim intTempY1 As Integer
        Dim intTempY2 As Integer
        Dim objLNLink As LNLink
        Dim flagToDoFirstAddCorn As Boolean
        Dim pboolRenLbl As Boolean
        pboolRenLbl = False

        If CBool(varParams(P_AddCorn)) Then


            'note only a single link can exist between any two link ends
            'and never can it link to itself.

            If children.Count = 1 Then
                pboolRenLbl = True
            End If

            If CBool(varParams(P_Swap)) Then
                tempx1 = objlnendshadow.chartEnd.X - CDbl(varParams(P_ySep)) / 2
                tempx2 = objlnendshadow.chartEnd.X - CDbl(varParams(P_ySep)) / 2
                tempy1 = chartEnd.Y
                tempy2 = objlnendshadow.chartEnd.Y
            Else
                tempy1 = objlnendshadow.chartEnd.Y - CDbl(varParams(P_ySep)) / 2
                tempy2 = objlnendshadow.chartEnd.Y - CDbl(varParams(P_ySep)) / 2
                tempx1 = chartEnd.X
                tempx2 = objlnendshadow.chartEnd.X
            End If

            On Error Resume Next
            intTempX1 = tempx1
            If Err.Number <> 0 Then
                Err.Clear()
                ErrorStop = True
            End If
            intTempX2 = tempx2
            If Err.Number <> 0 Then
                Err.Clear()
                ErrorStop = True
            End If
            intTempY1 = tempy1
            If Err.Number <> 0 Then
                Err.Clear()
                ErrorStop = True
            End If
            intTempY2 = tempy2
            If Err.Number <> 0 Then
                Err.Clear()
                ErrorStop = True
            End If
            On Error GoTo 0

            If Not ErrorStop Then
                flagToDoFirstAddCorn = True

                For Each objLNLink In chartEnd.Links
                    If objLNLink.Visible Then
                        If objLNLink.End1.Id = chartEnd.Id And objLNLink.End2.Id = objlnendshadow.chartEnd.Id Or
                           objLNLink.End1.Id = objlnendshadow.chartEnd.Id And objLNLink.End2.Id = chartEnd.Id Then

                            If flagToDoFirstAddCorn Then
                                If CBool(varParams(P_Swap)) And objlnendshadow.chartEnd.Y = chartEnd.Y Or Not CBool(varParams(P_Swap)) And objlnendshadow.chartEnd.X = chartEnd.X Then
                                    GoTo HandleLabel
                                End If
                                flagToDoFirstAddCorn = False
                                'Delete corner is not required

                                objLNLink.AddCorner(0)
                                objLNLink.Corner(0).Move(intTempX1, intTempY1)

                                If objlnendshadow.chartEnd.Id = objLNLink.End2.Id Then
                                    objLNLink.AddCorner(1)
                                    objLNLink.Corner(1).Move(intTempX2, intTempY2)
                                Else
                                    objLNLink.AddCorner(0)
                                    objLNLink.Corner(0).Move(intTempX2, intTempY2)
                                End If
                            End If

HandleLabel:
                            If CBool(varParams(P_Swap)) And objlnendshadow.chartEnd.Y = chartEnd.Y Or Not CBool(varParams(P_Swap)) And objlnendshadow.chartEnd.X = chartEnd.X Then
                                'handle all repeated links on   vertical disjoints
                                If Not pboolRenLbl Then

                                    If flagToDoFirstAddCorn Then
                                        objLNLink.AddCorner(0)
                                        objLNLink.Corner(0).Move(intTempX1, intTempY1)
                                        If objlnendshadow.chartEnd.Id = objLNLink.End2.Id Then
                                            objLNLink.LabelSegment = 1
                                            objLNLink.LabelPos = 50
                                        Else
                                            objLNLink.LabelSegment = 0
                                            objLNLink.LabelPos = 50
                                        End If
                                        flagToDoFirstAddCorn = False
                                    End If
                                End If
                            Else
                                'handle singular link on horizontal disjoints
                                If objlnendshadow.chartEnd.Id = objLNLink.End2.Id Then
                                    objLNLink.LabelSegment = 2
                                    objLNLink.LabelPos = 50
                                Else
                                    objLNLink.LabelSegment = 0
                                    objLNLink.LabelPos = 50
                                End If

                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub Class_Initialize_Renamed()
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Terminate_Renamed()
    End Sub
End Class

' Animates a chart from one graph layout configuration to the next by interpolating node and bend
' positions over a fixed time, while panning and zooming the viewport to an interpolated bounding
' box. Initialise must be called first: it keeps a copy of the starting group, caches the chart
' and its current viewport, and fits the view to the start box. Each Animate call first pads edges
' with dummy bends so both groups have matching bend counts. It then plays timed frames through
' DoRedraw, but only when rounded positions differ, strips the padding from the target, and makes
' a copy of the target the start of the next call.
Option Strict Off
Option Explicit On

Imports Interop.cyriRo
Imports i2.Notebook.GraphPack


Public Class GdpLayoutAnimator
    ''' <summary>
    ''' Passed to the error manager together with each method name whenever an error is saved.
    ''' </summary>
    Private Const strCOMPONENT_NAME As String = "GdpLayoutAnimator"

    'Standard graph config pair
    Private mobjGroup1 As GdpLayoutGroup
    ''' <summary>
    ''' Target of the current Animate call, stored by reference, so dummy bends are added to and
    ''' stripped from the caller's own group.
    ''' </summary>
    Private mobjGroup2 As GdpLayoutGroup

    'The bounding boxes for the above configs
    Private mobjBoundingBox1 As GmpRect
    ''' <summary>
    ''' Both boxes are widened by AdjustBox to whole coordinates; box 1 follows group 1 and takes
    ''' box 2's value after each animation.
    ''' </summary>
    Private mobjBoundingBox2 As GmpRect

    ' Cached objects (idioms)
    Private mobjLNChart As LNChart
    ''' <summary>
    ''' Chart taken from the first graph of the start group, and the viewport that was current at
    ''' Initialise; every redraw, view fit and redraw suspension goes through these.
    ''' </summary>
    Private mobjLNGraphicViewPort As LNGraphicViewport

    ' Magic numbers
    Private mdblMaxViewScale As Double
    ''' <summary>
    ''' Animation length in seconds; DoSmoothAnimation multiplies it by 1000 for GetTickCount
    ''' milliseconds, so the default 3.0 gives 3000 ms.
    ''' </summary>
    Private mdblInterval As Double
    Private mblnSmooth As Boolean
    ''' <summary>
    ''' Shift and scale are precomputed so Smoothing can map Atan over the range -3..3 onto 0..1.
    ''' </summary>
    Private mdblSmoothShift As Double
    Private mdblSmoothScale As Double

#Region "Class Lifetime Methods"

    ''' <summary>
    ''' Sets defaults: no groups or chart yet, view scaling capped at 1.0, a 3 second interval and
    ''' easing on.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        On Error GoTo HandleError

        mobjGroup1 = Nothing
        mobjGroup2 = Nothing

        mobjBoundingBox1 = Nothing
        mobjBoundingBox2 = Nothing

        mobjLNChart = Nothing
        mobjLNGraphicViewPort = Nothing

        mdblMaxViewScale = 1.0#
        mdblInterval = 3.0#
        mblnSmooth = True

        ' Atan is odd, so the shift equals -Atan(3), about -1.249, and the scale is 2*Atan(3),
        ' about 2.498.
        mdblSmoothShift = Math.Atan(-1 * 3)
        mdblSmoothScale = Math.Atan(3) - Math.Atan(-1 * 3)

        Exit Sub
HandleError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize")
        MGlobals.TheErrorManager.ReRaiseSavedErr()
    End Sub
    Public Sub New()
        MyBase.New()

        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Drops cached references; unlike the other methods it displays a saved error instead of
    ''' re-raising it, as it is reached from Finalize.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        On Error GoTo HandleError

        mobjLNGraphicViewPort = Nothing
        mobjLNChart = Nothing

        mobjGroup1 = Nothing
        mobjGroup2 = Nothing

        mobjBoundingBox1 = Nothing
        mobjBoundingBox2 = Nothing

        Exit Sub
HandleError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate")
        MGlobals.TheErrorManager.DisplaySavedErrAsException()
    End Sub
    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()

        MyBase.Finalize()
    End Sub

    ''' <summary>
    ''' GetTickCount returns milliseconds since system start; DoSmoothAnimation uses it to time
    ''' frames.
    ''' </summary>
    Private Declare Function GetTickCount Lib "kernel32" () As Integer

#End Region

    ''' <summary>
    ''' Zero or negative values make DoSmoothAnimation skip the timed frames and draw only the final
    ''' state.
    ''' </summary>
    Public Property Interval() As Double
        Get
            On Error GoTo HandleError

            Interval = mdblInterval

            Exit Property
HandleError:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Interval(Get)")
            MGlobals.TheErrorManager.ReRaiseSavedErr()
        End Get

        Set(ByVal Value As Double)
            On Error GoTo HandleError

            mdblInterval = Value

            Exit Property
HandleError:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Interval(Let)")
            MGlobals.TheErrorManager.ReRaiseSavedErr()
        End Set
    End Property

    ''' <summary>
    ''' When True, each frame's linear time fraction passes through Smoothing so motion eases in and
    ''' out; when False it moves at constant speed.
    ''' </summary>
    Public Property Smooth() As Boolean
        Get
            On Error GoTo HandleError

            Smooth = mblnSmooth

            Exit Property
HandleError:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Smooth(Get)")
            MGlobals.TheErrorManager.ReRaiseSavedErr()
        End Get

        Set(ByVal Value As Boolean)
            On Error GoTo HandleError

            mblnSmooth = Value

            Exit Property
HandleError:
            MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Smooth(Let)")
            MGlobals.TheErrorManager.ReRaiseSavedErr()
        End Set
    End Property

    ''' <summary>
    ''' Copies the group so later edits to the caller's object don't move the start state, pads its
    ''' box as Animate does, and smoothly fits the view to it.
    ''' </summary>
    Public Sub Initialise(ByRef Group1 As GdpLayoutGroup)
        On Error GoTo HandleError

        mobjGroup1 = Group1.Copy()

        mobjBoundingBox1 = mobjGroup1.BoundingBox()
        AdjustBox(mobjBoundingBox1, 1.05)

        ' Expects the first graph's GraphProp to be an LNChart; the chart and viewport found here
        ' are used for the rest of the object's life.
        mobjLNChart = CType(mobjGroup1.Graphs.First.GraphProp, LNChart)
        mobjLNGraphicViewPort = CType(mobjLNChart.Viewports.CurrentView, LNGraphicViewport)

        FitBoxInView(mobjBoundingBox1, True)

        Exit Sub
HandleError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise")
        MGlobals.TheErrorManager.ReRaiseSavedErr()
    End Sub

    ''' <summary>
    ''' Requires Initialise. If GroupsDiffer finds nothing to move, no frames are drawn and the view
    ''' is left as it was, but padding is still removed and the start state still advances.
    ''' </summary>
    Public Sub Animate(ByRef Group2 As GdpLayoutGroup)
        On Error GoTo HandleError

        mobjGroup2 = Group2

        mobjBoundingBox2 = mobjGroup2.BoundingBox()
        AdjustBox(mobjBoundingBox2, 1.05)

        Dim objEdgeMap As GmpEdgeMap
        ' Pads both groups; the returned map lists only the dummy bend counts added to Group2,
        ' which are removed again after the animation.
        objEdgeMap = MakeConformalGroups(mobjGroup1, mobjGroup2)

        ' GroupsDiffer reads group 2's bends by index up to group 1's counts, so it must run after
        ' padding has equalised them.
        If GroupsDiffer(mobjGroup1, mobjGroup2) = True Then
            DoSmoothAnimation()
        End If

        ' Strips only Group2's recorded padding, so the caller's group and the chart end with the
        ' target's own bend counts.
        RemoveDummyBendsFromConfig(mobjGroup2, objEdgeMap)

        ' Make a copy of children so that animations can be concatenated
        mobjGroup1 = mobjGroup2.Copy()
        ' Box 2 becomes the next start box, matching the copied group.
        mobjBoundingBox1 = mobjBoundingBox2

        Exit Sub
HandleError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Animate")
        MGlobals.TheErrorManager.ReRaiseSavedErr()
    End Sub

    ''' <summary>
    ''' nowGroup and nowBox are scratch buffers rewritten by every DoRedraw; nowGroup starts as a
    ''' copy of the padded group 1 so its points and bends exist to write into.
    ''' </summary>
    Private Sub DoSmoothAnimation()
        On Error GoTo HandleError

        Dim dblFactor As Double

        Dim nowGroup As GdpLayoutGroup
        Dim nowBox As GmpRect
        Dim lngTimeDiff As Integer
        Dim lngStartTime, lngNowTime, lngEndTime As Integer
        Dim lngUsedTime As Integer

        nowGroup = mobjGroup1.Copy()
        nowBox = New GmpRect

        ' Example: Interval 3 gives 3000 ms; with a start tick of 1000 the end is 4000. A zero
        ' interval makes the end equal the start, so the loop fails at once and only the final
        ' redraw runs.
        lngTimeDiff = CInt(1000 * mdblInterval)
        lngStartTime = GetTickCount()
        lngEndTime = lngStartTime + lngTimeDiff
        lngUsedTime = 0
        lngNowTime = GetTickCount()
        ' Stops once the next frame, assumed to last as long as the previous one, would reach the
        ' end time; that last step is left to the final redraw at factor 1.
        While lngNowTime < (lngEndTime - lngUsedTime)
            ' Adds the previous frame's duration so the factor matches when this frame is likely
            ' to appear; on the first frame lngUsedTime is 0. Example: start 1000, now 1500, last
            ' frame 20 ms and diff 3000 give (1500+20-1000)/3000, about 0.173.
            dblFactor = (lngNowTime + lngUsedTime - lngStartTime) / lngTimeDiff

            If mblnSmooth = True Then
                dblFactor = Smoothing(dblFactor)
            End If
            DoRedraw(dblFactor, mobjGroup1, mobjBoundingBox1, mobjGroup2, mobjBoundingBox2, nowGroup, nowBox)

            ' Busy-waits until more than 10 ms have passed since lngNowTime, which was read before
            ' the redraw, so each frame lasts at least 11 ms including drawing and lngUsedTime
            ' holds its full duration.
            Do
                lngUsedTime = GetTickCount() - lngNowTime
            Loop While lngUsedTime <= 10

            lngNowTime = lngNowTime + lngUsedTime
        End While

        ' Do final redraw to ensure following pair of groups match group 2 exactly
        DoRedraw(1, mobjGroup1, mobjBoundingBox1, mobjGroup2, mobjBoundingBox2, nowGroup, nowBox)

        Exit Sub
HandleError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoSmoothAnimation")
        MGlobals.TheErrorManager.ReRaiseSavedErr()
    End Sub

    ''' <summary>
    ''' Maps t to x = 6t - 3 and rescales Atan(x) so t=0 gives 0 and t=1 gives 1, clamping outside
    ''' that range. Example: t=0.5 gives x=0 and exactly 0.5; t=0.25 gives x=-1.5 and about
    ''' (-0.983+1.249)/2.498, roughly 0.107, so motion is slowest near the ends.
    ''' </summary>
    Private Function Smoothing(ByRef dblFactor As Object) As Double
        On Error GoTo HandleError

        Dim dblX As Double

        If dblFactor <= 0# Then
            Smoothing = 0
        ElseIf dblFactor >= 1# Then
            Smoothing = 1
        Else
            dblX = 6# * dblFactor - 3#
            Smoothing = (Math.Atan(dblX) - mdblSmoothShift) / mdblSmoothScale
        End If

        Exit Function
HandleError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Smoothing")
        MGlobals.TheErrorManager.ReRaiseSavedErr()
    End Function

    ''' <summary>
    ''' Weights are 1-f for the start and f for the target, so f=0 reproduces group 1 and f=1 group
    ''' 2. The view is fitted before the interpolated positions are pushed to the chart and redrawn.
    ''' </summary>
    Private Sub DoRedraw(ByRef dblFactor As Double, ByRef objG1 As GdpLayoutGroup, ByRef objB1 As GmpRect, ByRef objG2 As GdpLayoutGroup, ByRef objB2 As GmpRect, ByRef objG As GdpLayoutGroup, ByRef objB As GmpRect)
        On Error GoTo HandleError

        InterpolateBoxes(1 - dblFactor, objB1, dblFactor, objB2, objB)
        FitBoxInView(objB)
        InterpolateGroups(1 - dblFactor, objG1, dblFactor, objG2, objG)
        objG.SendToConformalChart()
        mobjLNChart.ForceRedraw()

        Exit Sub
HandleError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoRedraw")
        MGlobals.TheErrorManager.ReRaiseSavedErr()
    End Sub

    ''' <summary>
    ''' With weights summing to 1 each edge of the result lies between the two boxes; for example
    ''' MinX 0 and 100 with weights 0.75 and 0.25 gives 25.
    ''' </summary>
    Private Sub InterpolateBoxes(ByRef dblW1 As Double, ByRef objB1 As GmpRect, ByRef dblW2 As Double, ByRef objB2 As GmpRect, ByRef objB As GmpRect)
        On Error GoTo HandleError

        objB.MinX = dblW1 * objB1.MinX + dblW2 * objB2.MinX
        objB.MaxX = dblW1 * objB1.MaxX + dblW2 * objB2.MaxX
        objB.MinY = dblW1 * objB1.MinY + dblW2 * objB2.MinY
        objB.MaxY = dblW1 * objB1.MaxY + dblW2 * objB2.MaxY

        Exit Sub
HandleError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InterpolateBoxes")
        MGlobals.TheErrorManager.ReRaiseSavedErr()
    End Sub

    ''' <summary>
    ''' After ScaleBox, rounds outward to whole units, minimums down and maximums up, so rounding
    ''' never shrinks the box: MinX 10.3 becomes 10 and MaxX 20.1 becomes 21.
    ''' </summary>
    Private Sub AdjustBox(ByRef objB As GmpRect, ByRef dblScaleFactor As Double)
        On Error GoTo HandleError

        objB.ScaleBox(dblScaleFactor)

        objB.MinX = Me.Floor(objB.MinX)
        objB.MaxX = Me.Ceil(objB.MaxX)
        objB.MinY = Me.Floor(objB.MinY)
        objB.MaxY = Me.Ceil(objB.MaxY)

        Exit Sub
HandleError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AdjustBox")
        MGlobals.TheErrorManager.ReRaiseSavedErr()
    End Sub

    ''' <summary>
    ''' Int rounds toward negative infinity, so 2.7 gives 2 and -2.3 gives -3.
    ''' </summary>
    Private Function Floor(ByRef dblX As Double) As Integer
        On Error GoTo HandleError

        Floor = CInt(Int(dblX))

        Exit Function
HandleError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Floor")
        MGlobals.TheErrorManager.ReRaiseSavedErr()
    End Function

    ''' <summary>
    ''' Fix truncates toward zero, so a zero remainder means dblX is whole; otherwise one is added
    ''' to Int. Examples: 4.0 gives 4, 4.2 gives 5, -2.5 gives -3+1 = -2.
    ''' </summary>
    Private Function Ceil(ByRef dblX As Double) As Integer
        On Error GoTo HandleError

        Dim dblR As Double

        dblR = dblX - Fix(dblX)
        If dblR = 0 Then
            Ceil = CInt(Int(dblX))

        Else
            Ceil = CInt(Int(dblX) + 1)
        End If

        Exit Function
HandleError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Ceil")
        MGlobals.TheErrorManager.ReRaiseSavedErr()
    End Function

    ''' <summary>
    ''' Finds a scale that fits the box along its tighter dimension, then scrolls so the box is
    ''' centred.
    ''' </summary>
    Private Sub FitBoxInView(ByRef objB As GmpRect, Optional ByRef blnSmoothFit As Boolean = False)
        On Error GoTo HandleError

        Dim dblScale1, dblScale2 As Double
        Dim dblOffset1, dblOffset2 As Double
        Dim dblCurrentScale As Double
        Dim dblBoxRatio, dblViewRatio As Double
        Dim dblViewWidth, dblViewHeight As Double
        Dim lngNewX, lngNewY As Integer
        Dim lngResume As Integer

        dblCurrentScale = mobjLNGraphicViewPort.Scaling
        dblViewWidth = mobjLNGraphicViewPort.ViewWidth
        dblViewHeight = mobjLNGraphicViewPort.ViewHeight
        dblViewRatio = dblViewHeight / dblViewWidth
        dblBoxRatio = objB.Height / objB.Width

        ' A box relatively taller than the view is limited by height, otherwise by width. Example:
        ' view 800x600 (ratio 0.75) and box 400x400 (ratio 1) give dblScale1 = 600/400 = 1.5.
        If dblBoxRatio > dblViewRatio Then
            dblScale1 = dblViewHeight / objB.Height
        Else
            dblScale1 = dblViewWidth / objB.Width
        End If
        ' dblScale1 is relative to the current Scaling, and the product is the absolute value
        ' applied. With current scaling 1 the 1.5 above is capped to mdblMaxViewScale, 1.0, and
        ' dblScale1 is recomputed as 1 so the offsets use the capped scale.
        dblScale2 = dblScale1 * dblCurrentScale
        If dblScale2 > mdblMaxViewScale Then
            dblScale2 = mdblMaxViewScale
            dblScale1 = dblScale2 / dblCurrentScale
        End If

        ' Continuing the example, the offsets are (800-400)/2 = 200 and (600-400)/2 = 100, so the
        ' view origin moves to MinX-200, MinY-100.
        dblOffset1 = (dblViewWidth / dblScale1 - objB.Width) / 2
        dblOffset2 = (dblViewHeight / dblScale1 - objB.Height) / 2
        lngNewX = CInt(objB.MinX - dblOffset1)
        lngNewY = CInt(objB.MinY - dblOffset2)

        ' Resume redraw so that panning/zooming will work
        lngResume = mobjLNChart.RedrawSuspendCount
        ' Outstanding suspensions are all released and counted so the viewport change takes
        ' effect; the same number of SuspendRedraw calls afterwards restores the caller's nesting.
        If lngResume > 0 Then
            While mobjLNChart.RedrawSuspendCount > 0
                mobjLNChart.ResumeRedraw()
            End While
        End If

        ' Initialise uses the smooth zoom-and-pan; animation frames set scroll and scaling
        ' directly, as DoSmoothAnimation already times them.
        If blnSmoothFit = True Then
            mobjLNGraphicViewPort.SmoothZoomAndPanTo(lngNewX, lngNewY, dblScale2)
        Else
            mobjLNGraphicViewPort.ScrollTo(lngNewX, lngNewY)
            mobjLNGraphicViewPort.Scaling = dblScale2
        End If

        ' Reset redraw count again
        While lngResume > 0
            mobjLNChart.SuspendRedraw()
            lngResume = lngResume - 1
        End While

        Exit Sub
HandleError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FitBoxInView")
        MGlobals.TheErrorManager.ReRaiseSavedErr()
    End Sub

    ''' <summary>
    ''' Iterates the output group's graphs and looks up the same graph's layout in each source, so
    ''' both sources need a layout for every graph of objG.
    ''' </summary>
    Private Sub InterpolateGroups(ByRef dblW1 As Double, ByRef objG1 As GdpLayoutGroup, ByRef dblW2 As Double, ByRef objG2 As GdpLayoutGroup, ByRef objG As GdpLayoutGroup)
        On Error GoTo HandleError

        Dim objA, objC1, objC2 As GdpLayout
        Dim objGraph As GmpGraph
        For Each objGraph In objG.Graphs
            objA = objG.Layout(objGraph)
            objC1 = objG1.Layout(objGraph)
            objC2 = objG2.Layout(objGraph)
            InterpolateLayouts(dblW1, objC1, dblW2, objC2, objA)
        Next

        Exit Sub
HandleError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InterpolateGroups")
        MGlobals.TheErrorManager.ReRaiseSavedErr()
    End Sub

    ''' <summary>
    ''' Writes blended values into objL's existing point objects: every node, and bends only on
    ''' canonical edges, indexed up to objL's bend count, which MakeConformalGroups has made equal
    ''' in all three layouts.
    ''' </summary>
    Private Sub InterpolateLayouts(ByRef dblW1 As Double, ByRef objL1 As GdpLayout, ByRef dblW2 As Double, ByRef objL2 As GdpLayout, ByRef objL As GdpLayout)
        On Error GoTo HandleError

        Dim objG As GmpGraph

        ' Iterators...
        Dim lngIndex As Integer
        objG = objL.Graph
        Dim objE As GmpEdge
        Dim objN As GmpNode
        Dim objP, objP1, objP2 As GmpPoint
        Dim lngBendCount As Integer
        For Each objN In objG.Nodes
            objP = objL.NodePoint(objN)
            objP1 = objL1.NodePoint(objN)
            objP2 = objL2.NodePoint(objN)

            objP.x = dblW1 * objP1.x + dblW2 * objP2.x
            objP.y = dblW1 * objP1.y + dblW2 * objP2.y
        Next
        For Each objE In objG.Edges
            If (objL.IsCanonical(objE)) Then
                lngBendCount = objL.BendCount(objE)
                For lngIndex = 1 To lngBendCount
                    objP = objL.BendPoint(objE, lngIndex)
                    objP1 = objL1.BendPoint(objE, lngIndex)
                    objP2 = objL2.BendPoint(objE, lngIndex)

                    objP.x = dblW1 * objP1.x + dblW2 * objP2.x
                    objP.y = dblW1 * objP1.y + dblW2 * objP2.y
                Next
            End If
        Next

        Exit Sub
HandleError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InterpolateLayouts")
        MGlobals.TheErrorManager.ReRaiseSavedErr()
    End Sub

    Private Function MakeConformalGroups(ByRef objG1 As GdpLayoutGroup, ByRef objG2 As GdpLayoutGroup) As GmpEdgeMap
        On Error GoTo HandleError

        Dim objDBC2 As New GmpEdgeMap
        Dim objL1, objL2 As GdpLayout
        Dim objG As GmpGraph

        ' Make the sequence configurations conformal by adding or taking away dummy bends
        For Each objG In objG1.Graphs
            ' One map collects group 2's padding across all graphs, keyed by edge.
            objL1 = objG1.Layout(objG)
            objL2 = objG2.Layout(objG)
            MakeConformalLayouts(objL1, objL2, objDBC2)
        Next

        MakeConformalGroups = objDBC2

        Exit Function
HandleError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeConformalGroups")
        MGlobals.TheErrorManager.ReRaiseSavedErr()
    End Function

    Private Sub MakeConformalLayouts(ByRef objL1 As GdpLayout, ByRef objL2 As GdpLayout, ByRef objDBC2 As GmpEdgeMap)
        On Error GoTo HandleError

        Dim objG As GmpGraph
        Dim objE As GmpEdge
        Dim lngBendCount1 As Integer
        Dim lngBendCount2 As Integer

        ' Iterators...
        objG = objL1.Graph

        ' The layout with fewer bends on a canonical edge is padded to match. Example: 2 bends in
        ' group 1 and 5 in group 2 adds 3 to group 1 with chart corners; 5 and 2 adds 3 to group 2
        ' without corners and stores 3 in the map for later stripping.
        For Each objE In objG.Edges
            If objL1.IsCanonical(objE) Then
                lngBendCount1 = objL1.BendCount(objE)
                lngBendCount2 = objL2.BendCount(objE)
                If lngBendCount1 < lngBendCount2 Then
                    AddBendsToEdgeEnds(objL1, objE, lngBendCount2 - lngBendCount1, True)
                ElseIf lngBendCount1 > lngBendCount2 Then
                    AddBendsToEdgeEnds(objL2, objE, lngBendCount1 - lngBendCount2, False)
                    objDBC2.Item(objE) = lngBendCount1 - lngBendCount2
                End If
            End If
        Next

        Exit Sub
HandleError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeConformalLayouts")
        MGlobals.TheErrorManager.ReRaiseSavedErr()
    End Sub

    Private Sub AddBendsToEdgeEnds(ByRef objLayout As GdpLayout, ByRef objEdge As GmpEdge, ByRef lngBendCount As Integer, ByRef blnAddCorners As Boolean)
        On Error GoTo HandleError

        Dim blnIsEnd1 As Boolean
        Dim objConnection As LNConnection
        Dim objEnd As LNEnd
        Dim lngCornerInx As Integer
        Dim lngEnd1Count As Integer
        Dim lngEnd2Count As Integer
        Dim lngIndex As Integer
        Dim objG As GmpGraph
        Dim objP As GmpPoint
        Dim objCorner As LNCorner

        objG = objLayout.Graph
        objConnection = CType(objG.EdgeProp(objEdge), LNConnection)
        objEnd = CType(objG.NodeProp(objEdge.Source), LNEnd)
        ' Extract information from link object relating to the incoming link
        blnIsEnd1 = (objEnd Is objConnection.End1)

        ' CInt rounds halves to even, so 3 bends split as 2 at the target and 1 at the source, 5
        ' as 2 and 3, and 1 as 0 and 1. Each dummy bend starts collapsed onto its node's point.
        lngEnd2Count = CInt(lngBendCount / 2)
        lngEnd1Count = lngBendCount - lngEnd2Count
        objP = objLayout.NodePoint(objEdge.Source)
        For lngIndex = 1 To lngEnd1Count
            objLayout.AddBend(objEdge, 1, objP.x, objP.y)
            If blnAddCorners = True Then
                ' Source-end corners go at index 0 when the source is the connection's End1,
                ' otherwise they are appended at CornerCount; target-end corners take the opposite
                ' position, so each corner sits beside its own node.
                lngCornerInx = CInt(IIf(blnIsEnd1 = True, 0, objConnection.CornerCount))
                objConnection.AddCorner(lngCornerInx)
                objCorner = objConnection.Corner(lngCornerInx)
                objCorner.Move(CInt(objP.x), CInt(objP.y))
            End If
        Next
        objP = objLayout.NodePoint(objEdge.Target)
        For lngIndex = 1 To lngEnd2Count
            objLayout.AddBend(objEdge, 0, objP.x, objP.y)
            If blnAddCorners = True Then
                lngCornerInx = CInt(IIf(blnIsEnd1 = False, 0, objConnection.CornerCount))
                objConnection.AddCorner(lngCornerInx)
                objCorner = objConnection.Corner(lngCornerInx)
                objCorner.Move(CInt(objP.x), CInt(objP.y))
            End If
        Next

        Exit Sub
HandleError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AddBendsToEdgeEnds")
        MGlobals.TheErrorManager.ReRaiseSavedErr()
    End Sub

    ''' <summary>
    ''' Uses the same split as AddBendsToEdgeEnds, so stripping the count it added removes bends
    ''' from the same ends; corners are deleted at index 0 or at the last index, CornerCount - 1.
    ''' </summary>
    Private Sub StripBendsFromEdgeEnds(ByRef objLayout As GdpLayout, ByRef objEdge As GmpEdge, ByRef lngBendCount As Integer, ByRef blnStripCorners As Boolean)
        On Error GoTo HandleError

        Dim blnIsEnd1 As Boolean
        Dim objConnection As LNConnection
        Dim objEnd As LNEnd
        Dim lngCornerInx As Integer
        Dim lngEnd1Count As Integer
        Dim lngEnd2Count As Integer
        Dim lngIndex As Integer
        Dim objG As GmpGraph

        objG = objLayout.Graph
        objConnection = CType(objG.EdgeProp(objEdge), LNConnection)
        objEnd = CType(objG.NodeProp(objEdge.Source), LNEnd)
        ' Extract information from link object relating to the incoming link
        blnIsEnd1 = (objEnd Is objConnection.End1)

        lngEnd2Count = CInt(lngBendCount / 2)
        lngEnd1Count = lngBendCount - lngEnd2Count
        For lngIndex = 1 To lngEnd1Count
            objLayout.RemoveBend(objEdge, 1)
            If blnStripCorners = True Then
                lngCornerInx = CInt(IIf(blnIsEnd1 = True, 0, objConnection.CornerCount - 1))
                objConnection.DeleteCorner(lngCornerInx)
            End If
        Next
        For lngIndex = 1 To lngEnd2Count
            objLayout.RemoveBend(objEdge, 0)
            If blnStripCorners = True Then
                lngCornerInx = CInt(IIf(blnIsEnd1 = False, 0, objConnection.CornerCount - 1))
                objConnection.DeleteCorner(lngCornerInx)
            End If
        Next

        Exit Sub
HandleError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "StripBendsFromEdgeEnds")
        MGlobals.TheErrorManager.ReRaiseSavedErr()
    End Sub

    ''' <summary>
    ''' Suspends redraw while stripping; blnSuspended lets the error handler resume once if a
    ''' failure happens mid-loop. Each edge's layout is found through the graph that edge belongs
    ''' to.
    ''' </summary>
    Private Sub RemoveDummyBendsFromConfig(ByRef objC2 As GdpLayoutGroup, ByRef objDBC2 As GmpEdgeMap)
        On Error GoTo HandleError

        Dim blnSuspended As Boolean

        mobjLNChart.SuspendRedraw()
        blnSuspended = True

        Dim objE As GmpEdge
        Dim objLayout As GdpLayout
        Dim objG As GmpGraph
        For Each objE In objDBC2
            objG = objE.Graph
            objLayout = objC2.Layout(objG)
            Me.StripBendsFromEdgeEnds(objLayout, objE, objDBC2.Item(objE), True)
        Next

        blnSuspended = False
        mobjLNChart.ResumeRedraw()

        Exit Sub
HandleError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RemoveDummyBendsFromConfig")
        If blnSuspended Then mobjLNChart.ResumeRedraw()
        MGlobals.TheErrorManager.ReRaiseSavedErr()
    End Sub

    ''' <summary>
    ''' Returns True at the first node or bend whose coordinates differ after CInt rounding: 10.4
    ''' against 10.6 differs (10 and 11), while 10.4 against 9.6 counts as equal. No graphs, or all
    ''' points matching, gives False.
    ''' </summary>
    Private Function GroupsDiffer(ByRef objG1 As GdpLayoutGroup, ByRef objG2 As GdpLayoutGroup) As Boolean
        On Error GoTo HandleError

        GroupsDiffer = True

        ' New iterators
        Dim lngIndex As Integer
        Dim objE As GmpEdge
        Dim objG As GmpGraph
        Dim objL1, objL2 As GdpLayout
        Dim objN As GmpNode
        Dim objP1, objP2 As GmpPoint
        Dim lngBendCount As Integer

        For Each objG In objG1.Graphs
            objL1 = objG1.Layout(objG)
            objL2 = objG2.Layout(objG)

            For Each objN In objG.Nodes
                objP1 = objL1.NodePoint(objN)
                objP2 = objL2.NodePoint(objN)
                If CInt(objP1.x) <> CInt(objP2.x) Then
                    Exit Function
                End If
                If CInt(objP1.y) <> CInt(objP2.y) Then
                    Exit Function
                End If
            Next
            For Each objE In objG.Edges
                If objL1.IsCanonical(objE) Then
                    lngBendCount = objL1.BendCount(objE)
                    For lngIndex = 1 To lngBendCount
                        objP1 = objL1.BendPoint(objE, lngIndex)
                        objP2 = objL2.BendPoint(objE, lngIndex)
                        If CInt(objP1.x) <> CInt(objP2.x) Then
                            Exit Function
                        End If
                        If CInt(objP1.y) <> CInt(objP2.y) Then
                            Exit Function
                        End If
                    Next
                End If
            Next
        Next

        GroupsDiffer = False

        Exit Function
HandleError:
        MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GroupsDiffer")
        MGlobals.TheErrorManager.ReRaiseSavedErr()
    End Function
End Class

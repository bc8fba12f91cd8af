''' <summary>
''' Repositions a graph's items horizontally so that controlling items sit at distances in
''' proportion to the seconds between their date-times, and the other items are fitted between them
''' by their original offsets. Run reads the WidthSetting option and picks one of three modes: a
''' rate taken from a stacked copy of the graph, a rate taken from a chosen timescale, or a fixed
''' overall width. The rate modes go through RunSpecifyRate, which checks the resulting width
''' against a warning size and a hard maximum before scaling. The width mode goes through
''' RunSpecifyWidth. Scaling is done by ApplyWidth and ApplyRate, which rewrite coGraph item X
''' values in place and call ProportionaliseItems for the items between controlling items. Graph,
''' Chart and Options must be set before Run.
''' </summary>
Friend Class i2ProportionalLayout
    Implements _Ii2Layout


    ''' <summary>
    ''' Gap in soft pixels added to the rightmost theme icon edge when room is kept for themes at
    ''' the left of the chart.
    ''' </summary>
    Private Const SOFT_PIXELS_PER_HALF_INCH As Short = 40
    ''' <summary>
    ''' Graph whose item X positions the layout routines read and rewrite; every routine here reads
    ''' an item by index, changes it and writes it back with coGraph.Item(index) = item.
    ''' </summary>
    Private coGraph As i2GLGraph
    ''' <summary>
    ''' Option bag supplying WidthSetting, SpecifiedTimescale and SpecifiedWidth; RunMinimiseWidth
    ''' also writes RebaseOnOrdered into it, so that value stays set after the layout.
    ''' </summary>
    Private coOptions As Interop.i2PropertyBags.LNPropertyBag
    ''' <summary>
    ''' Chart whose positioned items GetWidestThemeExtent scans for theme icon extents; it is also
    ''' handed on to the stack layout.
    ''' </summary>
    Private coChart As Interop.cyriRo.LNChart
    ''' <summary>
    ''' Hourglass and percentage range, stored by SetProgressBar.
    ''' </summary>
    Private coHourglass As Interop.PlginLib.Ci2VBHourGlass7
    Private clMinPct As Integer
    Private clMaxPct As Integer

#Region "i2Layout"

    ''' <summary>
    ''' Each interface member uses the same pattern: on any error the handler passes Err to
    ''' ErrorManager.ReRaise with the member's name, so a failure reaches the caller tagged with
    ''' where it happened.
    ''' </summary>
    Private Property Chart() As Interop.cyriRo.LNChart Implements _Ii2Layout.Chart
        Get
            On Error GoTo GenericErrHandler
            Chart = coChart
            Exit Property
GenericErrHandler:
            i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ProportionalLayout.Ii2Layout_Chart (Get)")
            Exit Property
        End Get
        Set(ByVal Value As Interop.cyriRo.LNChart)
            On Error GoTo GenericErrHandler
            coChart = Value
            Exit Property
GenericErrHandler:
            i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ProportionalLayout.Ii2Layout_Chart (Set)")
            Exit Property
        End Set
    End Property

    Private Property Graph() As i2GLGraph Implements _Ii2Layout.Graph
        Get
            On Error GoTo GenericErrHandler
            Graph = coGraph
            Exit Property
GenericErrHandler:
            i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ProportionalLayout.Ii2Layout_Graph (Get)")
            Exit Property
        End Get
        Set(ByVal Value As i2GLGraph)
            On Error GoTo GenericErrHandler
            coGraph = Value
            Exit Property
GenericErrHandler:
            i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ProportionalLayout.Ii2Layout_Graph (Set)")
            Exit Property
        End Set
    End Property

    Private Property Options() As Interop.i2PropertyBags.LNPropertyBag Implements _Ii2Layout.Options
        Get
            On Error GoTo GenericErrHandler
            Options = coOptions
            Exit Property
GenericErrHandler:
            i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ProportionalLayout.Ii2Layout_Options (Get)")
            Exit Property
        End Get
        Set(ByVal Value As Interop.i2PropertyBags.LNPropertyBag)
            On Error GoTo GenericErrHandler
            coOptions = Value
            Exit Property
GenericErrHandler:
            i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ProportionalLayout.Ii2Layout_Options (Set)")
            Exit Property
        End Set
    End Property

    ''' <summary>
    ''' Dispatches on the WidthSetting option and falls back to GE_I2TL_DEFAULT_WIDTH_SETTING when
    ''' it is absent; a value that matches none of the three cases leaves the graph untouched.
    ''' </summary>
    Private Sub Run() Implements _Ii2Layout.Run
        On Error GoTo GenericErrHandler
        Dim lnOption As i2TemporalLayoutsEnums.i2tlWidthOptionsEnum
        lnOption = coOptions.ReadProperty("WidthSetting", i2TemporalLayoutsGlobals.GE_I2TL_DEFAULT_WIDTH_SETTING)
        Select Case lnOption
            Case i2TemporalLayoutsEnums.i2tlWidthOptionsEnum.i2tlWidMinimise
                Call RunMinimiseWidth()
            Case i2TemporalLayoutsEnums.i2tlWidthOptionsEnum.i2tlWidSpecifyTimescale
                Call RunSpecifyTimescale()
            Case i2TemporalLayoutsEnums.i2tlWidthOptionsEnum.i2tlWidSpecifyWidth
                Call RunSpecifyWidth()
        End Select
        Exit Sub
GenericErrHandler:
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ProportionalLayout.Ii2Layout_Run")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Only stores its arguments in the fields.
    ''' </summary>
    Private Sub SetProgressBar(ByVal poHourglass As Interop.PlginLib.Ci2VBHourGlass7, ByVal plMinPct As Integer, ByVal plMaxPct As Integer) Implements _Ii2Layout.SetProgressBar
        coHourglass = poHourglass
        clMinPct = plMinPct
        clMaxPct = plMaxPct
    End Sub

#End Region

#Region "Private Code"

    ''' <summary>
    ''' Picks the smallest uniform rate that still gives each pair of consecutive controlling items
    ''' at least the room a stack layout gives them, then applies that rate. The stack layout runs
    ''' on a copy, so coGraph is not moved by it. FastestRate returns the largest pixels-per-second
    ''' ratio in the copy. Example: gaps of 2 and 0.5 px/s give rate 2, so a 60 s gap that was 30 px
    ''' becomes 120 px, while the other gap keeps its size.
    ''' </summary>
    Private Sub RunMinimiseWidth()
        '   Minimise width by proportionalising with
        '   the temporal layout
        On Error GoTo GenericErrHandler
        Dim ldFastestRate As Double
        Dim loStackLayout As _Ii2Layout
        Dim loStackedGraph As i2GLGraph
        loStackLayout = New i2StackLayout
        loStackedGraph = coGraph.Copy
        loStackLayout.Graph = loStackedGraph
        loStackLayout.Chart = coChart
        loStackLayout.Options = coOptions
        ' Written before loStackLayout.Run, which was given this same bag, rather than into a
        ' copy.
        coOptions.WriteProperty("RebaseOnOrdered", True)
        loStackLayout.Run()
        ldFastestRate = FastestRate(loStackedGraph)
        Call RunSpecifyRate(ldFastestRate)
        Exit Sub
GenericErrHandler:
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ProportionalLayout.RunMinimiseWidth")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Scales the graph so that the controlling range spans its duration in seconds times pdNewRate
    ''' soft pixels. It measures the current X width and the seconds between the first and last
    ''' controlling items, turns the requested rate into a width ratio, and exits early when that
    ''' ratio counts as 1. Otherwise the whole X span is multiplied by the ratio, checked against
    ''' the warning and maximum sizes, applied with ApplyWidth, and shifted right past any leading
    ''' theme.
    ''' </summary>
    Private Sub RunSpecifyRate(ByVal pdNewRate As Double)
        On Error GoTo GenericErrHandler

        '   Get the rate information

        Dim lnIdx As Integer
        Dim liIdx1 As Integer
        Dim liLastIdx As Integer
        Dim llDuration As Double
        Dim loFirstItem As i2TemporalLayoutsGlobals.i2GLItemType
        Dim loLastItem As i2TemporalLayoutsGlobals.i2GLItemType
        Dim lbOK As Boolean
        Dim llPrevDuration As Double
        Dim lfDurationRate As Double
        Dim llNewDuration As Double
        Dim llWidthRate As Double
        Dim lvarMbr As MsgBoxResult
        Dim llTotalWidth As Double
        Dim liCurrentWidth As Integer
        Dim lsMsg As String
        Dim lfXVector As Double
        Dim liDistance As Integer
        Dim lfTempFactor As Double
        Dim lsTitle As String

        Dim loFirstItemOld As i2TemporalLayoutsGlobals.i2GLItemType
        Dim loLastItemOld As i2TemporalLayoutsGlobals.i2GLItemType

        loFirstItemOld = coGraph.Item(0)
        liIdx1 = coGraph.Count - 1
        loLastItemOld = coGraph.Item(liIdx1)

        ' X distance from item 0 to the last item, ignoring extents; this is the width that is
        ' scaled below.
        lfXVector = loLastItemOld.X - loFirstItemOld.X
        lnIdx = coGraph.FirstControllingItemIndex()
        If lnIdx <> -1 Then

            loFirstItem = coGraph.Item(lnIdx)
            liLastIdx = coGraph.LastControllingItemIndex()
            If liLastIdx <> -1 Then
                loLastItem = coGraph.Item(liLastIdx)

                ' Seconds between the first and last controlling items; a zero or negative
                ' duration leaves the graph untouched, which also keeps the division two lines
                ' down from dividing by zero.
                llDuration = i2TemporalLayoutsGlobals.DateDiffSecs(loFirstItem.DateTime, loLastItem.DateTime)
                If llDuration <= 0 Then Exit Sub
                ' llPrevDuration holds the current X width of the controlling range, so
                ' lfDurationRate is the current soft pixels per second.
                llPrevDuration = loLastItem.X - loFirstItem.X
                lfDurationRate = llPrevDuration / llDuration

                '   Calculate new duration

                On Error Resume Next
                ' Resume Next catches an overflow in the multiplication; any error sets lbOK to
                ' False and is reported as a too-wide chart instead of reaching the generic
                ' handler.
                llNewDuration = llDuration * pdNewRate
                lbOK = (Err.Number = 0)
                Err.Clear()
                On Error GoTo GenericErrHandler

                If lbOK Then
                    ' A zero or negative current width gives ratio 1, which makes the method exit
                    ' below.
                    If llPrevDuration <= 0 Then
                        llWidthRate = 1
                    Else
                        ' Ratio of the wanted width to the current width. Example: 3600 s at 0.5
                        ' px/s wants 1800 px; if the range is now 900 px wide, the ratio is 2.
                        llWidthRate = llNewDuration / llPrevDuration
                    End If

                    ' Ratios whose percentage truncates to 99, 100 or 101 count as no change,
                    ' which covers 0.99 up to just under 1.02. Example: 1790 px wanting 1800 gives
                    ' 1.0056, and Int(100.56) = 100, so the layout is skipped.
                    If (Int(llWidthRate * 100) >= 99 And _
                                Int(llWidthRate * 100) <= 101) Then llWidthRate = 1
                Else
                    lsMsg = i2TemporalLayoutsGlobals.PlugInLibHelper.Translator.IntlFormat("The resulting chart would be too wide.")
                    i2TemporalLayoutsGlobals.RaiseUserErrorMessage(lsMsg)
                    Exit Sub
                End If
            End If
        End If

        ' When no controlling item is found, llWidthRate is still 0, so this test does not exit
        ' and control reaches the lfDurationRate = 0 branch.
        If llWidthRate = 1 Then Exit Sub    '   Nothing to do

        '   Get the current total width

        llTotalWidth = lfXVector
        ' liCurrentWidth is the size at or above which the user is asked to confirm, and
        ' liMaxWidth the size at or above which the layout is refused; both come from
        ' MetricToSoftPixel.
        liCurrentWidth = CInt(i2TemporalLayoutsGlobals.PlugInLibHelper.Translator.MetricToSoftPixel(10000))
        Dim liMaxWidth As Integer
        liMaxWidth = CInt(i2TemporalLayoutsGlobals.PlugInLibHelper.Translator.MetricToSoftPixel(1000000))

        If lfDurationRate <> 0 Then

            '   Ascertain the new total width

            On Error Resume Next
            ' New overall width. Assigning to an Integer can overflow, and Resume Next turns that
            ' into lbOK = False and the too-wide path below.
            liDistance = llTotalWidth * llWidthRate
            lbOK = (Err.Number = 0)
            Err.Clear()
            On Error GoTo GenericErrHandler
            If lbOK Then lbOK = (liDistance < liMaxWidth)

            If lbOK Then

                '   New total width is less than the
                '   maximum permissible total width

                If liDistance >= liCurrentWidth Then
                    ' WidthMessageDisplayed is set before the question is asked, so it is True
                    ' whatever the user answers.
                    i2TemporalLayoutsGlobals.WidthMessageDisplayed = True
                    lsMsg = i2TemporalLayoutsGlobals.PlugInLibHelper.Translator.Translate("The resulting chart will be very wide. If you continue the application may not be able to complete the operation.")
                    lsMsg = lsMsg & vbCrLf & vbCrLf
                    lsMsg = lsMsg & i2TemporalLayoutsGlobals.PlugInLibHelper.Translator.Translate("Would you like to continue?")
                    lvarMbr = i2TemporalLayoutsGlobals.RaiseUserQuestion(lsMsg, MsgBoxStyle.YesNo)
                    ' Any answer other than Yes raises i2ErrLayoutCancelled through ErrorManager,
                    ' with the translated cancellation text as its description.
                    If lvarMbr <> MsgBoxResult.Yes Then
                        lsTitle = i2TemporalLayoutsGlobals.PlugInLibHelper.Translator.Translate("The layout was cancelled.")
                        i2TemporalLayoutsGlobals.ErrorManager.Raise(i2TemporalLayoutsGlobals.i2ErrorCodes.i2ErrLayoutCancelled, lsTitle, "i2ProportionalLayout.RunSpecificRate", "", 0)
                    End If
                End If
            Else

                '   New total width > maximum permissible total width

                i2TemporalLayoutsGlobals.LayoutCancelled = True
                ' This path sets LayoutCancelled and shows a message, then returns normally rather
                ' than raising, so the caller gets no error and no item has been moved yet.
                lsMsg = i2TemporalLayoutsGlobals.PlugInLibHelper.Translator.IntlFormat("The resulting chart would be too wide.")
                i2TemporalLayoutsGlobals.RaiseUserErrorMessage(lsMsg)
                Exit Sub
            End If
            On Error GoTo GenericErrHandler

            '   Calculate how much extra space theme labels occupy
            Dim liLeftItemIndex As Integer
            Dim llSpaceLeftOfFirst As Integer
            Dim llThemeRight As Integer
            Dim llThemeExtra As Integer
            Dim liItem As Integer
            Dim liFirstX As Integer
            Dim llThemeWidth As Double

            llThemeWidth = 0
            ' When the item just before the first controlling item is a theme, room is kept at the
            ' left for theme icons. The rightmost icon edge among the themes up to that one, plus
            ' SOFT_PIXELS_PER_HALF_INCH, becomes llThemeWidth.
            If lnIdx > 0 Then
                liLeftItemIndex = lnIdx - 1
                loFirstItemOld = coGraph.Item(liLeftItemIndex)
                If i2TemporalLayoutsGlobals.IsATheme(loFirstItemOld.Reference) Then
                    llThemeRight = loFirstItemOld.Extent.Right_Renamed
                    loFirstItem = coGraph.Item(lnIdx)
                    liFirstX = loFirstItem.X
                    ' Overhang of the first controlling item to the left of its X, kept so that
                    ' after the shift its left extent, rather than its X, lands at the theme edge.
                    llSpaceLeftOfFirst = liFirstX - loFirstItem.Extent.Left_Renamed
                    Call GetWidestThemeExtent(liLeftItemIndex, liItem, llThemeExtra)
                    llThemeWidth = llThemeExtra + SOFT_PIXELS_PER_HALF_INCH
                End If
            End If

            '   Apply the new total width to the chart

            Call ApplyWidth(liDistance, 0, coGraph.Count - 1)

            ' ApplyWidth has just scaled items 0 to the end so that their X span becomes
            ' liDistance. The shift below moves the first controlling item and all later items;
            ' items before lnIdx keep their scaled positions.
            If llThemeWidth <> 0 Then

                loFirstItem = coGraph.Item(lnIdx)
                liDistance = llThemeRight + llThemeWidth + llSpaceLeftOfFirst - loFirstItem.X
                loFirstItem = coGraph.Item(lnIdx)
                ' Moves the first controlling item's X to llThemeWidth + llSpaceLeftOfFirst.
                ' Example: a theme edge of 200 gives llThemeWidth 240; with a 15 px overhang and X
                ' 500 after scaling, the shift is 240 + 15 - 500 = -245, which puts X at 255.
                liDistance = llThemeWidth + llSpaceLeftOfFirst - loFirstItem.X
                Call ShiftItems(lnIdx, coGraph.Count - 1, liDistance)
            End If

        Else    '   Divide by zero errs generally occur when zoom factor increased past the safe limit or zoom state is one soft pixel per minute.

            Dim lfScopeWidth As Double

            lfScopeWidth = llDuration * pdNewRate

            ' Reached when lfDurationRate is 0, which after the checks above happens only when a
            ' first or last controlling item was not found. ApplyRate places controlling items at
            ' pdNewRate and returns the last one's movement in lfTempFactor, which ShiftItems
            ' applies to the items after the range.
            Call ApplyRate(lnIdx, liLastIdx, pdNewRate, lfTempFactor)

            Call ShiftItems(liLastIdx + 1, coGraph.Count - 1, lfTempFactor)

            Exit Sub

        End If

        Exit Sub
GenericErrHandler:
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ProportionalLayout.RunSpecifyRate")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Returns through its ByRef arguments the X span from item 0 to the last item, the first and
    ''' last controlling indices, the seconds between those two items, and their pixels per second.
    ''' Outputs on a path not taken keep the caller's values: the last index and the duration when
    ''' there is no first controlling item, and the rate when the duration is 0.
    ''' </summary>
    Private Sub GetRateInfo(ByRef plTotalWidth As Integer, ByRef plFirstControllingItemIndex As Integer, ByRef plLastControllingItemIndex As Integer, ByRef pdDuration As Double, ByRef pdRate As Double)
        On Error GoTo GenericErrHandler
        Dim liIdx1 As Integer
        Dim liRangeWidth As Integer
        Dim loFirstItem As i2TemporalLayoutsGlobals.i2GLItemType
        Dim loLastItem As i2TemporalLayoutsGlobals.i2GLItemType
        Dim loFirstItemOld As i2TemporalLayoutsGlobals.i2GLItemType
        Dim loLastItemOld As i2TemporalLayoutsGlobals.i2GLItemType

        loFirstItemOld = coGraph.Item(0)
        liIdx1 = coGraph.Count - 1
        loLastItemOld = coGraph.Item(liIdx1)

        plTotalWidth = loLastItemOld.X - loFirstItemOld.X

        plFirstControllingItemIndex = coGraph.FirstControllingItemIndex()
        If plFirstControllingItemIndex <> -1 Then

            loFirstItem = coGraph.Item(plFirstControllingItemIndex)
            plLastControllingItemIndex = coGraph.LastControllingItemIndex()
            If plLastControllingItemIndex <> -1 Then
                loLastItem = coGraph.Item(plLastControllingItemIndex)

                liRangeWidth = loLastItem.X - loFirstItem.X
                pdDuration = i2TemporalLayoutsGlobals.DateDiffSecs(loFirstItem.DateTime, loLastItem.DateTime)
                If pdDuration <> 0 Then _
                    pdRate = liRangeWidth / pdDuration
            End If
        End If

        Exit Sub
GenericErrHandler:
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ProportionalLayout.GetRateInfo")
        Exit Sub
    End Sub

    Private Sub RunSpecifyTimescale()
        On Error GoTo GenericErrHandler
        Dim lnTimescale As i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum
        Dim ldNewRate As Double

        lnTimescale = coOptions.ReadProperty("SpecifiedTimescale", i2TemporalLayoutsGlobals.GE_I2TL_DEFAULT_SPECIFIED_TIMESCALE)
        ' Gives 64 soft pixels per timescale unit. Example: if SecondsInTimescale returned 3600,
        ' the rate would be 64 / 3600 ≈ 0.0178 px per second, so one hour of controlling range
        ' would span 64 px.
        ldNewRate = 64 / i2TemporalLayoutsGlobals.SecondsInTimescale(lnTimescale)
        Call RunSpecifyRate(ldNewRate)
        Exit Sub
GenericErrHandler:
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ProportionalLayout.RunSpecifyTimescale")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Moves the last controlling item, and each controlling item just before it that shares its
    ''' date-time, to the first controlling item's X plus plNewWidth. The backward walk by
    ''' PrevControllingItemIndex stops at the first different date or at -1. Nothing moves when
    ''' either index is -1 or when the first and last dates are equal. Items in between are not
    ''' refitted here.
    ''' </summary>
    Private Sub SetControllingRangeWidth(ByVal plFirstControllingItemIndex As Integer, ByVal plLastControllingItemIndex As Integer, ByVal plNewWidth As Integer)
        On Error GoTo GenericErrHandler
        Dim liRIdx As Integer
        Dim liNewX As Integer
        Dim loFirstItem As i2TemporalLayoutsGlobals.i2GLItemType
        Dim loLastItem As i2TemporalLayoutsGlobals.i2GLItemType
        Dim loLoopItem As i2TemporalLayoutsGlobals.i2GLItemType

        If plFirstControllingItemIndex <> -1 Then

            loFirstItem = coGraph.Item(plFirstControllingItemIndex)

            If plLastControllingItemIndex <> -1 Then

                loLastItem = coGraph.Item(plLastControllingItemIndex)

                If Not i2TemporalLayoutsGlobals.DatesAreEqual(loLastItem.DateTime, loFirstItem.DateTime) Then

                    '   Find the new position for the right
                    '   item in the controlling range

                    liNewX = loFirstItem.X + plNewWidth

                    '   Reposition all the controlling items
                    '   in the controlling range

                    liRIdx = plLastControllingItemIndex
                    Do While liRIdx <> -1

                        loLoopItem = coGraph.Item(liRIdx)
                        If Not i2TemporalLayoutsGlobals.DatesAreEqual(loLoopItem.DateTime, loLastItem.DateTime) Then _
                            Exit Do
                        loLoopItem.X = liNewX
                        coGraph.Item(liRIdx) = loLoopItem
                        liRIdx = coGraph.PrevControllingItemIndex(liRIdx)
                    Loop
                End If
            End If
        End If

        Exit Sub
GenericErrHandler:
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ProportionalLayout.SetControllingRangeWidth")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Fits the chart to the SpecifiedWidth option, converted by ImperialToSoftPixel, measured from
    ''' the left extent of the start item to the right extent of the last item. The start item is
    ''' item 0, or the first controlling item when a theme sits just before it. In the theme case
    ''' the room for theme icons is also subtracted, and the chart is shifted right afterwards.
    ''' </summary>
    Private Sub RunSpecifyWidth()
        On Error GoTo GenericErrHandler
        Dim lfNewWidthVector As Integer
        Dim liPreTotalWidth As Integer
        Dim loFirstItem As i2TemporalLayoutsGlobals.i2GLItemType
        Dim lfSpecifiedWidth As Double

        '   Get the current total width. This is the
        '   measured from the start of the first item
        '   to the end of the last item

        lfSpecifiedWidth = CInt(coOptions.ReadProperty("SpecifiedWidth", i2TemporalLayoutsGlobals.GL_I2TL_DEFAULT_SPECIFIED_WIDTH))
        lfNewWidthVector = CInt(i2TemporalLayoutsGlobals.PlugInLibHelper.Translator.ImperialToSoftPixel(lfSpecifiedWidth))
        Dim liThemeWidth As Integer
        Dim lbThemeFirst As Boolean
        Dim liFirstControllingItemIndex As Integer
        Dim loFirstItemAlt As i2TemporalLayoutsGlobals.i2GLItemType
        Dim liThemeLeft As Integer
        Dim liThemeRight As Integer
        Dim liLeftItemIndex As Integer
        Dim liSpaceLeftOfFirst As Integer
        Dim loGItm As i2TemporalLayoutsGlobals.i2GLItemType
        Dim loItemOld As i2TemporalLayoutsGlobals.i2GLItemType
        Dim liLineSpace As Integer
        Dim liFirstItemIndex As Integer
        Dim lfShiftVector As Double
        Dim liShiftVector As Integer

        liLineSpace = 0
        lbThemeFirst = False

        '   Sort out the first controlling item (to ensure
        '   themes fall to the left of the chart unless
        '   there is a close attached item

        liFirstControllingItemIndex = coGraph.FirstControllingItemIndex
        If liFirstControllingItemIndex >= 0 Then _
            loFirstItem = coGraph.Item(liFirstControllingItemIndex)

        ' Only checked when the first controlling item is not item 0, because a theme has to lie
        ' to its left.
        If liFirstControllingItemIndex > 0 Then
            liLeftItemIndex = liFirstControllingItemIndex - 1
            loFirstItemAlt = coGraph.Item(liLeftItemIndex)
            lbThemeFirst = i2TemporalLayoutsGlobals.IsATheme(loFirstItemAlt.Reference)
            If lbThemeFirst Then

                '   Get the space left of first

                liThemeRight = CInt(loFirstItem.X)
                ' liThemeRight holds the first controlling item's X here, so liSpaceLeftOfFirst is
                ' that item's own overhang to the left.
                liSpaceLeftOfFirst = liThemeRight - loFirstItem.Extent.Left_Renamed

                '   Get the width of the widest theme

                Call GetWidestThemeExtent(liLeftItemIndex, liThemeLeft, liThemeWidth)
                liThemeWidth = liThemeWidth + SOFT_PIXELS_PER_HALF_INCH
                ' Room taken by theme icons: the rightmost icon edge plus the
                ' SOFT_PIXELS_PER_HALF_INCH gap, minus the leftmost icon edge. Example: icons from
                ' 10 to 200 give 240 - 10 = 230.
                liLineSpace = liThemeWidth - liThemeLeft
            End If
        End If

        If lbThemeFirst Then

            '   Carry out the extra theme calculations

            loGItm = loFirstItem
            liFirstItemIndex = liFirstControllingItemIndex
        Else    ' No themes present, 'perform standard setting of -specified' width

            loGItm = coGraph.Item(0)
            liFirstItemIndex = 0
        End If

        loItemOld = coGraph.Item(coGraph.Count - 1)

        ' Left overhang of the start item plus right overhang of the last item. These borders are
        ' taken off the target so that the outer extents, not the X positions, match the specified
        ' width.
        liPreTotalWidth = CInt(loGItm.X - loGItm.Extent.Left_Renamed + _
                                                (loItemOld.Extent.Right_Renamed - loItemOld.X))

        ' Example: 2000 px specified, borders of 30 + 50, and a theme line space of 230 leave an X
        ' span of 2000 - 80 - 230 = 1690.
        lfNewWidthVector = lfNewWidthVector - liPreTotalWidth

        '   Allow for end items

        If lbThemeFirst Then
            lfNewWidthVector = lfNewWidthVector - liLineSpace
        End If

        ' Clamped to 1 so that borders or a theme area larger than the specified width still pass
        ' a positive width to ApplyWidth.
        If lfNewWidthVector < 1 Then lfNewWidthVector = 1

        '   Apply the width

        Call ApplyWidth(lfNewWidthVector, liFirstItemIndex, coGraph.Count - 1)

        If lbThemeFirst Then

            '   Shift back the chart

            lfShiftVector = liThemeWidth + liSpaceLeftOfFirst
            ' The first controlling item and all later items shift so that its left extent lands
            ' at liThemeWidth; items before it keep their positions. CInt rounds the shift to
            ' whole pixels.
            loFirstItem = coGraph.Item(liFirstControllingItemIndex)

            liShiftVector = CInt(lfShiftVector - loFirstItem.X)
            Call ShiftItems(liFirstControllingItemIndex, coGraph.Count - 1, liShiftVector)
        End If

        Exit Sub
GenericErrHandler:
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ProportionalLayout.RunSpecifyWidth")
    End Sub

    ''' <summary>
    ''' Rescales items plFirstIndex to plLastIndex so that the last item's X ends plWidth past the
    ''' first item's X, then spaces the controlling items by time. The last item moves first, and
    ''' ProportionaliseItems stretches everything between by original offsets. ApplyRate then places
    ''' each controlling item by its seconds from the first controlling item, at the range's
    ''' resulting pixels per second. That puts the last controlling item back where the stretch left
    ''' it, unless an earlier controlling item has a later date.
    ''' </summary>
    Private Sub ApplyWidth(ByVal plWidth As Double, ByVal plFirstIndex As Integer, ByVal plLastIndex As Integer)
        On Error GoTo GenericErrHandler

        '   Scale factor (new_total_width / old_total_width)

        Dim lfScaleFactor As Double

        '   Ratio of duration to X

        Dim lfDurationRate As Double

        Dim llBorderWidth As Double
        Dim llDuration As Double
        Dim liLIDx As Integer
        Dim lfTotalWidth As Double
        Dim lfRangeWidth As Double
        Dim lfXVector As Double
        Dim loFirstItem As i2TemporalLayoutsGlobals.i2GLItemType
        Dim loLastItem As i2TemporalLayoutsGlobals.i2GLItemType
        Dim loLeftLCItm As i2TemporalLayoutsGlobals.i2GLItemType

        '   Get the current total width. This is the
        '   measured from the start of the first item
        '   to the end of the last item (i.e. includes
        '   any extents).

        loFirstItem = coGraph.Item(plFirstIndex)
        liLIDx = plLastIndex
        loLastItem = coGraph.Item(liLIDx)
        ' Left overhang of the first item plus right overhang of the last item, so lfTotalWidth
        ' runs extent to extent; it only feeds the zero check and the scale factor.
        llBorderWidth = loFirstItem.X - loFirstItem.Extent.Left_Renamed + _
                                            (loLastItem.Extent.Right_Renamed - loLastItem.X)
        lfTotalWidth = loLastItem.X - loFirstItem.X + llBorderWidth
        If lfTotalWidth = 0 Then Exit Sub

        ' When both end items are controlling and share a date, there is no time span to
        ' proportion, so nothing moves.
        If loFirstItem.Controlling And loLastItem.Controlling Then

            '   Both extreme items on the graph are
            '   controlling

            If i2TemporalLayoutsGlobals.DatesAreEqual(loFirstItem.DateTime, loLastItem.DateTime) Then
                Exit Sub
            End If
        End If

        '   Get the scale factor

        If lfTotalWidth <> 0 Then
            lfScaleFactor = plWidth / lfTotalWidth
        Else
            lfScaleFactor = 1
        End If

        '   Get the first and last controlling items
        '   in the graph

        Dim liFirstCItmIdx As Integer
        Dim liLastCItmIdx As Integer

        liFirstCItmIdx = coGraph.FirstControllingItemIndex()
        ' With no controlling items both indices are -1, so the single-item branch below handles
        ' that case as well.
        If liFirstCItmIdx <> -1 Then _
            liLastCItmIdx = coGraph.LastControllingItemIndex() _
        Else _
        liLastCItmIdx = -1

        '   If there is only 1 controlling item in the graph

        If liFirstCItmIdx = liLastCItmIdx Then

            ' A scale factor of exactly 1 leaves the range as it is. Otherwise the last item is
            ' placed plWidth past the first, and the items between are stretched by their original
            ' offsets.
            If lfScaleFactor = 1 Then Exit Sub

            loLastItem.X = loFirstItem.X + plWidth
            coGraph.Item(liLIDx) = loLastItem

            Call ProportionaliseItems(plFirstIndex, liLIDx)

            Exit Sub
        End If

        '   Resize the last controlling range

        Dim loNewFirstCItm As i2TemporalLayoutsGlobals.i2GLItemType
        Dim loNewLastCItm As i2TemporalLayoutsGlobals.i2GLItemType
        Dim liLastCItmIdx2 As Integer

        loNewFirstCItm = coGraph.Item(liFirstCItmIdx)
        loNewLastCItm = coGraph.Item(liLastCItmIdx)

        liLastCItmIdx2 = liFirstCItmIdx

        '   Resize items to the left of the last controlling item

        loLeftLCItm = loNewFirstCItm

        ' The last item is moved first because ProportionaliseItems needs both end X values to be
        ' final before it places the items between them.
        loLastItem.X = loFirstItem.X + plWidth
        coGraph.Item(liLIDx) = loLastItem
        Call ProportionaliseItems(plFirstIndex, liLIDx)

        ' Re-read after ProportionaliseItems, so that the following steps work from the positions
        ' it wrote.
        loFirstItem = coGraph.Item(plFirstIndex)
        loLeftLCItm = coGraph.Item(liLastCItmIdx2)
        loNewFirstCItm = coGraph.Item(liFirstCItmIdx)
        loNewLastCItm = coGraph.Item(liLastCItmIdx)
        loLastItem = coGraph.Item(liLIDx)

        If liFirstCItmIdx > 0 Then
            loNewFirstCItm.X = loLeftLCItm.X + llDuration

            coGraph.Item(liFirstCItmIdx) = loNewFirstCItm
        End If

        '   Resize the last controlling range

        lfRangeWidth = loNewLastCItm.X - loNewFirstCItm.X
        llDuration = i2TemporalLayoutsGlobals.DateDiffSecs(loNewFirstCItm.DateTime, loNewLastCItm.DateTime)
        If llDuration <> 0 Then
            ' Example: controlling items now at X 100 and 700 and 600 s apart give 1 px per
            ' second; ApplyRate then puts a controlling item 120 s after the first at X 220.
            lfDurationRate = lfRangeWidth / llDuration
        Else
            lfDurationRate = 0
        End If

        If liLastCItmIdx <> -1 Then Call ApplyRate(liFirstCItmIdx, liLastCItmIdx, lfDurationRate, lfXVector)

        Exit Sub
GenericErrHandler:
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ProportionalLayout.ApplyWidth")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Places each controlling item after plFirstItemIndex at the first item's X plus its seconds
    ''' since that item times pdRate, and fits the non-controlling items between each pair with
    ''' ProportionaliseItems. It returns at once when either index is -1 or the first index is not
    ''' below the last. Past those checks, plXVector is reset to 0 and then holds the movement of
    ''' the last controlling item placed.
    ''' </summary>
    Private Sub ApplyRate(ByVal plFirstItemIndex As Integer, ByVal plLastItemIndex As Integer, ByVal pdRate As Double, ByRef plXVector As Double)
        On Error GoTo GenericErrHandler

        Dim liIdx As Integer
        Dim loThisItem As i2TemporalLayoutsGlobals.i2GLItemType
        Dim loLastItem As i2TemporalLayoutsGlobals.i2GLItemType
        Dim llDistance As Double
        Dim llDuration As Double
        Dim lfNewX As Double
        Dim llPrevX As Double
        Dim liPrevItemIndex As Integer
        Dim loPrevItem As i2TemporalLayoutsGlobals.i2GLItemType

        If plFirstItemIndex = -1 Or plLastItemIndex = -1 Then Exit Sub
        If plFirstItemIndex >= plLastItemIndex Then Exit Sub

        plXVector = 0

        liIdx = plFirstItemIndex
        loLastItem = coGraph.Item(liIdx)
        liPrevItemIndex = liIdx
        ' loPrevItem stays the first item for the whole loop, so every distance is measured from
        ' the first item's X, not from the previous controlling item.
        loPrevItem = coGraph.Item(plFirstItemIndex)
        llPrevX = loPrevItem.X

        '   Move to the next controlling item in the range

        liIdx = coGraph.NextControllingItemIndex(liIdx)
        If liIdx < 0 Then Exit Sub
        Do
            loThisItem = coGraph.Item(liIdx)

            '   Get the distance

            llDuration = i2TemporalLayoutsGlobals.DateDiffSecs(loPrevItem.DateTime, loThisItem.DateTime)
            llDistance = llDuration * pdRate

            '   Move the controlling item proportionately to the
            '   first item in the range

            lfNewX = loPrevItem.X + llDistance

            ' An item is never placed left of the previous controlling item's new X; that could
            ' otherwise happen when date-times are out of order and give a smaller or negative
            ' duration.
            If lfNewX < llPrevX Then lfNewX = llPrevX

            '   Get new xVector

            plXVector = lfNewX - loThisItem.X

            '   Set the new X for the controlling item

            loThisItem.X = lfNewX
            coGraph.Item(liIdx) = loThisItem

            '   Move all the items lying between the left
            '   and right controlling items so that they
            '   are proportional to the left controlling
            '   item

            Call ProportionaliseItems(liPrevItemIndex, liIdx)

            liPrevItemIndex = liIdx
            llPrevX = lfNewX

            ' The loop ends when the next controlling index is -1 or exactly plLastItemIndex + 1.
            liIdx = coGraph.NextControllingItemIndex(liIdx)
        Loop While Not (liIdx = -1 Or liIdx = plLastItemIndex + 1)

        Exit Sub
GenericErrHandler:
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ProportionalLayout.ApplyRate")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Places the items strictly between two indices by scaling their original offsets (OX) from
    ''' the left item to the current gap between the two end X values, so both end items must
    ''' already be at their new X. Example: left OX 100 now at X 200 and right OX 300 now at X 600
    ''' give rate 2, so an item with OX 150 goes to 200 + 50 × 2 = 300.
    ''' </summary>
    Private Sub ProportionaliseItems(ByVal plLeftItemIndex As Integer, ByVal plRightItemIndex As Integer)
        On Error GoTo GenericErrHandler

        Dim liIdx As Integer
        Dim lfRate As Double
        Dim liOffset As Integer
        Dim liOldWidth As Integer
        Dim liNewWidth As Integer
        Dim loLeftItem As i2TemporalLayoutsGlobals.i2GLItemType
        Dim loRightItem As i2TemporalLayoutsGlobals.i2GLItemType
        Dim loThisItem As i2TemporalLayoutsGlobals.i2GLItemType

        loLeftItem = coGraph.Item(plLeftItemIndex)
        loRightItem = coGraph.Item(plRightItemIndex)

        '   Return if starting and ending items are
        '   controlling and the same

        If loLeftItem.Controlling And loRightItem.Controlling And i2TemporalLayoutsGlobals.DatesAreEqual(loLeftItem.DateTime, loRightItem.DateTime) Then Exit Sub

        ' A zero original gap gives rate 1, so the intermediate items keep their original offsets
        ' from the left item.
        liOldWidth = loRightItem.OX - loLeftItem.OX
        liNewWidth = loRightItem.X - loLeftItem.X

        If liOldWidth <> 0 Then
            lfRate = liNewWidth / liOldWidth
        Else
            lfRate = 1
        End If

        '   Do any intermediate items

        For liIdx = plLeftItemIndex + 1 To plRightItemIndex - 1

            loThisItem = coGraph.Item(liIdx)
            liOffset = CInt(loThisItem.OX - loLeftItem.OX)
            loThisItem.X = loLeftItem.X + liOffset * lfRate
            coGraph.Item(liIdx) = loThisItem
        Next liIdx
        Exit Sub
GenericErrHandler:
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ProportionalLayout.ProportionaliseItems")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Walks the controlling items of poGraph in order and returns the largest X distance per
    ''' second between consecutive ones. Pairs with equal dates are skipped. Negative rates never
    ''' win because lfRate starts at 0, so 0 is returned when no pair gives a positive rate.
    ''' Example: X 0 to 120 over 60 s is 2 px/s, and X 120 to 150 over the next 60 s is 0.5, so 2 is
    ''' returned.
    ''' </summary>
    Private Function FastestRate(ByVal poGraph As i2GLGraph) As Double
        On Error GoTo GenericErrHandler
        Dim lfRate As Double
        Dim lfHiRate As Double = -1
        Dim liFirstCotrollingItemIndex As Integer
        Dim liIdx As Integer
        Dim liDistance As Integer
        Dim lfTempFactor As Double
        Dim liDuration As Double
        Dim loItm As i2TemporalLayoutsGlobals.i2GLItemType
        Dim lvDT As Object
        Dim liLeftX As Integer

        liFirstCotrollingItemIndex = poGraph.FirstControllingItemIndex
        If liFirstCotrollingItemIndex >= 0 Then

            loItm = poGraph.Item(liFirstCotrollingItemIndex)
            lvDT = loItm.DateTime
            liLeftX = loItm.X
            liIdx = 0
            liFirstCotrollingItemIndex = poGraph.NextControllingItemIndex(liFirstCotrollingItemIndex)
            While liFirstCotrollingItemIndex >= 0
                loItm = poGraph.Item(liFirstCotrollingItemIndex)
                If Not i2TemporalLayoutsGlobals.DatesAreEqual(lvDT, loItm.DateTime) Then
                    liDistance = loItm.X - liLeftX
                    liDuration = i2TemporalLayoutsGlobals.DateDiffSecs(lvDT, loItm.DateTime)
                Else
                    liDistance = 0
                    liDuration = 0
                End If
                ' A nonzero Double converts to True, so only pairs with a time difference are
                ' rated.
                If liDuration Then
                    lfTempFactor = liDistance / liDuration
                    If lfTempFactor > lfRate Then
                        lfRate = lfTempFactor
                    End If
                End If
                ' The left reference moves on to every controlling item, equal-date ones included,
                ' so each rated pair is adjacent.
                lvDT = loItm.DateTime
                liLeftX = loItm.X
                liFirstCotrollingItemIndex = poGraph.NextControllingItemIndex(liFirstCotrollingItemIndex)
            End While
        End If

        FastestRate = lfRate

        Exit Function
GenericErrHandler:
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ProportionalLayout.FastestRate")
        '   USE SAFE OPTION VALUE IF AN ERROR OCCURS

        FastestRate = lfHiRate
        Exit Function
    End Function

    ''' <summary>
    ''' Adds plXVector to the X of each item from plFirstItemIndex to plLastItemIndex inclusive, and
    ''' does nothing when the first index is past the last. A Double argument is rounded to Integer
    ''' when passed.
    ''' </summary>
    Private Sub ShiftItems(ByVal plFirstItemIndex As Integer, ByRef plLastItemIndex As Integer, ByVal plXVector As Integer)
        On Error GoTo GenericErrHandler

        Dim liIdx As Integer
        Dim loItm As i2TemporalLayoutsGlobals.i2GLItemType

        For liIdx = plFirstItemIndex To plLastItemIndex
            loItm = coGraph.Item(liIdx)
            loItm.X = loItm.X + plXVector
            coGraph.Item(liIdx) = loItm
        Next liIdx

        Exit Sub
GenericErrHandler:
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ProportionalLayout.ShiftItems")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Scans the chart's positioned items from the first up to the item that is the Reference of
    ''' coGraph item plItemIndex. It returns the leftmost left edge and the rightmost right edge of
    ''' the icons of the themes it sees.
    ''' </summary>
    Private Sub GetWidestThemeExtent(ByVal plItemIndex As Integer, ByRef plLeftExtent As Integer, ByRef plRightExtent As Integer)
        On Error GoTo GenericErrHandler
        Dim liLeftmostLeft As Integer
        Dim liIconWidth As Integer
        Dim llIconRight As Integer
        Dim llIconLeft As Integer
        Dim liRightmostRight As Integer
        Dim loThemeIterator As Interop.cyriRo.LNPositionedItemIterator
        Dim loItem As Interop.cyriRo.LNPositionedItem
        Dim liIconTop As Integer
        Dim liIconHeight As Integer
        Dim loTheme As Interop.cyriRo.LNTheme

        liLeftmostLeft = coChart.ChartWidth
        liRightmostRight = coChart.ChartMinX
        loThemeIterator = coChart.PositionedItems
        loThemeIterator.MoveFirst()

        Do
            loItem = loThemeIterator.Current

            If i2TemporalLayoutsGlobals.IsATheme(loItem) Then
                loTheme = loItem
                Call loTheme.GetIconExtent(llIconLeft, liIconTop, liIconWidth, liIconHeight)

                llIconRight = (liIconWidth + llIconLeft)
                If llIconRight > liRightmostRight Then
                    liRightmostRight = llIconRight
                End If

                If llIconLeft < liLeftmostLeft Then
                    liLeftmostLeft = llIconLeft
                End If
            End If

            ' The stop test runs after the current item has been processed, so the target item's
            ' own icon is included.
            loThemeIterator.MoveNext()
        Loop Until (loItem Is coGraph.Item(plItemIndex).Reference)
        ' The left extent is the smallest llIconLeft seen, starting from ChartWidth. The right
        ' extent is the largest liIconWidth + llIconLeft, starting from ChartMinX.
        plLeftExtent = liLeftmostLeft
        plRightExtent = liRightmostRight

        Exit Sub
GenericErrHandler:
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ProportionalLayout.GetWidestThemeExtent")
        Exit Sub
    End Sub

#End Region

End Class

' Runs one temporal layout on the chart given through the Chart property. Run reads that chart
' into a graph of items for the requested range (entire chart, selection or specified period) and
' hands the graph to the caller's layout manager. Any positioned items after the range are read
' into a second graph and passed to a shift layout, together with the horizontal offset the layout
' gave the range's last item. Controlling items are unpinned before the writer applies positions
' and re-pinned afterward, while a 0–100 progress budget is shared out across the steps. When a
' registry flag is on, each step's timing and details about the chart and options are gathered in
' a keyed collection and appended to a text file when the run ends.
Option Strict Off
Option Explicit On

Imports System
Imports i2.Notebook
Imports i2.Windows.Forms
Imports i2.Notebook.Internal
Imports System.Windows.Forms
Imports i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums
Imports Interop.cyriRo
Imports Interop.i2PropertyBags
Imports LNPropertyBag = Interop.i2PropertyBags.LNPropertyBag
Imports Interop.PlginLib

Friend Class i2CommonLayoutManager
    ''' <summary>
    ''' The report path is TEMP_PATH, then whatever the chart's Filename returns, then FILE_EXT; a
    ''' Filename of X gives c:\temp\X.txt.
    ''' </summary>
    Private Const TEMP_PATH As String = "c:\temp\"
    Private Const FILE_EXT As String = ".txt"
    ''' <summary>
    ''' GetSetting looks these names up in the Visual Basic program-settings area of the current
    ''' user's registry: application "Temporal Layouts", section "Monitor", key "On". Only the exact
    ''' string "1" turns monitoring on, and a missing key reads as "0".
    ''' </summary>
    Private Const REG_APP_NAME As String = "Temporal Layouts"
    Private Const REG_SECTION As String = "Monitor"
    Private Const REG_KEY As String = "On"
    Private Const REG_SETTING_ON As String = "1"
    Private Const REG_SETTING_OFF As String = "0"
    ''' <summary>
    ''' Each member's numeric value does two jobs: it is the string key its line is stored under in
    ''' coTimings, and it is the line's place in the report, which is printed by walking keys from 0
    ''' up to pkTotalTimeTaken. A new member needs an unused value no higher than pkTotalTimeTaken,
    ''' or its line is never written. The two blank members produce the empty separator lines in the
    ''' report.
    ''' </summary>
    Private Enum ProgressKeyEnum
        pkLayoutName = 0
        pkRunDate = 1
        pkFilename = 2
        pkPath = 3
        pkChartNumItems = 4
        pkChartNumSelectedItems = 5
        pkChartNumOrderedItems = 6
        pkChartNumControllingItems = 7
        pkChartCountHeader = 8
        pkChartNumThemes = 9
        pkChartNumEvents = 10
        pkChartNumLinks = 11
        pkChartNumOther = 12
        pkChartNumTotal = 13
        pkBlank1 = 14
        pkLayoutType = 15
        pkLayoutApplyTo = 16
        pkLayoutGBTGroupItemsWithin = 17
        pkLayoutGBTSeparateItemsBy = 18
        pkLayoutGBTSeparateGroupsBy = 19
        pkLayoutOrdSeparateItemsBy = 20
        pkLayoutPrpWidthSetting = 21
        pkBlank2 = 22
        pkReadChartInfo = 23
        pkReadChart = 24
        pkReadShift = 25
        pkRunLayout = 26
        pkRunLayoutShift = 27
        pkShowHidden = 28
        pkShowHiddenShift = 29
        pkMakeForeground = 30
        pkMakeForegroundShift = 31
        pkUnpin = 32
        pkUnpinShift = 33
        pkWriteChart = 34
        pkWriteChartShift = 35
        pkRepin = 36
        pkRepinShift = 37
        pkMakeBackground = 38
        pkMakeBackgroundShift = 39
        pkHideHidden = 40
        pkHideHiddenShift = 41
        pkTotalTimeTaken = 42
    End Enum

    ''' <summary>
    ''' Report lines keyed by CStr of a ProgressKeyEnum value. Run creates a new collection each
    ''' time, so the previous run's lines are dropped. Adding the same key twice in one run raises
    ''' an error from Collection.Add.
    ''' </summary>
    Private coTimings As Microsoft.VisualBasic.Collection
    ''' <summary>
    ''' When False, every logging and formatting helper returns at once, so the collection stays
    ''' empty and ReportTimingsToFile writes nothing.
    ''' </summary>
    Private cbMonitoringOn As Boolean
    ''' <summary>
    ''' The chart being laid out. Run reads its Filename and Path and suspends its redraw, so it
    ''' must be set before Run is called.
    ''' </summary>
    Private coChart As LNChart

    Public Sub Run(ByVal poLayoutManager As _Ii2LayoutManager, _
                   ByVal poOptions As LNPropertyBag, _
                   ByVal psLayoutDisplayName As String)
        Dim coWriter As _Ii2ChartWriter = Nothing
        On Error GoTo ErrHandler
        ' LayoutCancelled and ChartWidthStatus are shared state held outside this class. They are
        ' reset here so that a cancel flag left over from an earlier run cannot stop this run
        ' after its layout step.
        LayoutCancelled = False
        ChartWidthStatus = ChartWidthStatusEnum.cwsOK

        ' The flag is read again on every run, so changing the registry value affects the next
        ' layout without a restart.
        cbMonitoringOn = (GetSetting(REG_APP_NAME, REG_SECTION, REG_KEY, REG_SETTING_OFF) = REG_SETTING_ON)

        coTimings = New Microsoft.VisualBasic.Collection()
        Call LogLayoutInfo(ProgressKeyEnum.pkLayoutName, "Layout Name", psLayoutDisplayName)
        Call LogLayoutInfo(ProgressKeyEnum.pkRunDate, "Run At", Format(Now, "GENERAL DATE"))
        Call LogLayoutInfo(ProgressKeyEnum.pkFilename, "Chart Name", coChart.Filename)
        Call LogLayoutInfo(ProgressKeyEnum.pkPath, "Full File Path", coChart.Path)
        ' LogLayoutInfo stores an empty string when the description is empty, so this entry prints
        ' as a blank line between the run header and the option details.
        Call LogLayoutInfo(ProgressKeyEnum.pkBlank1, "", "")

        ' This is called before the selection check below, so the logged Apply To value is the
        ' option as requested, even if the user later agrees to fall back to the entire chart.
        Call WriteLayoutOptionsToPerformanceData(poLayoutManager, poOptions)

        Call LogLayoutInfo(ProgressKeyEnum.pkBlank2, "", "")

        Dim ldTotalTimeTaken As Double
        Dim lsLogString As String

        ldTotalTimeTaken = 0

        Dim liType1Group As i2GLItemType
        Dim liType2Group As i2GLItemType

        lsLogString = "Performing %s..."
        ' IntlFormat puts the layout's display name in place of %s; the result is the hourglass
        ' caption.
        lsLogString = PlugInLibHelper.Translator.IntlFormat(lsLogString, psLayoutDisplayName)

        Dim lbUseProgressBar As Boolean
        Dim loHourGlass As Ci2VBHourGlass7
        Dim llProgressBarStart As Integer
        ' Progress bar info
        Dim llProgressBarChartInfoEnd As Integer
        Dim llProgressBarChartReadEnd As Integer
        Dim llProgressBarLayoutEnd As Integer
        Dim llProgressBarUnpinEnd As Integer
        Dim llProgressBarChartWriteEnd As Integer
        Dim llProgressBarRepinEnd As Integer

        ' The six progress budgets default to 5, 5, 6, 23, 34 and 27, which add up to 100, the top
        ' of the range the hourglass is started with. Changing one default without balancing
        ' another moves where the bar stands before the final re-pin step. When there is a shift
        ' graph, that step jumps straight to 100.
        lbUseProgressBar = poOptions.ReadProperty("UseProgressBar", True)
        If lbUseProgressBar Then
            loHourGlass = PlugInLibHelper.Application.StartHourGlassWithProgress(lsLogString, 0, 100)
            llProgressBarChartInfoEnd = poOptions.ReadProperty("Progress_ReadChartInfo", CShort(5))
            llProgressBarChartReadEnd = poOptions.ReadProperty("Progress_ReadChart", CShort(5))
            llProgressBarLayoutEnd = poOptions.ReadProperty("Progress_RunLayout", CShort(6))
            llProgressBarUnpinEnd = poOptions.ReadProperty("Progress_UnPinControllingItems", CShort(23))
            llProgressBarChartWriteEnd = poOptions.ReadProperty("Progress_WriteChart", CShort(34))
            llProgressBarRepinEnd = poOptions.ReadProperty("Progress_RePinControllingItems", CShort(27))
            loHourGlass.SetProgress(0)
            llProgressBarStart = 0
        Else
            loHourGlass = PlugInLibHelper.Application.StartHourGlass(lsLogString)
        End If

        ' Redraw stays suspended through the whole read, layout and write sequence. Both
        ' LTidyUpAndExit and ErrHandler resume it.
        coChart.SuspendRedraw()

        ' Variables for reporting timings
        Dim ldStartTime As Double
        Dim ldEndTime As Double

        Dim lbDoAnimate As Boolean

        ' Other vars
        Dim leApplyTo As i2tlApplyToOptionsEnum

        ' Get Display Info from Chart
        Dim loReader As _Ii2ChartReader

        Dim ldPeriodStart As Date
        Dim ldPeriodEnd As Date
        Dim ldPeriodStartPos As Double
        Dim ldPeriodEndPos As Double

        ' DateAndTime.Timer returns seconds since midnight as a Double. Each step is timed by a
        ' start and end pair passed to LogPerformanceValue, which adds the difference to
        ' ldTotalTimeTaken.
        ldStartTime = DateAndTime.Timer

        ' GLGraph to hold all chart items in our area.
        Dim loGraph As New i2GLGraph

        Dim loGraphShift As i2GLGraph = Nothing

        ' Animate decides which writer is created further down: False gives i2GLSimpleWriter and
        ' True gives i2GLLinearWriter.
        lbDoAnimate = poOptions.ReadProperty("Animate", False)

        'is Applied to option
        leApplyTo = poOptions.ReadProperty("ApplyTo", i2tlApplyToOptionsEnum.i2tlAptEntireChart)

        ' At this point the reader has only the chart. Its ChartInfo is used for the counts and
        ' the apply-to choice below, while Graph, Options and ReadChart come later, once the
        ' layout width is known.
        loReader = New i2ChartReader
        loReader.Chart = coChart

        ldEndTime = DateAndTime.Timer
        ' The bar advances by the chart-info budget (5 by default) before this step's timing is
        ' logged.
        If lbUseProgressBar Then
            llProgressBarStart += llProgressBarChartInfoEnd
            loHourGlass.SetProgress(llProgressBarStart)
        End If
        Call LogPerformanceValue(ProgressKeyEnum.pkReadChartInfo, "Read Chart Info", ldStartTime, ldEndTime, ldTotalTimeTaken)
        Call LogLayoutInfo(ProgressKeyEnum.pkChartNumItems, "No. of Items", loReader.ChartInfo.Items.All.Count)
        Call LogLayoutInfo(ProgressKeyEnum.pkChartNumSelectedItems, "No. of Selected Items", loReader.ChartInfo.Items.Selected.Count)
        Call LogLayoutInfo(ProgressKeyEnum.pkChartNumOrderedItems, "No. of Ordered Items", loReader.ChartInfo.Items.Ordered.Count)
        Call LogLayoutInfo(ProgressKeyEnum.pkChartNumControllingItems, "No. of Controlling Items", loReader.ChartInfo.Items.Controlling.Count)

        ' This choice sets the width later written as "LayoutWidth": the extent width of the
        ' selected items (or of all items if the user accepts the fallback), the distance between
        ' the two period positions, or the full chart width.
        Select Case leApplyTo
            Case i2tlApplyToOptionsEnum.i2tlAptSelection
                Dim liItemsInfo As i2ItemInfoType
                liItemsInfo = loReader.ChartInfo.Items.Selected
                ' Fewer than two selected items cannot be laid out as a selection. The user is
                ' asked whether to use the whole chart instead, with wording that depends on the
                ' LayoutIncrementally option. A No ends the run before anything is read into the
                ' graph.
                If loReader.ChartInfo.Items.Selected.Count < 2 Then
                    If poOptions.ReadProperty("LayoutIncrementally", False) Then
                        lsLogString = PlugInLibHelper.Translator.Translate("Not enough imported items were selected to perform this layout on the selection.")
                        lsLogString = lsLogString & vbNewLine & vbNewLine
                        lsLogString = lsLogString & PlugInLibHelper.Translator.Translate("Would you like to run this layout on all imported items instead?")
                    Else
                        lsLogString = PlugInLibHelper.Translator.Translate("You must have at least two items selected to perform this layout on a selection.")
                        lsLogString = lsLogString & vbNewLine & vbNewLine
                        lsLogString = lsLogString & PlugInLibHelper.Translator.Translate("Would you like to run this layout on the entire chart instead?")
                    End If

                    ' A Yes changes leApplyTo as well as the item set, so the "ReaderApplyTo"
                    ' value written below is the entire-chart value.
                    If RaiseUserQuestion(lsLogString, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        leApplyTo = i2tlApplyToOptionsEnum.i2tlAptEntireChart
                        liItemsInfo = loReader.ChartInfo.Items.All
                    Else
                        GoTo LTidyUpAndExit
                    End If
                End If

                ldPeriodEndPos = liItemsInfo.Extent.Width
            Case i2tlApplyToOptionsEnum.i2tlAptSpecifiedPeriod
                '   set up the success locals
                ldPeriodStart = poOptions.ReadProperty("SpecifiedPeriodFrom", Now)
                ' Both bounds default to Now when the option is missing, so a period with neither
                ' bound stored has zero width.
                ldPeriodEnd = poOptions.ReadProperty("SpecifiedPeriodTo", Now)

                '   turn them into positions
                ldPeriodStartPos = SafePositionAtDateTime(coChart, ldPeriodStart)
                ldPeriodEndPos = SafePositionAtDateTime(coChart, ldPeriodEnd)
                ' Only the width is kept. For example, a start position of 120 and an end position
                ' of 480 give a LayoutWidth of 360.
                ldPeriodEndPos = ldPeriodEndPos - ldPeriodStartPos
            Case Else
                ldPeriodEndPos = coChart.ChartWidth
        End Select

        ldStartTime = DateAndTime.Timer

        ' These values go into the bag that is handed to the reader just below, ahead of
        ' ReadChart, so they are in place when it reads.
        poOptions.WriteProperty("ReaderApplyTo", leApplyTo, i2tlApplyToOptionsEnum.i2tlAptEntireChart)
        poOptions.WriteProperty("LayoutWidth", ldPeriodEndPos)

        loReader.Graph = loGraph
        loReader.Options = poOptions
        loReader.ReadChart()

        ldEndTime = DateAndTime.Timer
        Call LogPerformanceValue(ProgressKeyEnum.pkReadChart, "Read Chart", ldStartTime, ldEndTime, ldTotalTimeTaken)

        '   if there is nothing in the range to be laid out, then it's a waste
        '   of time doing any more ( we already know that there is nothing in
        '   the whole chart )
        If loGraph.Count = 0 Then GoTo LTidyUpAndExit

        Dim llMinNumControllingItems As Integer
        Dim llNumSelectedControllingItems As Integer
        Dim llTempStartX As Integer
        Dim loFirstPosItem As LNPositionedItem
        Dim loFirstShiftItem As LNPositionedItem

        ' Controlling items are counted in the graph that was just read, not in the whole chart.
        ' With fewer than MinNumControllingItems, the user gets an error message and the run stops
        ' before any layout.
        llMinNumControllingItems = poOptions.ReadProperty("MinNumControllingItems", GL_I2TL_DEFAULT_MIN_NUM_CONTROLLING_ITEMS)
        llNumSelectedControllingItems = CountControllingItemsInGraph(loGraph)
        If llNumSelectedControllingItems < llMinNumControllingItems Then
            lsLogString = PlugInLibHelper.Translator.IntlFormat("There must be at least %d controlling items to perform this layout", llMinNumControllingItems)
            RaiseUserErrorMessage(lsLogString)
            GoTo LTidyUpAndExit
        End If

        ' find out where the first 'shiftee' will be placed
        liType2Group = loGraph.Item(loGraph.Count - 1)
        ' The graph's last item marks the end of the layout range. Its X before layout is kept in
        ' llTempStartX, and the positioned items that follow its chart item, in the chart's
        ' positioned-item order, make up the shift area.
        llTempStartX = liType2Group.X
        loFirstPosItem = liType2Group.Reference
        loFirstShiftItem = loFirstPosItem.Next
        ' If the last layout item has no Next item, there is nothing to shift: loGraphShift stays
        ' Nothing and every later shift step is skipped.
        If loFirstShiftItem Is Nothing = False Then
            ldStartTime = DateAndTime.Timer

            ' create a new graph to receive the shiftee items
            loGraphShift = New i2GLGraph

            ' read the chart items into the new graph
            ReadPositionedItems(loGraphShift, coChart.PositionedItems, loFirstShiftItem, Nothing)

            ldEndTime = DateAndTime.Timer
            Call LogPerformanceValue(ProgressKeyEnum.pkReadShift, "Read Shift Area", ldStartTime, ldEndTime, ldTotalTimeTaken)
        End If

        ' This runs after the shift graph exists so the item counts can include a Shifted column.
        ' With monitoring off it returns at once.
        Call WriteChartInfoToPerformanceData(coChart, loGraph, loGraphShift)

        ' Write Progress Bar % complete
        If lbUseProgressBar Then
            llProgressBarStart += llProgressBarChartReadEnd
            loHourGlass.SetProgress(llProgressBarStart)
        End If

        Dim liNumItems As Integer
        Dim liNumItemsShift As Integer
        Dim liTotalItems As Integer

        Dim ldProgressBarPercentComplete As Double
        Dim ldProgressBarPercentComplete_2ndGraph As Double

        liNumItems = loGraph.Count
        If loGraphShift Is Nothing Then
            liNumItemsShift = 0
        Else
            liNumItemsShift = loGraphShift.Count
        End If
        ' The layout, unpin, write and re-pin budgets are split between the two graphs by item
        ' share. For example, 30 layout items and 10 shifted items give shares of 0.75 and 0.25.
        ' With no shifted items, the main graph takes the whole budget.
        liTotalItems = liNumItems + liNumItemsShift
        If liNumItemsShift = 0 Or liTotalItems = 0 Then
            ldProgressBarPercentComplete = 1.0#
            ldProgressBarPercentComplete_2ndGraph = 0
        Else
            ldProgressBarPercentComplete = liNumItems / liTotalItems
            ldProgressBarPercentComplete_2ndGraph = liNumItemsShift / liTotalItems
        End If

        ' calculate the timeline baseline
        Dim llBaseLine As Integer

        ldStartTime = DateAndTime.Timer

        ' The left edge of the first graph item is stored as the "Baseline" option before the
        ' layout manager is given poOptions.
        liType1Group = loGraph.Item(0)
        llBaseLine = liType1Group.Extent.Left_Renamed
        poOptions.WriteProperty("Baseline", llBaseLine, 0)

        'Display Progress Bar
        poLayoutManager.Chart = coChart
        ' The caller's layout manager is given the same chart, graph, options bag and reader that
        ' were prepared above.
        poLayoutManager.Graph = loGraph
        poLayoutManager.Options = poOptions
        poLayoutManager.Reader = loReader
        poLayoutManager.Writer = coWriter
        ' The layout's own progress range covers the whole layout budget (6 by default), but
        ' afterward the bar advances only by that budget times the main graph's share.
        poLayoutManager.SetProgressBar(loHourGlass, llProgressBarStart, llProgressBarStart + llProgressBarLayoutEnd)

        ' run the appropriate layout type
        poLayoutManager.Run()

        ldEndTime = DateAndTime.Timer
        Call LogPerformanceValue(ProgressKeyEnum.pkRunLayout, "Run Layout", ldStartTime, ldEndTime, ldTotalTimeTaken)
        ' LayoutCancelled is shared state that is set outside this method. When it is set, the
        ' shift, unpin, write and re-pin steps are skipped and only the tidy-up runs.
        If LayoutCancelled Then
            GoTo LTidyUpAndExit
        End If

        If lbUseProgressBar Then
            Dim llProgressBarChange As Integer
            ' Assigning the Double product to an Integer rounds to the nearest whole number, with
            ' halves going to even. For example, a budget of 6 with a 0.75 share gives 4.5, which
            ' becomes 4.
            llProgressBarChange = llProgressBarLayoutEnd * ldProgressBarPercentComplete
            llProgressBarStart = llProgressBarStart + llProgressBarChange
            loHourGlass.SetProgress(llProgressBarStart)
        End If

        If Not loGraphShift Is Nothing Then
            ' Run layout manager on shift graph

            ldStartTime = DateAndTime.Timer

            Dim loShiftOptions As LNPropertyBag

            loShiftOptions = New CPropertyBagClass
            ' Reading the last graph item again after the layout gives its new X. XVector is the
            ' new X minus the X saved before layout; for example, 500 before and 650 after gives
            ' 150.
            liType2Group = loGraph.Item(loGraph.Count - 1)
            loShiftOptions.WriteProperty("XVector", CInt(liType2Group.X - llTempStartX), CShort(0))

            ' The shift layout runs on the shift graph alone with a new options bag that holds
            ' only XVector, so none of the main layout's options reach it.
            Dim loLayoutManager As _Ii2Layout = New i2ShiftLayout

            loLayoutManager.Graph = loGraphShift
            loLayoutManager.Chart = coChart
            loLayoutManager.Options = loShiftOptions
            loLayoutManager.Run()

            ldEndTime = DateAndTime.Timer
            Call LogPerformanceValue(ProgressKeyEnum.pkRunLayoutShift, "Run Layout (Shift)", ldStartTime, ldEndTime, ldTotalTimeTaken)
            If LayoutCancelled Then
                GoTo LTidyUpAndExit
            End If

            If lbUseProgressBar Then
                Dim llProgressBarChange As Integer
                llProgressBarChange = llProgressBarLayoutEnd * ldProgressBarPercentComplete_2ndGraph
                llProgressBarStart = llProgressBarStart + llProgressBarChange
                loHourGlass.SetProgress(llProgressBarStart)
            End If
        End If

        ' Unpin Controlling Items in Graph
        ldStartTime = DateAndTime.Timer
        ' Controlling items in the main graph are unpinned here, before the writer runs, and
        ' re-pinned only after both graphs have been written. The unpin budget (23 by default) is
        ' split by share: a 0.75 share gives 17.25, which rounds to 17, and the shift graph's 5.75
        ' rounds to 6.
        If lbUseProgressBar Then
            Dim llProgressBarUnpinChange As Integer
            llProgressBarUnpinChange = llProgressBarUnpinEnd * ldProgressBarPercentComplete
            Call PinControllingItems(loGraph, False, lbUseProgressBar, loHourGlass, llProgressBarStart, llProgressBarStart + llProgressBarUnpinChange)
            llProgressBarStart = llProgressBarStart + llProgressBarUnpinChange
        Else
            ' do not change the progress bar completion %
            Call PinControllingItems(loGraph, False, lbUseProgressBar, Nothing, 0, 0)
        End If
        ldEndTime = DateAndTime.Timer
        Call LogPerformanceValue(ProgressKeyEnum.pkUnpin, "Unpin Controlling", ldStartTime, ldEndTime, ldTotalTimeTaken)

        ' Unpin Controlling Items in Shift Graph
        If Not loGraphShift Is Nothing Then
            ' The shift graph's controlling items are unpinned as well, so both graphs are
            ' unpinned before either one is written.
            ldStartTime = DateAndTime.Timer
            If lbUseProgressBar Then
                Dim llProgressBarUnpinChange As Integer
                llProgressBarUnpinChange = llProgressBarUnpinEnd * ldProgressBarPercentComplete_2ndGraph
                Call PinControllingItems(loGraphShift, False, lbUseProgressBar, loHourGlass, llProgressBarStart, llProgressBarStart + llProgressBarUnpinChange)
                llProgressBarStart = llProgressBarStart + llProgressBarUnpinChange
            Else
                ' do not change the progress bar completion %
                Call PinControllingItems(loGraphShift, False, lbUseProgressBar, Nothing, 0, 0)
            End If
            ldEndTime = DateAndTime.Timer
            Call LogPerformanceValue(ProgressKeyEnum.pkUnpinShift, "Unpin Controlling (Shift)", ldStartTime, ldEndTime, ldTotalTimeTaken)
        End If

        ' now it's time to write the chart

        ' initialise the writer
        ldStartTime = DateAndTime.Timer
        ' One writer instance serves both graphs; for the shift pass only its Graph is swapped.
        If lbDoAnimate = False Then
            coWriter = New i2GLSimpleWriter
        Else
            coWriter = New i2GLLinearWriter
        End If
        ' By now the options bag carries the values written earlier in this run, namely
        ' ReaderApplyTo, LayoutWidth and Baseline.
        coWriter.Chart = coChart
        coWriter.Options = poOptions
        coWriter.Graph = loGraph

        ' Do Write
        If lbUseProgressBar Then
            Dim llProgressBarChartWriteChange As Integer
            llProgressBarChartWriteChange = llProgressBarChartWriteEnd * ldProgressBarPercentComplete
            ' WriteChart is given the progress range for the main graph's share of the write
            ' budget (34 by default).
            coWriter.WriteChart(lbUseProgressBar, loHourGlass, llProgressBarStart, llProgressBarStart + llProgressBarChartWriteChange)
            llProgressBarStart = llProgressBarStart + llProgressBarChartWriteChange
        Else
            coWriter.WriteChart(lbUseProgressBar, Nothing, 0, 0)
        End If

        ldEndTime = DateAndTime.Timer
        Call LogPerformanceValue(ProgressKeyEnum.pkWriteChart, "Write Chart", ldStartTime, ldEndTime, ldTotalTimeTaken)

        If Not loGraphShift Is Nothing Then
            ldStartTime = DateAndTime.Timer
            ' Run writer on shift graph
            coWriter.Graph = loGraphShift
            If lbUseProgressBar Then
                Dim llProgressBarChartWriteChange As Integer
                llProgressBarChartWriteChange = llProgressBarChartWriteEnd * ldProgressBarPercentComplete_2ndGraph
                coWriter.WriteChart(lbUseProgressBar, loHourGlass, llProgressBarStart, llProgressBarStart + llProgressBarChartWriteChange)
                llProgressBarStart = llProgressBarStart + llProgressBarChartWriteChange
            Else
                coWriter.WriteChart(lbUseProgressBar, Nothing, 0, 0)
            End If
            ldEndTime = DateAndTime.Timer
            Call LogPerformanceValue(ProgressKeyEnum.pkWriteChartShift, "Write Chart (Shift)", ldStartTime, ldEndTime, ldTotalTimeTaken)
        End If

        ' re-pin the items
        ldStartTime = DateAndTime.Timer
        ' Re-pinning starts only after both graphs have been written.
        If lbUseProgressBar Then
            Dim llProgressBarChartRepinChange As Integer
            llProgressBarChartRepinChange = llProgressBarRepinEnd * ldProgressBarPercentComplete
            Call PinControllingItems(loGraph, True, lbUseProgressBar, loHourGlass, llProgressBarStart, llProgressBarStart + llProgressBarChartRepinChange)
            llProgressBarStart = llProgressBarStart + llProgressBarChartRepinChange
        Else
            ' do not change the progress bar completion %
            Call PinControllingItems(loGraph, True, lbUseProgressBar, Nothing, 0, 0)
        End If
        ldEndTime = DateAndTime.Timer
        Call LogPerformanceValue(ProgressKeyEnum.pkRepin, "Re-pin Controlling", ldStartTime, ldEndTime, ldTotalTimeTaken)

        If Not loGraphShift Is Nothing Then
            ldStartTime = DateAndTime.Timer
            If lbUseProgressBar Then
                ' The range for this last step ends at a fixed 100 instead of adding a share of
                ' the budget, so the bar finishes at 100 whatever rounding happened in the earlier
                ' splits.
                Call PinControllingItems(loGraphShift, True, lbUseProgressBar, loHourGlass, llProgressBarStart, 100)
                ' progress bar is finished - no variable to update
            Else
                ' do not change the progress bar completion %
                Call PinControllingItems(loGraphShift, True, lbUseProgressBar, Nothing, 0, 0)
            End If
            ldEndTime = DateAndTime.Timer
            Call LogPerformanceValue(ProgressKeyEnum.pkRepinShift, "Re-pin Controlling (Shift)", ldStartTime, ldEndTime, ldTotalTimeTaken)
        End If

        ' The total is the sum of the logged step durations only. Time spent between timed steps,
        ' such as logging options and counting chart items, is not included.
        Call LogLayoutInfo(ProgressKeyEnum.pkTotalTimeTaken, "Total Time (seconds)", Format(ldTotalTimeTaken, "###0.00"))

' A normal finish, a No from the user, too few controlling items, an empty graph and a cancelled
' layout all arrive here. The report file is therefore written even for runs that stopped early,
' holding only the lines logged up to that point.
LTidyUpAndExit:
        coChart.ResumeRedraw()

        loHourGlass.EndHourGlass()

        Call ReportTimingsToFile(coChart.Filename)

        Exit Sub

' Errors skip LTidyUpAndExit. Redraw is resumed and the hourglass ended before the error is
' re-raised, and no timings file is written for the run.
ErrHandler:
        coChart.ResumeRedraw()
        If loHourGlass IsNot Nothing Then loHourGlass.EndHourGlass()
        ErrorManager.ReRaise(Err, "i2CommonLayoutManager")
    End Sub

    ''' <summary>
    ''' Each stored line is the description padded with dots, or cut, to 29 characters, then ": "
    ''' and the value. For example, "Run At" is followed by 23 dots. An empty description stores an
    ''' empty string, which prints as a blank line. The key is CStr of the enum value, for example
    ''' "15" for pkLayoutType.
    ''' </summary>
    Private Sub LogLayoutInfo(ByVal peKey As ProgressKeyEnum, _
                              ByVal psDescription As String, _
                              ByVal psValue As String)
        Dim lsKey As String
        Dim lsTemp As String
        lsTemp = ""

        On Error GoTo ErrHandler
        If cbMonitoringOn = False Then Exit Sub
        lsKey = CStr(peKey)
        If psDescription <> "" Then
            lsTemp = Left(psDescription & New String(".", 29), 29) & ": " & psValue
        End If
        ' Collection.Add raises an error for a key that is already present, and the handler
        ' re-raises it, so each ProgressKeyEnum member can be logged only once per run.
        coTimings.Add(lsTemp, lsKey)

        Exit Sub
ErrHandler:
        ErrorManager.ReRaise(Err, "i2CommonLayoutManager.LogPerformanceValue")
    End Sub

    ''' <summary>
    ''' Adds the step's elapsed seconds to the caller's running total through the ByRef argument and
    ''' logs them with two decimals. For example, a start of 100.25 and an end of 101.5 log "1.25".
    ''' When monitoring is off, the running total is left unchanged.
    ''' </summary>
    Private Sub LogPerformanceValue(ByVal peKey As ProgressKeyEnum, _
                                    ByVal psDescription As String, _
                                    ByVal pdStartTime As Double, _
                                    ByVal pdEndTime As Double, _
                                    ByRef rdDurationSoFar As Double)
        On Error GoTo ErrHandler
        If cbMonitoringOn = False Then Exit Sub
        Dim lsTimeTaken As String
        Dim ldTimeTaken As Double

        ldTimeTaken = pdEndTime - pdStartTime
        rdDurationSoFar = rdDurationSoFar + ldTimeTaken
        lsTimeTaken = Format(ldTimeTaken, "###0.00")
        Call LogLayoutInfo(peKey, psDescription, lsTimeTaken)
        Exit Sub
ErrHandler:
        ErrorManager.ReRaise(Err, "i2CommonLayoutManager.LogPerformanceValue")
    End Sub

    ''' <summary>
    ''' Logs the layout manager's class name, the Apply To setting in words, and the settings that
    ''' matter for the three layout classes matched by name below. Any other class gets only the
    ''' type and Apply To lines, and the option keys for the other layouts stay unlogged, so they
    ''' are left out of the report.
    ''' </summary>
    Private Sub WriteLayoutOptionsToPerformanceData(ByVal poLayoutManager As _Ii2LayoutManager, ByVal poOptions As LNPropertyBag)
        Dim lsLayoutFriendlyName As String
        Dim lsWidthSetting As String
        lsLayoutFriendlyName = ""
        lsWidthSetting = ""

        On Error GoTo ErrHandler
        If cbMonitoringOn = False Then Exit Sub
        Dim lsLayoutClass As String
        Dim lsGroupItemsWithin As String
        Dim lsItemSeparation As String
        Dim lsGroupSeparation As String
        Dim lsSpecifiedWidth As String
        Dim lsSpecifiedTimescale As String
        Dim leApplyTo As i2tlApplyToOptionsEnum
        Dim leTimescale As i2tlTimescaleOptionsEnum
        Dim leWidthSetting As i2tlWidthOptionsEnum
        Dim lsSpecifiedPeriodFrom As String
        Dim lsSpecifiedPeriodTo As String
        Dim leAmbiguousFromDateAction As i2tlAmbiguousDateActionsEnum
        Dim leAmbiguousToDateAction As i2tlAmbiguousDateActionsEnum

        ' TypeName returns the object's runtime class name. The Select below compares it against
        ' three literal names, so renaming one of those classes drops its option lines without any
        ' error.
        lsLayoutClass = TypeName(poLayoutManager)
        Call LogLayoutInfo(ProgressKeyEnum.pkLayoutType, "Layout Type", lsLayoutClass)

        leApplyTo = poOptions.ReadProperty("ApplyTo", GE_I2TL_DEFAULT_APPLY_TO)
        Select Case leApplyTo
        Case i2tlApplyToOptionsEnum.i2tlAptEntireChart
            lsLayoutFriendlyName = "Entire Chart"
        Case i2tlApplyToOptionsEnum.i2tlAptSelection
            lsLayoutFriendlyName = "Selection Range"
        Case i2tlApplyToOptionsEnum.i2tlAptSpecifiedPeriod
            ' Here the period bounds are read as strings, with "<undefined>" as the fallback, so
            ' the log shows the stored value as text instead of the Now default that Run uses.
            lsSpecifiedPeriodFrom = poOptions.ReadProperty("SpecifiedPeriodFrom", "<undefined>")
            lsSpecifiedPeriodTo = poOptions.ReadProperty("SpecifiedPeriodTo", "<undefined>")
            leAmbiguousFromDateAction = poOptions.ReadProperty("AmbiguousFromDateAction", i2tlAmbiguousDateActionsEnum.i2tlADAUnspecified)
            leAmbiguousToDateAction = poOptions.ReadProperty("AmbiguousToDateAction", i2tlAmbiguousDateActionsEnum.i2tlADAUnspecified)

            lsLayoutFriendlyName = "Specified Period - From " & lsSpecifiedPeriodFrom
            ' Only the two explicit ambiguous-date actions add a suffix; unspecified or any other
            ' value adds nothing.
            Select Case leAmbiguousFromDateAction
            Case i2tlAmbiguousDateActionsEnum.i2tlADAUseStandardTime
                lsLayoutFriendlyName = lsLayoutFriendlyName & " (standard time)"
            Case i2tlAmbiguousDateActionsEnum.i2tlADAUseDaylightSavingTime
                lsLayoutFriendlyName = lsLayoutFriendlyName & " (daylight-saving time)"
            End Select
            lsLayoutFriendlyName = lsLayoutFriendlyName & " to " & lsSpecifiedPeriodTo
            Select Case leAmbiguousToDateAction
            Case i2tlAmbiguousDateActionsEnum.i2tlADAUseStandardTime
                lsLayoutFriendlyName = lsLayoutFriendlyName & " (standard time)"
            Case i2tlAmbiguousDateActionsEnum.i2tlADAUseDaylightSavingTime
                lsLayoutFriendlyName = lsLayoutFriendlyName & " (daylight-saving time)"
            End Select
        End Select

        Call LogLayoutInfo(ProgressKeyEnum.pkLayoutApplyTo, "Apply To", lsLayoutFriendlyName)

        Select lsLayoutClass
        Case "i2GrpByTmLayoutManager"
            lsGroupItemsWithin = poOptions.ReadProperty("GroupItemsWithin", GL_I2TL_DEFAULT_GROUP_ITEMS_WITHIN)
            leTimescale = poOptions.ReadProperty("GroupIntervalTimescale", GE_I2TL_DEFAULT_GROUP_INTERVAL_TIMESCALE)
            lsGroupItemsWithin = lsGroupItemsWithin & " " & GetTimescaleDescription(leTimescale)

            lsItemSeparation = PlugInLibHelper.Translator.ImperialToUser(poOptions.ReadProperty("GroupedItemsSeparation", GD_I2TL_DEFAULT_GROUPED_ITEMS_SEPARATION))
            lsGroupSeparation = PlugInLibHelper.Translator.ImperialToUser(poOptions.ReadProperty("GroupSeparation", GL_I2TL_DEFAULT_GROUP_SEPARATION))

            Call LogLayoutInfo(ProgressKeyEnum.pkLayoutGBTGroupItemsWithin, "Group Items Within", lsGroupItemsWithin)
            Call LogLayoutInfo(ProgressKeyEnum.pkLayoutGBTSeparateItemsBy, "Separate Items By", lsItemSeparation)
            Call LogLayoutInfo(ProgressKeyEnum.pkLayoutGBTSeparateGroupsBy, "Separate Groups By", lsGroupSeparation)

        Case "i2OrderedLayoutManager"
            lsItemSeparation = PlugInLibHelper.Translator.ImperialToUser(poOptions.ReadProperty("ItemSeparation", GD_I2TL_DEFAULT_ITEM_SEPARATION))
            Call LogLayoutInfo(ProgressKeyEnum.pkLayoutOrdSeparateItemsBy, "Separate Items By", lsItemSeparation)

        Case "i2PropLayoutManager"
            leWidthSetting = poOptions.ReadProperty("WidthSetting", GE_I2TL_DEFAULT_WIDTH_SETTING)
            ' A width setting outside the three cases leaves lsWidthSetting empty, so the Width
            ' line shows only its label.
            Select Case leWidthSetting
            Case i2tlWidthOptionsEnum.i2tlWidMinimise
                lsWidthSetting = "Set Automatically"
            Case i2tlWidthOptionsEnum.i2tlWidSpecifyWidth
                lsSpecifiedWidth = poOptions.ReadProperty("SpecifiedWidth", GL_I2TL_DEFAULT_SPECIFIED_WIDTH)
                lsWidthSetting = "Specify Width - " & lsSpecifiedWidth

            Case i2tlWidthOptionsEnum.i2tlWidSpecifyTimescale
                leTimescale = poOptions.ReadProperty("SpecifiedTimescale", GE_I2TL_DEFAULT_SPECIFIED_TIMESCALE)
                lsSpecifiedTimescale = GetTimescaleDescription(leTimescale)

                lsWidthSetting = "Specify Timescale - " & lsSpecifiedTimescale

            End Select
            Call LogLayoutInfo(ProgressKeyEnum.pkLayoutPrpWidthSetting, "Width", lsWidthSetting)
        End Select

        Exit Sub
ErrHandler:
        ErrorManager.ReRaise(Err, "i2CommonLayoutManager.WriteLayoutOptionsToPerformanceData")
    End Sub

    ''' <summary>
    ''' Returns an empty string when monitoring is off. Otherwise it returns the translated name of
    ''' the timescale, with a translated "&lt;undefined&gt;" for any value not listed.
    ''' </summary>
    Private Function GetTimescaleDescription(ByVal peTimescale As i2tlTimescaleOptionsEnum) As String
        Dim lsDescription As String
        lsDescription = ""

        On Error GoTo ErrHandler
        If cbMonitoringOn = False Then Return lsDescription
        Select Case peTimescale
        Case i2tlTimescaleOptionsEnum.i2tlTmsYears
            lsDescription = PlugInLibHelper.Translator.Translate("Years")
        Case i2tlTimescaleOptionsEnum.i2tlTmsMonths
            lsDescription = PlugInLibHelper.Translator.Translate("Months")
        Case i2tlTimescaleOptionsEnum.i2tlTmsWeeks
            lsDescription = PlugInLibHelper.Translator.Translate("Weeks")
        Case i2tlTimescaleOptionsEnum.i2tlTmsDays
            lsDescription = PlugInLibHelper.Translator.Translate("Days")
        Case i2tlTimescaleOptionsEnum.i2tlTmsHours
            lsDescription = PlugInLibHelper.Translator.Translate("Hours")
        Case i2tlTimescaleOptionsEnum.i2tlTmsMinutes
            lsDescription = PlugInLibHelper.Translator.Translate("Minutes")
        Case i2tlTimescaleOptionsEnum.i2tlTmsSeconds
            lsDescription = PlugInLibHelper.Translator.Translate("Seconds")
        Case Else
            lsDescription = PlugInLibHelper.Translator.Translate("<undefined>")
        End Select

        Return lsDescription
ErrHandler:
        ErrorManager.ReRaise(Err, "i2CommonLayoutManager.GetTimescaleDescription")
    End Function

    ''' <summary>
    ''' Counts items in three groups: chart items positioned before the layout range (the Unselected
    ''' column), the layout graph (Layout) and the shift graph (Shifted). It logs one row per item
    ''' kind plus a total row. The Unselected graph is built only here, for the report.
    ''' </summary>
    Private Sub WriteChartInfoToPerformanceData(ByVal poChart As LNChart, _
                                                ByVal poLayoutGraph As i2GLGraph, _
                                                ByVal poShiftGraph As i2GLGraph)
        Dim loUnselected As i2GLGraph
        loUnselected = Nothing

        ' Get the Unselected Graph
        Dim liType1Group As i2GLItemType
        Dim loFirstPosItem As LNPositionedItem
        Dim loStartItem As LNPositionedItem
        Dim loEndItem As LNPositionedItem

        Dim llChartNumEventSelected As Integer
        Dim llChartNumLinkSelected As Integer
        Dim llChartNumOtherSelected As Integer
        Dim llChartNumEventUnselected As Integer
        Dim llChartNumLinkUnselected As Integer
        Dim llChartNumOtherUnselected As Integer
        Dim llChartNumEventShift As Integer
        Dim llChartNumLinkShift As Integer
        Dim llChartNumOtherShift As Integer
        Dim llChartNumEventTotal As Integer
        Dim llChartNumLinkTotal As Integer
        Dim llChartNumOtherTotal As Integer
        Dim llChartNumOtherAll As Integer
        Dim llChartNumThemeTotal As Integer
        Dim llChartNumThemeUnselected As Integer
        Dim llChartNumThemeSelected As Integer
        Dim llChartNumThemeShift As Integer

        Dim lsChartInfoLine As String

        On Error GoTo ErrHandler
        If cbMonitoringOn = False Then Exit Sub
        liType1Group = poLayoutGraph.Item(0)
        loFirstPosItem = liType1Group.Reference
        poChart.PositionedItems.MoveFirst()
        loStartItem = poChart.PositionedItems.Current
        ' If the layout graph starts at the chart's first positioned item, nothing lies before it:
        ' loUnselected stays Nothing and the Unselected column stays zero.
        If loFirstPosItem Is loStartItem Then GoTo SetupStats
        loEndItem = loStartItem
        loStartItem = loFirstPosItem.Previous

        loUnselected = New i2GLGraph
        ' The Unselected range runs from the chart's first positioned item up to the item just
        ' before the layout graph's first item.
        ReadPositionedItems(loUnselected, poChart.PositionedItems, loEndItem, loStartItem)

SetupStats:
        ' set up stats
        llChartNumEventTotal = 0
        llChartNumLinkTotal = 0
        llChartNumThemeTotal = 0
        llChartNumOtherTotal = 0

        llChartNumEventUnselected = 0
        llChartNumLinkUnselected = 0
        llChartNumThemeUnselected = 0
        llChartNumOtherUnselected = 0
        llChartNumOtherAll = 0

        ' llChartNumOtherAll ends up holding the sum of all four kinds for the Unselected column,
        ' not the count of Other items.
        If loUnselected Is Nothing = False Then
            CountGraphItems(loUnselected, llChartNumEventUnselected, llChartNumThemeUnselected, llChartNumLinkUnselected, llChartNumOtherUnselected)
            ' Update Totals from Unselected Graph
            llChartNumEventTotal = llChartNumEventTotal + llChartNumEventUnselected
            llChartNumLinkTotal = llChartNumLinkTotal + llChartNumLinkUnselected
            llChartNumThemeTotal = llChartNumThemeTotal + llChartNumThemeUnselected
            llChartNumOtherTotal = llChartNumOtherTotal + llChartNumOtherUnselected
            ' Calc Total Unselected
            llChartNumOtherAll = llChartNumEventUnselected + llChartNumLinkUnselected + llChartNumThemeUnselected + llChartNumOtherUnselected
        End If

        ' Selected Stats
        llChartNumEventSelected = 0
        llChartNumLinkSelected = 0
        llChartNumThemeSelected = 0
        llChartNumOtherSelected = 0
        Dim llChartNumSelectedAll As Integer
        If poLayoutGraph Is Nothing = False Then
            CountGraphItems(poLayoutGraph, llChartNumEventSelected, llChartNumThemeSelected, llChartNumLinkSelected, llChartNumOtherSelected)
            ' Update Totals from Selected Graph
            llChartNumEventTotal = llChartNumEventTotal + llChartNumEventSelected
            llChartNumLinkTotal = llChartNumLinkTotal + llChartNumLinkSelected
            llChartNumThemeTotal = llChartNumThemeTotal + llChartNumThemeSelected
            llChartNumOtherTotal = llChartNumOtherTotal + llChartNumOtherSelected
            ' Calc Total Selected
            llChartNumSelectedAll = llChartNumEventSelected + llChartNumLinkSelected + llChartNumThemeSelected + llChartNumOtherSelected
        End If

        ' Shift Stats
        llChartNumEventShift = 0
        llChartNumLinkShift = 0
        llChartNumThemeShift = 0
        llChartNumOtherShift = 0
        Dim llChartNumShiftAll As Integer
        If poShiftGraph Is Nothing = False Then
            CountGraphItems(poShiftGraph, llChartNumEventShift, llChartNumThemeShift, llChartNumLinkShift, llChartNumOtherShift)
            ' Update Totals from Shift Graph
            llChartNumEventTotal = llChartNumEventTotal + llChartNumEventShift
            llChartNumLinkTotal = llChartNumLinkTotal + llChartNumLinkShift
            llChartNumThemeTotal = llChartNumThemeTotal + llChartNumThemeShift
            llChartNumOtherTotal = llChartNumOtherTotal + llChartNumOtherShift
            ' Calc Total Shift
            llChartNumShiftAll = llChartNumEventShift + llChartNumLinkShift + llChartNumThemeShift + llChartNumOtherShift
        End If

        ' The header is spaced so that each title ends at the right edge of a 10-character column
        ' followed by one space, which lines up with the numbers from FormatNumberForDisplay.
        Call LogLayoutInfo(ProgressKeyEnum.pkChartCountHeader, "Chart Items Count", "Unselected     Layout    Shifted      Total")

        lsChartInfoLine = FormatNumberForDisplay(llChartNumThemeUnselected) & " "
        lsChartInfoLine = lsChartInfoLine & FormatNumberForDisplay(llChartNumThemeSelected) & " "
        lsChartInfoLine = lsChartInfoLine & FormatNumberForDisplay(llChartNumThemeShift) & " "
        lsChartInfoLine = lsChartInfoLine & FormatNumberForDisplay(llChartNumThemeTotal)
        Call LogLayoutInfo(ProgressKeyEnum.pkChartNumThemes, "Themes", lsChartInfoLine)

        lsChartInfoLine = FormatNumberForDisplay(llChartNumEventUnselected) & " "
        lsChartInfoLine = lsChartInfoLine & FormatNumberForDisplay(llChartNumEventSelected) & " "
        lsChartInfoLine = lsChartInfoLine & FormatNumberForDisplay(llChartNumEventShift) & " "
        lsChartInfoLine = lsChartInfoLine & FormatNumberForDisplay(llChartNumEventTotal)
        Call LogLayoutInfo(ProgressKeyEnum.pkChartNumEvents, "Events", lsChartInfoLine)

        lsChartInfoLine = FormatNumberForDisplay(llChartNumLinkUnselected) & " "
        lsChartInfoLine = lsChartInfoLine & FormatNumberForDisplay(llChartNumLinkSelected) & " "
        lsChartInfoLine = lsChartInfoLine & FormatNumberForDisplay(llChartNumLinkShift) & " "
        lsChartInfoLine = lsChartInfoLine & FormatNumberForDisplay(llChartNumLinkTotal)
        Call LogLayoutInfo(ProgressKeyEnum.pkChartNumLinks, "Links (between Themes)", lsChartInfoLine)

        lsChartInfoLine = FormatNumberForDisplay(llChartNumOtherUnselected) & " "
        lsChartInfoLine = lsChartInfoLine & FormatNumberForDisplay(llChartNumOtherSelected) & " "
        lsChartInfoLine = lsChartInfoLine & FormatNumberForDisplay(llChartNumOtherShift) & " "
        lsChartInfoLine = lsChartInfoLine & FormatNumberForDisplay(llChartNumOtherTotal)
        Call LogLayoutInfo(ProgressKeyEnum.pkChartNumOther, "Other Items", lsChartInfoLine)

        ' Sum for Totals column
        Dim llChartNumAll As Integer
        ' The grand total adds the three column sums. Because CountGraphItems skips corners and
        ' counts some item types nowhere, it can be lower than the number of graph items; for
        ' example, a graph of 5 items that includes one corner and one box counts 3.
        llChartNumAll = llChartNumOtherAll + llChartNumSelectedAll + llChartNumShiftAll

        lsChartInfoLine = FormatNumberForDisplay(llChartNumOtherAll) & " "
        lsChartInfoLine = lsChartInfoLine & FormatNumberForDisplay(llChartNumSelectedAll) & " "
        lsChartInfoLine = lsChartInfoLine & FormatNumberForDisplay(llChartNumShiftAll) & " "
        lsChartInfoLine = lsChartInfoLine & FormatNumberForDisplay(llChartNumAll)
        Call LogLayoutInfo(ProgressKeyEnum.pkChartNumTotal, "Total", lsChartInfoLine)

        Exit Sub
ErrHandler:
        ErrorManager.ReRaise(Err, "i2CommonLayoutManager.WriteChartInfoToPerformanceData")
    End Sub

    ''' <summary>
    ''' Sorts each graph item by its chart item type into events, links, themes and other. Results
    ''' are always written back to the ByRef arguments; when monitoring is off, all four are zero.
    ''' </summary>
    Private Sub CountGraphItems(ByVal poGraph As i2GLGraph, _
                                ByRef rlNumEvents As Integer, _
                                ByRef rlNumThemes As Integer, _
                                ByRef rlNumLinks As Integer, _
                                ByRef rlNumOther As Integer)
        On Error GoTo ErrHandler
        Dim lNumEvents As Integer
        Dim lNumLinks As Integer
        Dim liType1Group As i2GLItemType
        Dim loPosItem As LNPositionedItem
        Dim loChartItem As LNChartItem
        Dim lNumOtherItems As Integer
        Dim liCounter As Integer
        Dim lNumThemes As Integer

        lNumEvents = 0
        lNumLinks = 0
        lNumOtherItems = 0
        lNumThemes = 0

        If cbMonitoringOn Then
            For liCounter = 0 To poGraph.Count - 1
                liType1Group = poGraph.Item(liCounter)

                loPosItem = liType1Group.Reference
                ' if it's a corner , pass on to next iteration
                If IsACorner(loPosItem) Then GoTo NextItem

                ' The positioned item is assigned to an LNChartItem to read its ItemType. Events,
                ' links and themes are counted only when the type equals that mask value exactly.
                loChartItem = loPosItem

                If loChartItem.ItemType = ChartItemTypeMask.ChartItemEvent Then
                    lNumEvents = lNumEvents + 1
                ElseIf loChartItem.ItemType = ChartItemTypeMask.ChartItemLink Then
                    lNumLinks = lNumLinks + 1
                ElseIf loChartItem.ItemType = ChartItemTypeMask.ChartItemTheme Then
                    lNumThemes = lNumThemes + 1
                Else
                    Select Case loChartItem.ItemType
                    ' These three types are matched so that they do not reach Case Else, but they
                    ' are not counted in any total.
                    Case ChartItemTypeMask.ChartItem, ChartItemTypeMask.ChartItemBox, ChartItemTypeMask.ChartItemCircle
                    Case ChartItemTypeMask.ChartItemEnd, ChartItemTypeMask.ChartItemEntity, ChartItemTypeMask.ChartItemIcon, _
                         ChartItemTypeMask.ChartItemLabel, ChartItemTypeMask.ChartItemOLE, ChartItemTypeMask.ChartItemTextBlock
                        lNumOtherItems = lNumOtherItems + 1
                    Case Else
                        ' shouldn't be any others in positioned items
                    End Select
                End If
NextItem:
            Next liCounter
        End If
        rlNumEvents = lNumEvents
        rlNumThemes = lNumThemes
        rlNumLinks = lNumLinks
        rlNumOther = lNumOtherItems
        Exit Sub
ErrHandler:
        ErrorManager.ReRaise(Err, "i2CommonLayoutManager.CountGraphItems")
    End Sub

    ''' <summary>
    ''' Right-aligns a number in 10 characters by putting 10 spaces in front and keeping the
    ''' rightmost 10. For example, 42 becomes eight spaces followed by "42". Returns an empty string
    ''' when monitoring is off.
    ''' </summary>
    Private Function FormatNumberForDisplay(ByVal plNumber As Integer) As String
        Dim lsNumber As String
        Dim lsResult As String
        lsResult = ""
        On Error GoTo ErrHandler
        If cbMonitoringOn = False Then
            Return lsResult
        End If
        lsNumber = CStr(plNumber)
        lsResult = Right(New String(" ", 10) & lsNumber, 10)
        Return lsResult
ErrHandler:
        ErrorManager.ReRaise(Err, "i2CommonLayoutManager.FormatNumberForDisplay")
    End Function

    ''' <summary>
    ''' Appends this run's lines to the report file, so repeated runs on the same chart collect in
    ''' one file, each block ending with a row of 40 "=" characters and a blank line. Lines print in
    ''' ProgressKeyEnum order, not in the order they were logged.
    ''' </summary>
    Private Sub ReportTimingsToFile(ByVal psChartName As String)
        Dim lsFileName As String
        Dim llFileNum As Integer
        Dim liCounter As Integer
        Dim lsKey As String
        Dim lsValue As String
        On Error GoTo ErrHandler
        If cbMonitoringOn = False Then Exit Sub
        lsFileName = TEMP_PATH & psChartName & FILE_EXT
        llFileNum = FreeFile()
        ' Append mode creates the file if it is missing. If the folder does not exist, the open
        ' fails and the handler re-raises the error to the caller.
        Call FileOpen(llFileNum, lsFileName, mode:=OpenMode.Append)
        liCounter = 0
        ' Keys that were never logged make Item fail; examples are the shift timings when there
        ' was no shift graph, or option lines for other layout classes. Running the On Error
        ' statement on each pass clears Err, so the check below skips only the missing key.
        While liCounter <= ProgressKeyEnum.pkTotalTimeTaken
            lsKey = CStr(liCounter)
            ' allow errors on this peice of code
            On Error Resume Next
            lsValue = coTimings.Item(lsKey)
            If Err.Number = 0 Then
                Call PrintLine(llFileNum, lsValue)
            End If
            liCounter = liCounter + 1
        End While
        ' Restores the normal handler, so a failure while writing the closing lines or closing the
        ' file is re-raised.
        On Error GoTo ErrHandler
        Call PrintLine(llFileNum, New String("=", 40))
        Call PrintLine(llFileNum, " ")
        Call FileClose(llFileNum)
        Exit Sub
ErrHandler:
        ErrorManager.ReRaise(Err, "i2CommonLayoutManager.ReportTimingsToFile")
    End Sub

    ''' <summary>
    ''' Must be set before Run is called, because Run uses this chart from its first logging call
    ''' through to the tidy-up.
    ''' </summary>
    Public Property Chart() As LNChart
        Get
            Chart = coChart
        End Get
        Set(ByVal value As LNChart)
            coChart = value
        End Set
    End Property

End Class

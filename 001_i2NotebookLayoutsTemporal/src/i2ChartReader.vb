Imports Interop.cyriRo

''' <summary>
''' Translates a notebook chart to graphical layout data.
''' </summary>
Friend Class i2ChartReader
    Implements _Ii2ChartReader

    Private coGraph As i2GLGraph
    Private coChart As LNChart
    Private coChartInfo As i2ChartInfo
    Private coOptions As Interop.i2PropertyBags.LNPropertyBag   'Layout Options

    ''' <summary>
    ''' Starts with an empty property bag, so every option read in ReadChart falls back to its
    ''' default until Options is replaced.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrLabel
        coOptions = New Interop.i2PropertyBags.CPropertyBagClass
        coChartInfo = New i2ChartInfo
        Exit Sub
ErrLabel:
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ChartReader.Class_Initialize")
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' The chart to be read.
    ''' </summary>
    Public Property Chart() As LNChart Implements _Ii2ChartReader.Chart
        Get
            On Error GoTo ErrLabel
            Chart = coChart
            Exit Property
ErrLabel:
            i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ChartReader.ii2ChartReader_Chart (Get)")
        End Get
        Set(ByVal poChart As LNChart)
            On Error GoTo ErrLabel
            coChart = poChart
            ' ChartInfo is computed here, once. ReadChart relies on its counts and selection,
            ' so the chart's selection must be final before the chart is assigned, or the
            ' chart must be assigned again.
            coChartInfo.Chart = coChart
            Exit Property
ErrLabel:
            i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ChartReader.ii2ChartReader_Chart (Set)")
        End Set
    End Property

    ''' <summary>
    ''' Summary and intelligence information from the chart being read.
    ''' </summary>
    Public ReadOnly Property ChartInfo() As i2ChartInfo Implements _Ii2ChartReader.ChartInfo
        Get
            On Error GoTo ErrLabel
            ChartInfo = coChartInfo
            Exit Property
ErrLabel:
            i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ChartReader.ii2ChartReader_ChartInfo (Get)")
        End Get
    End Property

    ''' <summary>
    ''' The graph into which the chart data is being loaded.
    ''' </summary>
    Public Property Graph() As i2GLGraph Implements _Ii2ChartReader.Graph
        Get
            On Error GoTo ErrLabel
            Graph = coGraph
            Exit Property
ErrLabel:
            i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ChartReader.ii2ChartReader_Graph (Get)")
        End Get
        Set(ByVal poGraph As i2GLGraph)
            On Error GoTo ErrLabel
            ' ReadChart writes bounds and items into this graph without checking it, so the
            ' graph must be set first.
            coGraph = poGraph
            Exit Property
ErrLabel:
            i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ChartReader.ii2ChartReader_Graph (Set)")
        End Set
    End Property

    ''' <summary>
    ''' ReadChart reads ReaderApplyTo, SpecifiedPeriodFrom, SpecifiedPeriodTo,
    ''' LayoutIncrementally, FirstImportedItemId, ExcludeEndThemes and LayOutSingleItem. Any
    ''' that are absent take the defaults given at their reads.
    ''' </summary>
    Public Property Options() As Interop.i2PropertyBags.LNPropertyBag Implements _Ii2ChartReader.Options
        Get
            On Error GoTo ErrLabel
            Options = coOptions
            Exit Property
ErrLabel:
            i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ChartReader.ii2ChartReader_Options (Get)")
        End Get
        Set(ByVal value As Interop.i2PropertyBags.LNPropertyBag)
            On Error GoTo ErrLabel
            coOptions = value
            Exit Property
ErrLabel:
            i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ChartReader.ii2ChartReader_Options (Set)")
        End Set
    End Property

    'Descision Notes
    '---------------
    '28Feb01 Graph Control needs to be able to read a sub-range - at least from one date/time on the chart.  As layouts
    'populate the control with Julian dates this is not feasible.  Need to put the information in the graph terms -
    'chart units.  Does the graph have a conversion function allowing user to enter conversion values.  If so this option
    'may be feasible at a later date - until the functionality is available leave it out.


    ''' <summary>
    ''' Read the chart into the graph.  The extent into which the chart is loaded is determined by the value of option criteria.
    ''' </summary>
    Public Sub ReadChart() Implements _Ii2ChartReader.ReadChart
        ' Order matters. The horizontal bounds are set before the graph is allocated. The read
        ' range is then narrowed by incremental import and end themes, and only the final
        ' range is read. Exits after allocation leave the bounds set but read no items.
        On Error GoTo ErrLabel

        'Get option values
        Dim leApplyToCriteria As i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum = coOptions.ReadProperty("ReaderApplyTo", i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptEntireChart)
        ' Objects, so that an absent period date (DBNull) reaches the IsDate tests below.
        Dim ldSpecifiedPeriodFrom As Object
        Dim ldSpecifiedPeriodTo As Object
        Dim llSpecifiedPeriodFromPos As Integer
        Dim llSpecifiedPeriodToPos As Integer
        ' Compared later with the exact string "Yes". Any other value, including "yes", keeps
        ' end themes in the range.
        Dim lcExcludeEndThemes As String = coOptions.ReadProperty("ExcludeEndThemes", "No")

        'The Left item, when laying out only selected items, is:
        Select Case leApplyToCriteria
            ' Bounds run from the left edge of the first selected item to the right edge of
            ' the last one, both in iteration order as recorded by ChartInfo.
            Case i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptSelection
                'A selection of items
                coGraph.Left_Renamed = coChartInfo.Items.Selected.LeftItem.Extent.Left_Renamed
                coGraph.Right_Renamed = coChartInfo.Items.Selected.RightItem.Extent.Right_Renamed

            Case i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptSpecifiedPeriod
                'Specified Period.
                ldSpecifiedPeriodFrom = coOptions.ReadProperty("SpecifiedPeriodFrom", DBNull.Value)
                If IsDate(ldSpecifiedPeriodFrom) Then
                    llSpecifiedPeriodFromPos = coChart.PositionAtDateTime(ldSpecifiedPeriodFrom)
                Else
                    llSpecifiedPeriodFromPos = coChart.ChartMinX
                End If
                ldSpecifiedPeriodTo = coOptions.ReadProperty("SpecifiedPeriodTo", DBNull.Value)
                If IsDate(ldSpecifiedPeriodTo) Then
                    llSpecifiedPeriodToPos = coChart.PositionAtDateTime(ldSpecifiedPeriodTo)
                Else
                    ' Without a To date the period ends at the chart's inclusive right edge,
                    ' MinX + Width - 1.
                    llSpecifiedPeriodToPos = coChart.ChartMinX + coChart.ChartWidth - 1
                End If

                'Trap the special situation where the chart has only 1 item and the period selected is after the item.
                If (llSpecifiedPeriodFromPos > coChartInfo.Items.All.RightItem.X) Or (llSpecifiedPeriodToPos < coChartInfo.Items.All.LeftItem.X) Then Exit Sub

                ' Reached only when the period overlaps the span from the first item's X to
                ' the last item's X. Otherwise ReadChart returns before the graph is
                ' allocated.
                coGraph.Left_Renamed = llSpecifiedPeriodFromPos
                coGraph.Right_Renamed = llSpecifiedPeriodToPos

            ' Any other ApplyTo value, including the default used when the option is absent,
            ' takes the whole chart width.
            Case Else
                'the entire chart
                coGraph.Left_Renamed = coChart.ChartMinX
                coGraph.Right_Renamed = coChart.ChartMinX + coChart.ChartWidth - 1
        End Select

        ' Vertical bounds are always the whole chart height, whatever the ApplyTo choice.
        coGraph.Top = coChart.ChartMinY
        coGraph.Bottom = coChart.ChartMinY + coChart.ChartHeight - 1

        'Note how many items there are on the chart and the info in positions
        Dim loPosItemsIter As LNPositionedItemIterator = coChart.PositionedItems
        ' The graph is allocated for every item on the chart, even when only a range is read.
        Dim llItemsOnChart As Integer = coChartInfo.Items.All.Count
        Dim lnCrntItem As LNChartItem
        Dim lnFirstPosItem As LNPositionedItem
        Dim lnLastPosItem As LNPositionedItem
        Dim lnNonCornerPosItem As LNPositionedItem

        'Allocate memory
        coGraph.Allocate(llItemsOnChart)

        'Set the positions to read from
        Select Case leApplyToCriteria
            Case i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptSelection
                lnFirstPosItem = coChartInfo.Items.Selected.LeftItem.Reference
                lnLastPosItem = coChartInfo.Items.Selected.RightItem.Reference
            Case i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptSpecifiedPeriod
                ' Start at an item exactly at the From position, else at the first one right
                ' of it.
                lnFirstPosItem = coChart.FirstItemAtPosition(llSpecifiedPeriodFromPos)
                If lnFirstPosItem Is Nothing Then
                    lnFirstPosItem = coChart.FirstItemRightOfPosition(llSpecifiedPeriodFromPos)
                End If
                ' The end is the item just before the first one right of To. When none lies
                ' right of To, the last item recorded by ChartInfo is used.
                lnLastPosItem = coChart.FirstItemRightOfPosition(llSpecifiedPeriodToPos)
                If Not lnLastPosItem Is Nothing Then
                    lnLastPosItem = lnLastPosItem.Previous
                ElseIf Not coChartInfo.Items.All.RightItem.Reference Is Nothing Then
                    lnLastPosItem = coChartInfo.Items.All.RightItem.Reference
                End If
            Case Else
                lnFirstPosItem = coChart.FirstItem
                lnLastPosItem = coChart.LastItem
        End Select

        ' No start item means nothing to read; the graph keeps its bounds but receives no
        ' items.
        If lnFirstPosItem Is Nothing Then Exit Sub

        Dim lbLayoutIncrementally As Boolean = coOptions.ReadProperty("LayoutIncrementally", False)
        ' -1 means no imported range. The range is narrowed to imported items only when
        ' LayoutIncrementally is set and another id is given.
        Dim llFirstImportedItemId As Integer = coOptions.ReadProperty("FirstImportedItemId", GL_I2TL_DEFAULT_FIRST_IMPORTED_ITEM_ID)

        'if reading only a range on incremental layout, set the first and last items if ranges.
        If lbLayoutIncrementally And llFirstImportedItemId <> -1 Then
            'Added +1 because the layout algorithm does not shift links thru the first PI in the range by 1.
            'Implement Reader Range for incremental layout (always display maximum range, PI step earlier)
            llFirstImportedItemId = llFirstImportedItemId + 1
            ' With FirstImportedItemId 40 the threshold is 41, so the range starts at the
            ' first item whose id is 41 or more. The forward walk skips corner items and stops
            ' at the end of the range; reaching the end without a match leaves no imported
            ' start.
            lnCrntItem = i2TemporalLayoutsGlobals.GetNextNonCorner(lnFirstPosItem)
            Dim lnFirstImported As LNPositionedItem = Nothing
            Dim lnLastImported As LNPositionedItem = Nothing
            Do Until (Not lnFirstImported Is Nothing) Or (lnCrntItem Is Nothing)
                If lnCrntItem.Id >= llFirstImportedItemId Then
                    lnFirstImported = lnFirstPosItem
                ElseIf lnFirstPosItem Is lnLastPosItem Then
                    Exit Do
                Else
                    lnFirstPosItem = i2TemporalLayoutsGlobals.GetNextNonCorner(lnFirstPosItem.Next)
                    lnCrntItem = lnFirstPosItem
                End If
            Loop

            ' The backward walk runs only when a forward match exists, and moves the end left
            ' past items below the threshold.
            If Not lnFirstImported Is Nothing Then
                lnCrntItem = lnLastPosItem
                Do Until ((Not lnLastImported Is Nothing) Or (lnCrntItem Is Nothing))
                    If lnCrntItem.Id >= llFirstImportedItemId Then
                        lnLastImported = lnLastPosItem
                    Else
                        lnLastPosItem = i2TemporalLayoutsGlobals.GetPreviousNonCorner(lnLastPosItem.Previous)
                        lnCrntItem = lnLastPosItem
                    End If
                Loop
            End If

            ' Both ends now bound only the imported span.
            lnFirstPosItem = lnFirstImported
            lnLastPosItem = lnLastImported

            'If there's no imported item for a template, exit the importing sub
            If lnFirstPosItem Is Nothing Then Exit Sub
        End If

        'If exclude end themes option is set and the first position item is a theme and option is set exclude that item.
        If lcExcludeEndThemes = "Yes" Then
            ' The first item itself is not tested. The walk starts at the next non-corner item
            ' and stops at the first non-theme or at the last item, so the start never moves
            ' past the end.
            lnNonCornerPosItem = i2TemporalLayoutsGlobals.GetNextNonCorner(lnFirstPosItem.Next)
            lnCrntItem = lnNonCornerPosItem
            If Not lnNonCornerPosItem Is Nothing Then
                While (lnCrntItem.ItemType = ChartItemTypeMask.i2ChartItemTypeTheme) And Not (lnCrntItem Is lnLastPosItem)
                    lnFirstPosItem = lnNonCornerPosItem
                    lnNonCornerPosItem = i2TemporalLayoutsGlobals.GetNextNonCorner(lnNonCornerPosItem.Next)
                    lnCrntItem = lnNonCornerPosItem
                End While
            End If

            'If there's no effect don't try any more.
            If lnNonCornerPosItem Is lnLastPosItem Then
                ' The forward walk passed only themes to reach the last item. If the last item
                ' is a theme too, the range holds nothing to lay out.
                lnCrntItem = lnLastPosItem
                If lnCrntItem.ItemType = ChartItemTypeMask.i2ChartItemTypeTheme Then
                    Exit Sub
                End If
            End If

            If Not lnLastPosItem Is Nothing Then
                ' The backward walk mirrors the forward one and stops at the first item, so
                ' the two ends cannot cross.
                lnNonCornerPosItem = i2TemporalLayoutsGlobals.GetPreviousNonCorner(lnLastPosItem.Previous)
                lnCrntItem = lnNonCornerPosItem
            End If
            If Not lnCrntItem Is Nothing Then
                While (lnCrntItem.ItemType = ChartItemTypeMask.i2ChartItemTypeTheme) And Not (lnCrntItem Is lnFirstPosItem)
                    lnLastPosItem = lnNonCornerPosItem
                    lnNonCornerPosItem = i2TemporalLayoutsGlobals.GetPreviousNonCorner(lnNonCornerPosItem.Previous)
                    lnCrntItem = lnNonCornerPosItem
                End While
            End If
        End If

        'If laying out only one item include it
        Dim lbLayOutItem As Boolean = coOptions.ReadProperty("LayOutSingleItem", False)
        ' A one-item range is read only when LayOutSingleItem is set.
        If lnFirstPosItem Is lnLastPosItem And Not lbLayOutItem Then Exit Sub

        i2TemporalLayoutsGlobals.ReadPositionedItems(coGraph, loPosItemsIter, lnFirstPosItem, lnLastPosItem)

        Exit Sub
ErrLabel:
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ChartReader.ii2ChartReader_ReadChart")
    End Sub

End Class

' Lays out graph items in time-based groups that are placed side by side. Run first numbers the
' groups: it walks the graph in index order, starts a new group at each dated node whose date-time
' reaches the previous dated node's date-time plus a configured interval, and writes the current
' group number into every entry's Tag. After the chart-width check and a cancellation test, it
' splits the graph into contiguous runs of equal Tag. Each run is laid out with a column layout at
' a baseline that moves right past the previous run's right extent plus the group separation.
' Graph, Chart and Options must be assigned first, and the options bag supplies the interval,
' timescale and separations.
Imports Interop
Friend Class i2GroupedByTimeLayout
    Implements _Ii2Layout

    Private coGraph As i2GLGraph
    Private coOptions As i2PropertyBags.LNPropertyBag
    Private coChart As cyriRo.LNChart
    Private coHourglass As PlginLib.Ci2VBHourGlass7
    Private clMinPct As Integer
    Private clMaxPct As Integer

    Private Property Ii2Layout_Chart() As cyriRo.LNChart Implements _Ii2Layout.Chart
        Get
            Ii2Layout_Chart = coChart
        End Get
        Set(ByVal Value As cyriRo.LNChart)
            coChart = Value
        End Set
    End Property

    Private Property Ii2Layout_Graph() As i2GLGraph Implements _Ii2Layout.Graph
        Get
            On Error GoTo ErrorHandler

            Ii2Layout_Graph = coGraph
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GroupedByTimeLayout.Ii2Layout_Graph (Get)")

        End Get
        Set(ByVal Value As i2GLGraph)
            On Error GoTo ErrorHandler

            coGraph = Value
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GroupedByTimeLayout.Ii2Layout_Graph (Set)")

        End Set
    End Property

    Private Property Ii2Layout_Options() As i2PropertyBags.LNPropertyBag Implements _Ii2Layout.Options
        Get
            On Error GoTo ErrorHandler

            Ii2Layout_Options = coOptions
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GroupedByTimeLayout.Ii2Layout_Options (Get)")

        End Get
        Set(ByVal Value As i2PropertyBags.LNPropertyBag)
            On Error GoTo ErrorHandler

            coOptions = Value
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GroupedByTimeLayout.Ii2Layout_Options (Set)")

        End Set
    End Property

    ''' <summary>
    ''' Grouping must come before repositioning, because RepositionItemsByGroup reads only the Tag
    ''' values written by PutItemsIntoGroups. If LayoutCancelled is set after the first width check,
    ''' no item is repositioned and the second check is skipped.
    ''' </summary>
    Private Sub Ii2Layout_Run() Implements _Ii2Layout.Run
        On Error GoTo ErrorHandler

        PutItemsIntoGroups()
        CheckChartWidthStatus(True)
        If LayoutCancelled Then
            Exit Sub
        End If
        RepositionItemsByGroup()
        CheckChartWidthStatus(False)

        Exit Sub
ErrorHandler:
        ErrorManager.ReRaise(Err, "i2GroupedByTimeLayout.Ii2Layout_Run")
    End Sub

    Private Sub Ii2Layout_SetProgressBar(ByVal poHourglass As PlginLib.Ci2VBHourGlass7, ByVal plMinPct As Integer, ByVal plMaxPct As Integer) Implements _Ii2Layout.SetProgressBar
        coHourglass = poHourglass
        clMinPct = plMinPct
        clMaxPct = plMaxPct
    End Sub

    ''' <summary>
    ''' Group numbers start at 1 and only grow, so Tag values never decrease along the index order.
    ''' Nothing here sorts by date, so groups follow the graph's order, and links, nodes without
    ''' both a date and a time, and other entries take the number of the group they follow.
    ''' </summary>
    Private Sub PutItemsIntoGroups()
        Dim ldDate1 As Date
        Dim ldNewDate As Date
        Dim ldCurrentDate As Date
        Dim lbHaveDate As Boolean
        Dim leTimescale As i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum
        Dim llViewDurationIncrement As Integer
        Dim llIncrementInterval As Integer
        Dim lsIntervalType As String = ""
        Dim LItem As i2GLItemType
        Dim llPosItem As cyriRo.LNChartItem
        Dim llIndex As Integer

        On Error GoTo ErrorHandler

        llViewDurationIncrement = 1
        lbHaveDate = False
        ' The interval count and the timescale together give the grouping window, for example 2
        ' with Hours.
        llIncrementInterval = CInt(coOptions.ReadProperty("GroupItemsWithin", GL_I2TL_DEFAULT_GROUP_ITEMS_WITHIN))

        leTimescale = CType(coOptions.ReadProperty("GroupIntervalTimescale", _
                                                    GE_I2TL_DEFAULT_GROUP_INTERVAL_TIMESCALE), _
                                                    i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum)

        ' Maps the timescale to a DateAdd interval code. Any other value leaves the code empty,
        ' which DateAdd rejects once a second dated node is reached, and the error is re-raised
        ' from this method.
        Select Case leTimescale
            Case i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsYears
                lsIntervalType = ("yyyy")
            Case i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsMonths
                'Use a different interval letter setting for months in order to avoid
                'being confused with "minute" setting "n"
                lsIntervalType = ("m")
            Case i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsWeeks
                lsIntervalType = ("ww")
            Case i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsDays
                lsIntervalType = ("d")
            Case i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsHours
                lsIntervalType = ("h")
            Case i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsMinutes
                lsIntervalType = ("n")
            Case i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsSeconds
                lsIntervalType = ("s")
        End Select

        'Loop on every item in the display
        For llIndex = 0 To coGraph.Count - 1
            LItem = coGraph.Item(llIndex)
            If LItem.Type = i2GLItemType.enmItemTypeNode Then
                llPosItem = CType(LItem.Reference, cyriRo.LNChartItem)
                'Check if it has both date and time
                If llPosItem.DateSet And llPosItem.TimeSet Then
                    If Not lbHaveDate Then
                        'If this is the first item keep track and mark that we have found a date
                        ldCurrentDate = CDate(LItem.DateTime)
                        lbHaveDate = True
                    Else
                        'If this is not the first item establish if it is at least the interval later
                        ldDate1 = CDate(LItem.DateTime)
                        ldNewDate = DateAdd(lsIntervalType, llIncrementInterval, ldCurrentDate)
                        If Not Date1Earlier(ldDate1, ldNewDate, True) Then
                            'This is a new box
                            llViewDurationIncrement = llViewDurationIncrement + 1
                        End If
                        'Record the new date for the next calculation
                        ldCurrentDate = ldDate1
                    End If
                End If
            End If
            ' Every entry, dated or not, gets a Tag, and RepositionItemsByGroup relies on that for
            ' all indices.
            LItem.Tag = llViewDurationIncrement
            coGraph.Item(llIndex) = LItem
        Next


        Exit Sub

ErrorHandler:
        ErrorManager.ReRaise(Err, "i2GroupedByTimeLayout.PutItemsIntoGroups")
    End Sub

    ''' <summary>
    ''' Groups are contiguous index runs of equal Tag, and each run is placed by the one shared
    ''' i2ColumnLayout, which receives the run's range and baseline through LayoutGroup.
    ''' </summary>
    Private Sub RepositionItemsByGroup()
        Dim llStartingBase As Integer
        Dim llColumnSeparation As Integer
        Dim llLastIncrement As Integer
        Dim llGraphIndex As Integer
        Dim llGroupSeparation As Integer
        Dim loColumnLayout As _Ii2Layout

        On Error GoTo ErrorHandler

        loColumnLayout = New i2ColumnLayout
        loColumnLayout.Graph = coGraph
        loColumnLayout.Chart = coChart
        loColumnLayout.Options = coOptions

        ' With no controlling item, the column layout runs once over the whole graph with the bag
        ' as given, and the Tags are ignored.
        If coGraph.FirstControllingItemIndex < 0 Then
            loColumnLayout.Run()
            Exit Sub
        End If

        llStartingBase = CInt(coOptions.ReadProperty("Baseline", CInt(0)))
        ' GroupSeparationSoftPixel is written in soft pixels by the layout manager before Run; the
        ' fallback applies when the key is absent.
        llGroupSeparation = CInt(coOptions.ReadProperty("GroupSeparationSoftPixel", CShort(2)))
        llColumnSeparation = CInt(coOptions.ReadProperty("ColumnSeparation", CShort(2)))

        Dim LItem As i2GLItemType = coGraph.Item(0)
        Dim llCurrentViewDuration As Integer = CInt(LItem.Tag)
        llLastIncrement = 0
        Dim llLastDefinedIndex As Integer
        ' Example: with Tags 1,1,2,2,2 the first run, 0 to 1, is placed at the starting baseline.
        ' The baseline then becomes that run's right extent plus the group separation, and the run
        ' 2 to 4 is placed after the loop. llLastDefinedIndex starts at 0, so if entry 1 already
        ' differs, the first run is entry 0 alone.
        For llGraphIndex = 1 To coGraph.Count - 1
            LItem = coGraph.Item(llGraphIndex)
            If CInt(LItem.Tag) = llCurrentViewDuration Then
                llLastDefinedIndex = llGraphIndex
            Else
                LayoutGroup(loColumnLayout, _
                            llColumnSeparation, _
                            llStartingBase, _
                            llLastIncrement, _
                            llLastDefinedIndex)
                ' A cancelled layout stops before later groups are placed and leaves the groups
                ' already placed where they are.
                If LayoutCancelled Then
                    Exit Sub
                End If
                'Step the base position for the next group
                Dim LTempItem As i2GLItemType = coGraph.Item(llLastDefinedIndex)
                ' The next group starts past the furthest right edge of the group just placed,
                ' measured after the column layout has moved that group's items.
                llStartingBase = GetGroupRightExtent(llLastIncrement, llLastDefinedIndex) + _
                                    llGroupSeparation

                'Set up the start for the next group
                llLastIncrement = llGraphIndex
                llLastDefinedIndex = llGraphIndex
                llCurrentViewDuration = CInt(LItem.Tag)
            End If
        Next

        'Deal with the last group
        LayoutGroup(loColumnLayout, _
                    llColumnSeparation, _
                    llStartingBase, _
                    llLastIncrement, _
                    llLastDefinedIndex)
        Exit Sub

ErrorHandler:
        ErrorManager.ReRaise(Err, "i2GroupedByTimeLayout.RepositionItemsByGroup")
    End Sub

    ''' <summary>
    ''' Passes the range and baseline to the layout through its options bag rather than through
    ''' parameters. The values stay written in that bag after Run returns, and each later group
    ''' overwrites them.
    ''' </summary>
    Private Sub LayoutGroup(ByVal poLayout As _Ii2Layout, _
                            ByVal plColumnSeparation As Integer, _
                            ByVal plBaseLine As Integer, _
                            ByVal plFromIndex As Integer, _
                            ByVal plToIndex As Integer)

        Dim loOptions As i2PropertyBags.LNPropertyBag
        On Error GoTo ErrorHandler
        'Ensure that we have a property bag
        If poLayout.Options Is Nothing Then
            poLayout.Options = New i2PropertyBags.CPropertyBagClass
        End If
        loOptions = poLayout.Options
        loOptions.WriteProperty("ColumnSeparation", plColumnSeparation)
        loOptions.WriteProperty("Baseline", plBaseLine)
        loOptions.WriteProperty("FromIndex", plFromIndex)
        loOptions.WriteProperty("ToIndex", plToIndex)
        loOptions.WriteProperty("KeepControllingItemsTogether", True)
        poLayout.Run()
        Exit Sub

ErrorHandler:
        ErrorManager.ReRaise(Err, "i2GroupedByTimeLayout.LayoutGroup")
    End Sub

    ''' <summary>
    ''' Returns the largest right position over the inclusive range, which must hold at least one
    ''' index because the first entry seeds the maximum. Links count at their X. Other items count
    ''' at their extent's right edge shifted by X minus OX; for example, Extent.Right 120 with OX 50
    ''' and X 80 gives 150.
    ''' </summary>
    Private Function GetGroupRightExtent(ByVal plFromIndex As Integer, ByVal plToIndex As Integer) As Integer
        Dim LItem As i2GLItemType
        Dim llRightPosition As Integer
        Dim llLastRight As Integer
        Dim llIndex As Integer
        Dim llOverlap As Integer
        On Error GoTo ErrorHandler
        LItem = coGraph.Item(plFromIndex)
        If IsALink(CType(LItem.Reference, cyriRo.LNPositionedItem)) Then
            llRightPosition = CInt(LItem.X)
        Else
            llOverlap = CInt(LItem.X - LItem.OX)
            llRightPosition = LItem.Extent.Right_Renamed + llOverlap
        End If
        llLastRight = llRightPosition
        For llIndex = plFromIndex + 1 To plToIndex
            LItem = coGraph.Item(llIndex)
            If IsALink(CType(LItem.Reference, cyriRo.LNPositionedItem)) Then
                llRightPosition = CInt(LItem.X)
            Else
                llOverlap = CInt(LItem.X - LItem.OX)
                llRightPosition = LItem.Extent.Right_Renamed + llOverlap
            End If
            If llRightPosition > llLastRight Then
                llLastRight = llRightPosition
            End If
        Next
        GetGroupRightExtent = llLastRight
        Exit Function

ErrorHandler:
        ErrorManager.ReRaise(Err, "i2GroupedByTimeLayout.GetGroupRightExtent")
    End Function

End Class

' Builds a summary of a notebook chart. It records the chart's own bounds, and for all positioned
' items and for the selected, ordered and controlling subsets it records counts, bounding extents
' and the items found first, last, highest and lowest. Setting Chart empties the stored summary
' with Clear and then runs ReadChart, which fills the chart extent and passes the chart's
' positioned-item iterator to GetPositionedItemInfo for one pass over the items. Results live in
' two fields that ChartExtent and Items return. Every member traps errors and passes them to the
' shared error manager with its own location name.
Imports Interop.cyriRo

''' <summary>
''' Information about a notebook chart.  This class is also used to access added intelligence about the chart.
''' </summary>
Friend Class i2ChartInfo

    ''' <summary>
    ''' Source of every value here: ReadChart does nothing while it is Nothing, and
    ''' GetPositionedItemInfo reads the chart bounds from it directly.
    ''' </summary>
    Private coChart As LNChart
    ''' <summary>
    ''' Inclusive bounds: Right and Bottom are the last covered coordinate, so Left 10 with Width
    ''' 100 gives Right 109.
    ''' </summary>
    Private coChartExtent As i2TemporalLayoutsGlobals.i2GLExtent      'The chart extent
    ''' <summary>
    ''' Holds four groups (All, Selected, Ordered, Controlling), each with Count, CountBetween,
    ''' Extent and Left/Right/Top/Bottom item records, all filled by GetPositionedItemInfo.
    ''' </summary>
    Private coPositionedItemsInfo As i2TemporalLayoutsGlobals.i2PositionedItemsInfoType 'Info about the positioned items

    ''' <summary>
    ''' The notebook chart to which this object adds intelligence.
    ''' </summary>
    Public Property Chart() As LNChart
        Get
            On Error GoTo ErrLabel
            Chart = coChart
            Exit Property
ErrLabel:
            i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ChartInfo.Chart (Get)")
        End Get
        Set(ByVal poChart As LNChart)
            On Error GoTo ErrLabel
            coChart = poChart
            ' Order matters: the summary is emptied before reading, because GetPositionedItemInfo
            ' adds to the Selected, Ordered and Controlling counts rather than resetting them.
            Me.Clear()
            Me.ReadChart()
            Exit Property
ErrLabel:
            i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ChartInfo.Chart")
        End Set
    End Property

    ''' <summary>
    ''' The extent of the chart.
    ''' </summary>
    Friend ReadOnly Property ChartExtent() As i2TemporalLayoutsGlobals.i2GLExtent
        Get
            On Error GoTo ErrLabel
            ChartExtent = coChartExtent
            Exit Property
ErrLabel:
            i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ChartInfo.ChartExtent (Get)")
        End Get
    End Property

    ''' <summary>
    ''' Summary of items on the chart.
    ''' </summary>
    Friend ReadOnly Property Items() As i2TemporalLayoutsGlobals.i2PositionedItemsInfoType
        Get
            On Error GoTo ErrLabel
            Items = coPositionedItemsInfo
            Exit Property
ErrLabel:
            i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ChartInfo.Items (Get)")
        End Get
    End Property

    ''' <summary>
    ''' Empty the arrays and reset the counts and limits.
    ''' </summary>
    Public Sub Clear()
        On Error GoTo ErrLabel
        ' Assigning these freshly declared, never-set variables puts both stored records back to
        ' their default values, so every count and bound starts again from zero.
        Dim lnEmptyInfo As i2TemporalLayoutsGlobals.i2PositionedItemsInfoType
        Dim lnEmptyExt As i2TemporalLayoutsGlobals.i2GLExtent
        coChartExtent = lnEmptyExt
        coPositionedItemsInfo = lnEmptyInfo
        Exit Sub
ErrLabel:
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ChartInfo.Clear")
    End Sub

    ''' <summary>
    ''' Refreshes the chart extent from the chart's minimum coordinates and sizes, then summarises
    ''' its positioned items; it does not call Clear itself, so calling it again directly adds to
    ''' the subset counts already stored.
    ''' </summary>
    Public Sub ReadChart()
        On Error GoTo ErrLabel
        ' With no chart set, the stored summary is left exactly as it was.
        If coChart Is Nothing Then Exit Sub
        With coChart
            coChartExtent.Left_Renamed = .ChartMinX
            coChartExtent.Width = .ChartWidth
            coChartExtent.Right_Renamed = coChartExtent.Left_Renamed + coChartExtent.Width - 1
            coChartExtent.Top = .ChartMinY
            coChartExtent.Height = .ChartHeight
            coChartExtent.Bottom = coChartExtent.Top + coChartExtent.Height - 1
        End With
        GetPositionedItemInfo(coChart.PositionedItems)
        Exit Sub
ErrLabel:
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ChartInfo.ReadChart")
    End Sub

    ''' <summary>
    ''' Walks the iterator once from its first item, updating running minimums and maximums for all
    ''' items and, in the same pass, for each subset whose flag the item carries; one item can count
    ''' towards several subsets at once. Afterwards it stores the boundary items, widths, heights
    ''' and counts.
    ''' </summary>
    Public Sub GetPositionedItemInfo(ByVal poIterator As LNPositionedItemIterator)
        On Error GoTo ErrLabel
        Dim llCrnt As Integer
        Dim llFirstSel As Integer
        Dim llLastSel As Integer
        Dim llFirstOrd As Integer
        Dim llLastOrd As Integer
        Dim llFirstCont As Integer
        Dim llLastCont As Integer
        Dim lnFirstItem As LNPositionedItem
        Dim lnFirstSelItem As LNPositionedItem
        Dim lnFirstOrdItem As LNPositionedItem
        Dim lnFirstContItem As LNPositionedItem
        Dim lnLastSelItem As LNPositionedItem
        Dim lnLastOrdItem As LNPositionedItem
        Dim lnLastContItem As LNPositionedItem
        Dim llTop As Integer
        Dim lnItemAtTop As LNPositionedItem
        Dim llBottom As Integer
        Dim lnItemAtBottom As LNPositionedItem
        Dim llSelTop As Integer
        Dim lnItemAtSelTop As LNPositionedItem
        Dim llSelBottom As Integer
        Dim lnItemAtSelBottom As LNPositionedItem
        Dim llOrdTop As Integer
        Dim lnItemAtOrdTop As LNPositionedItem
        Dim llOrdBottom As Integer
        Dim lnItemAtOrdBottom As LNPositionedItem
        Dim llContTop As Integer
        Dim lnItemAtContTop As LNPositionedItem
        Dim llContBottom As Integer
        Dim lnItemAtContBottom As LNPositionedItem
        Dim llLeft As Integer
        Dim llRight As Integer
        Dim llSelLeft As Integer
        Dim llSelRight As Integer
        Dim llOrdLeft As Integer
        Dim llOrdRight As Integer
        Dim llContLeft As Integer
        Dim llContRight As Integer
        Dim llExtTop As Integer
        Dim llExtBottom As Integer
        Dim llSelExtTop As Integer
        Dim llSelExtBottom As Integer
        Dim llOrdExtTop As Integer
        Dim llOrdExtBottom As Integer
        Dim llContExtTop As Integer
        Dim llContExtBottom As Integer
        Dim lnItemInfo As i2TemporalLayoutsGlobals.i2GLItemType
        Dim lnWorkItem As LNPositionedItem
        Dim lnLastItem As LNPositionedItem

        ' Minimums start at Integer.MaxValue and maximums at Integer.MinValue so that the first
        ' item compared always replaces them.
        llTop = Integer.MaxValue
        llBottom = Integer.MinValue
        llSelTop = Integer.MaxValue
        llSelBottom = Integer.MinValue
        llOrdTop = Integer.MaxValue
        llOrdBottom = Integer.MinValue
        llContTop = Integer.MaxValue
        llContBottom = Integer.MinValue

        llLeft = Integer.MaxValue
        llRight = Integer.MinValue
        llSelLeft = Integer.MaxValue
        llSelRight = Integer.MinValue
        llOrdLeft = Integer.MaxValue
        llOrdRight = Integer.MinValue
        llContLeft = Integer.MaxValue
        llContRight = Integer.MinValue

        llExtTop = Integer.MaxValue
        llExtBottom = Integer.MinValue
        llSelExtTop = Integer.MaxValue
        llSelExtBottom = Integer.MinValue
        llOrdExtTop = Integer.MaxValue
        llOrdExtBottom = Integer.MinValue
        llContExtTop = Integer.MaxValue
        llContExtBottom = Integer.MinValue

        ' If the iterator reports AtLast straight after MoveFirst, the method returns without
        ' touching the summary, so counts stay at whatever Clear or an earlier call left.
        poIterator.MoveFirst()
        If poIterator.AtLast Then Exit Sub
        ' lnFirstItem is always Nothing at this point, so the first current item always becomes
        ' the source of the All group's LeftItem.
        If lnFirstItem Is Nothing Then
            lnFirstItem = poIterator.Current
        End If
        Do
            lnWorkItem = poIterator.Current
            ' lnItemInfo is refilled for every item; its Y chooses the top and bottom items, while
            ' its Extent feeds the bounding boxes.
            i2TemporalLayoutsGlobals.ReadPositionedItem(lnWorkItem, lnItemInfo, -1, Nothing)
            ' Strict comparisons keep the earliest item in iteration order when several items
            ' share the lowest or highest Y.
            If lnItemInfo.Y < llTop Then
                llTop = lnItemInfo.Y
                lnItemAtTop = lnWorkItem
            End If
            If lnItemInfo.Y > llBottom Then
                llBottom = lnItemInfo.Y
                lnItemAtBottom = lnWorkItem
            End If
            If lnItemInfo.Extent.Left_Renamed < llLeft Then
                llLeft = lnItemInfo.Extent.Left_Renamed
                ' The stored All extent is written as soon as a new bound is found; the local
                ' variable only carries the running value used for the next comparison.
                coPositionedItemsInfo.All.Extent.Left_Renamed = llLeft
            End If
            If lnItemInfo.Extent.Right_Renamed > llRight Then
                llRight = lnItemInfo.Extent.Right_Renamed
                coPositionedItemsInfo.All.Extent.Right_Renamed = llRight
            End If
            If lnItemInfo.Extent.Top < llExtTop Then
                llExtTop = lnItemInfo.Extent.Top
                coPositionedItemsInfo.All.Extent.Top = llExtTop
            End If
            If lnItemInfo.Extent.Bottom > llExtBottom Then
                llExtBottom = lnItemInfo.Extent.Bottom
                coPositionedItemsInfo.All.Extent.Bottom = llExtBottom
            End If

            ' llCrnt is the zero-based position in the walk; the first and last positions of each
            ' subset feed the CountBetween values computed after the loop.
            If lnItemInfo.Selected Then
                If lnFirstSelItem Is Nothing Then
                    lnFirstSelItem = lnWorkItem
                    llFirstSel = llCrnt
                End If
                ' Adds to the stored count rather than a local one, which is why Clear must run
                ' before a fresh read.
                coPositionedItemsInfo.Selected.Count = coPositionedItemsInfo.Selected.Count + 1
                lnLastSelItem = lnWorkItem
                llLastSel = llCrnt
                If lnItemInfo.Y < llSelTop Then
                    llSelTop = lnItemInfo.Y
                    lnItemAtSelTop = lnWorkItem
                End If
                If lnItemInfo.Y > llSelBottom Then
                    llSelBottom = lnItemInfo.Y
                    lnItemAtSelBottom = lnWorkItem
                End If
                If lnItemInfo.Extent.Left_Renamed < llSelLeft Then
                    llSelLeft = lnItemInfo.Extent.Left_Renamed
                    coPositionedItemsInfo.Selected.Extent.Left_Renamed = llSelLeft
                End If
                If lnItemInfo.Extent.Right_Renamed > llSelRight Then
                    llSelRight = lnItemInfo.Extent.Right_Renamed
                    coPositionedItemsInfo.Selected.Extent.Right_Renamed = llSelRight
                End If
                If lnItemInfo.Extent.Top < llSelExtTop Then
                    llSelExtTop = lnItemInfo.Extent.Top
                    coPositionedItemsInfo.Selected.Extent.Top = llSelExtTop
                End If
                If lnItemInfo.Extent.Bottom > llSelExtBottom Then
                    llSelExtBottom = lnItemInfo.Extent.Bottom
                    coPositionedItemsInfo.Selected.Extent.Bottom = llSelExtBottom
                End If
            End If

            ' Same bookkeeping as for selected items, applied to items flagged as ordered.
            If lnItemInfo.Ordered Then
                If lnFirstOrdItem Is Nothing Then
                    lnFirstOrdItem = lnWorkItem
                    llFirstOrd = llCrnt
                End If
                coPositionedItemsInfo.Ordered.Count = coPositionedItemsInfo.Ordered.Count + 1
                lnLastOrdItem = lnWorkItem
                llLastOrd = llCrnt
                If lnItemInfo.Y < llOrdTop Then
                    llOrdTop = lnItemInfo.Y
                    lnItemAtOrdTop = lnWorkItem
                End If
                If lnItemInfo.Y > llOrdBottom Then
                    llOrdBottom = lnItemInfo.Y
                    lnItemAtOrdBottom = lnWorkItem
                End If
                If lnItemInfo.Extent.Left_Renamed < llOrdLeft Then
                    llOrdLeft = lnItemInfo.Extent.Left_Renamed
                    coPositionedItemsInfo.Ordered.Extent.Left_Renamed = llOrdLeft
                End If
                If lnItemInfo.Extent.Right_Renamed > llOrdRight Then
                    llOrdRight = lnItemInfo.Extent.Right_Renamed
                    coPositionedItemsInfo.Ordered.Extent.Right_Renamed = llOrdRight
                End If
                If lnItemInfo.Extent.Top < llOrdExtTop Then
                    llOrdExtTop = lnItemInfo.Extent.Top
                    coPositionedItemsInfo.Ordered.Extent.Top = llOrdExtTop
                End If
                If lnItemInfo.Extent.Bottom > llOrdExtBottom Then
                    llOrdExtBottom = lnItemInfo.Extent.Bottom
                    coPositionedItemsInfo.Ordered.Extent.Bottom = llOrdExtBottom
                End If
            End If

            ' Same bookkeeping again, applied to items flagged as controlling.
            If lnItemInfo.Controlling Then
                If lnFirstContItem Is Nothing Then
                    lnFirstContItem = lnWorkItem
                    llFirstCont = llCrnt
                End If
                coPositionedItemsInfo.Controlling.Count = coPositionedItemsInfo.Controlling.Count + 1
                lnLastContItem = lnWorkItem
                llLastCont = llCrnt
                If lnItemInfo.Y < llContTop Then
                    llContTop = lnItemInfo.Y
                    lnItemAtContTop = lnWorkItem
                End If
                If lnItemInfo.Y > llContBottom Then
                    llContBottom = lnItemInfo.Y
                    lnItemAtContBottom = lnWorkItem
                End If
                If lnItemInfo.Extent.Left_Renamed < llContLeft Then
                    llContLeft = lnItemInfo.Extent.Left_Renamed
                    coPositionedItemsInfo.Controlling.Extent.Left_Renamed = llContLeft
                End If
                If lnItemInfo.Extent.Right_Renamed > llContRight Then
                    llContRight = lnItemInfo.Extent.Right_Renamed
                    coPositionedItemsInfo.Controlling.Extent.Right_Renamed = llContRight
                End If
                If lnItemInfo.Extent.Top < llContExtTop Then
                    llContExtTop = lnItemInfo.Extent.Top
                    coPositionedItemsInfo.Controlling.Extent.Top = llContExtTop
                End If
                If lnItemInfo.Extent.Bottom > llContExtBottom Then
                    llContExtBottom = lnItemInfo.Extent.Bottom
                    coPositionedItemsInfo.Controlling.Extent.Bottom = llContExtBottom
                End If
            End If

            ' The position is advanced after the item is processed, so once the loop ends llCrnt
            ' equals the number of items walked.
            llCrnt = llCrnt + 1
            poIterator.MoveNext()
        Loop Until poIterator.AtLast
        ' The last item processed becomes the source of the All group's RightItem.
        lnLastItem = lnWorkItem

        ' Chart bounds are refreshed from coChart here as well, so this method relies on Chart
        ' having been set even when it is called directly with another iterator.
        With coChart
            coChartExtent.Left_Renamed = .ChartMinX
            coChartExtent.Top = .ChartMinY
            coChartExtent.Width = .ChartWidth
            coChartExtent.Height = .ChartHeight
            coChartExtent.Right_Renamed = coChartExtent.Left_Renamed + coChartExtent.Width - 1
            coChartExtent.Bottom = coChartExtent.Top + coChartExtent.Height - 1
        End With

        coPositionedItemsInfo.All.Count = llCrnt

        ' Each boundary item is read again into its full record; for a subset with no members, the
        ' item passed is still Nothing.
        i2TemporalLayoutsGlobals.ReadPositionedItem(lnFirstItem, coPositionedItemsInfo.All.LeftItem, -1, Nothing)
        i2TemporalLayoutsGlobals.ReadPositionedItem(lnLastItem, coPositionedItemsInfo.All.RightItem, -1, Nothing)
        i2TemporalLayoutsGlobals.ReadPositionedItem(lnItemAtTop, coPositionedItemsInfo.All.TopItem, -1, Nothing)
        i2TemporalLayoutsGlobals.ReadPositionedItem(lnItemAtBottom, coPositionedItemsInfo.All.BottomItem, -1, Nothing)

        i2TemporalLayoutsGlobals.ReadPositionedItem(lnFirstSelItem, coPositionedItemsInfo.Selected.LeftItem, -1, Nothing)
        i2TemporalLayoutsGlobals.ReadPositionedItem(lnLastSelItem, coPositionedItemsInfo.Selected.RightItem, -1, Nothing)
        i2TemporalLayoutsGlobals.ReadPositionedItem(lnItemAtSelTop, coPositionedItemsInfo.Selected.TopItem, -1, Nothing)
        i2TemporalLayoutsGlobals.ReadPositionedItem(lnItemAtSelBottom, coPositionedItemsInfo.Selected.BottomItem, -1, Nothing)

        i2TemporalLayoutsGlobals.ReadPositionedItem(lnFirstOrdItem, coPositionedItemsInfo.Ordered.LeftItem, -1, Nothing)
        i2TemporalLayoutsGlobals.ReadPositionedItem(lnLastOrdItem, coPositionedItemsInfo.Ordered.RightItem, -1, Nothing)
        i2TemporalLayoutsGlobals.ReadPositionedItem(lnItemAtOrdTop, coPositionedItemsInfo.Ordered.TopItem, -1, Nothing)
        i2TemporalLayoutsGlobals.ReadPositionedItem(lnItemAtOrdBottom, coPositionedItemsInfo.Ordered.BottomItem, -1, Nothing)

        i2TemporalLayoutsGlobals.ReadPositionedItem(lnFirstContItem, coPositionedItemsInfo.Controlling.LeftItem, -1, Nothing)
        i2TemporalLayoutsGlobals.ReadPositionedItem(lnLastContItem, coPositionedItemsInfo.Controlling.RightItem, -1, Nothing)
        i2TemporalLayoutsGlobals.ReadPositionedItem(lnItemAtContTop, coPositionedItemsInfo.Controlling.TopItem, -1, Nothing)
        i2TemporalLayoutsGlobals.ReadPositionedItem(lnItemAtContBottom, coPositionedItemsInfo.Controlling.BottomItem, -1, Nothing)

        ' Width and height are derived only for groups that have items, inclusive of both ends:
        ' Left 10 and Right 19 give Width 10. A group with no items keeps its previous extent.
        If coPositionedItemsInfo.All.Count > 0 Then
            coPositionedItemsInfo.All.Extent.Width = coPositionedItemsInfo.All.Extent.Right_Renamed - coPositionedItemsInfo.All.Extent.Left_Renamed + 1
            coPositionedItemsInfo.All.Extent.Height = coPositionedItemsInfo.All.Extent.Bottom - coPositionedItemsInfo.All.Extent.Top + 1
        End If
        If coPositionedItemsInfo.Selected.Count > 0 Then
            coPositionedItemsInfo.Selected.Extent.Width = coPositionedItemsInfo.Selected.Extent.Right_Renamed - coPositionedItemsInfo.Selected.Extent.Left_Renamed + 1
            coPositionedItemsInfo.Selected.Extent.Height = coPositionedItemsInfo.Selected.Extent.Bottom - coPositionedItemsInfo.Selected.Extent.Top + 1
        End If
        If coPositionedItemsInfo.Ordered.Count > 0 Then
            coPositionedItemsInfo.Ordered.Extent.Width = coPositionedItemsInfo.Ordered.Extent.Right_Renamed - coPositionedItemsInfo.Ordered.Extent.Left_Renamed + 1
            coPositionedItemsInfo.Ordered.Extent.Height = coPositionedItemsInfo.Ordered.Extent.Bottom - coPositionedItemsInfo.Ordered.Extent.Top + 1
        End If
        If coPositionedItemsInfo.Controlling.Count > 0 Then
            coPositionedItemsInfo.Controlling.Extent.Width = coPositionedItemsInfo.Controlling.Extent.Right_Renamed - coPositionedItemsInfo.Controlling.Extent.Left_Renamed + 1
            coPositionedItemsInfo.Controlling.Extent.Height = coPositionedItemsInfo.Controlling.Extent.Bottom - coPositionedItemsInfo.Controlling.Extent.Top + 1
        End If

        ' Every walked item lies between the first and the last item, so for All, CountBetween
        ' simply equals the count.
        coPositionedItemsInfo.All.CountBetween = llCrnt

        'Add 1 to Count between if there are any items
        coPositionedItemsInfo.Selected.CountBetween = llLastSel - llFirstSel + System.Math.Sign(coPositionedItemsInfo.Selected.Count)

        ' Sign adds 1 only when the subset has members. Ordered items at positions 2, 5 and 7 give
        ' 7 - 2 + 1 = 6; a single one at position 4 gives 1; none gives 0 - 0 + 0 = 0.
        coPositionedItemsInfo.Ordered.CountBetween = llLastOrd - llFirstOrd + System.Math.Sign(coPositionedItemsInfo.Ordered.Count)

        ' Controlling follows the same rule, so CountBetween also counts unflagged items lying
        ' between the first and last controlling ones.
        coPositionedItemsInfo.Controlling.CountBetween = llLastCont - llFirstCont + System.Math.Sign(coPositionedItemsInfo.Controlling.Count)
        Exit Sub
ErrLabel:
        ' Errors from the iterator or from item reads are passed on with this method's name, and
        ' any updates already made to the stored summary remain in place.
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2ChartInfo.GetPositionedItemInfo")
    End Sub

End Class

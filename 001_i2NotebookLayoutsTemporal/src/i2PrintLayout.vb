' Moves the items of a graph so that, where an item can fit on the next printed page, it no longer
' straddles a page boundary, first along X and then along Y. Run first shifts the whole chart so
' that it starts inside page (1,1), using i2ShiftLayout. Then, for each axis, it sorts the graph
' and tags each box with the furthest later non-box item that overlaps it. Next it pushes items
' across page edges and carries the accumulated shift forward to every later item. Finally it
' stretches each tagged box by how much further its tagged item moved than the box did. Page
' extents come from the chart's print settings through a per-instance cache, and page columns and
' rows are added to the chart on demand. Progress goes to the hourglass after each step, so
' SetProgressBar, Chart, Graph and Options must all be set before Run.
Option Strict Off
Option Explicit On

Imports i2.Notebook.Support.General
Imports Interop.cyriRo
Imports Interop.i2PropertyBags
Imports LNPropertyBag = Interop.i2PropertyBags.LNPropertyBag

Friend Class i2PrintLayout
    Implements _Ii2Layout

    ''' <summary>
    ''' Shared by every pass: items are read by index, changed in a local variable and assigned back
    ''' at the same index, so the order set by a sort holds until the next sort.
    ''' </summary>
    Private coGraph As i2GLGraph
    ''' <summary>
    ''' Options bag supplied by the caller; ShiftChartOntoPages writes XVector and YVector into it
    ''' before handing it to i2ShiftLayout.
    ''' </summary>
    Private coOptions As LNPropertyBag
    Private coChart As LNChart
    ''' <summary>
    ''' Set only through SetProgressBar; UpdateProgressBar calls it on every step, so it must be set
    ''' before Run.
    ''' </summary>
    Private coHourglass As Interop.PlginLib.Ci2VBHourGlass7

    ''' <summary>
    ''' Progress range for this layout: reported percentages move from clMinPct toward clMaxPct as
    ''' clProcessedItems rises against clItemCount.
    ''' </summary>
    Private clMinPct As Integer
    Private clMaxPct As Integer
    Private clItemCount As Integer
    Private clProcessedItems As Integer
    ''' <summary>
    ''' Last percentage sent to the hourglass, kept so that an unchanged value is not sent again.
    ''' </summary>
    Private clCurPct As Integer

    ''' <summary>
    ''' Page extents keyed by column and row, filled on first request and kept for the life of this
    ''' instance.
    ''' </summary>
    Private mPec As PageExtentCache = New PageExtentCache
    ''' <summary>
    ''' Largest page row and column that CreatePages has been asked for; they start at 0, so the
    ''' first request for any page reads the chart's page counts.
    ''' </summary>
    Private HighestRow As Integer = 0
    Private HighestColumn As Integer = 0

    Private Structure ItemIndexType
        Dim Index As Integer
        Dim Extent As i2TemporalLayoutsGlobals.i2GLExtent
    End Structure

    Private Property _Ii2Layout_Chart() As LNChart Implements _Ii2Layout.Chart
        Get
            On Error GoTo ErrorHandler
            _Ii2Layout_Chart = coChart

            Exit Property
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayout.Ii2Layout_Chart (Get)")
        End Get
        Set(ByVal Value As LNChart)
            On Error GoTo ErrorHandler
            coChart = Value

            Exit Property
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayout.Ii2Layout_Chart (Set)")
        End Set
    End Property
    Private Property _Ii2Layout_Graph() As i2GLGraph Implements _Ii2Layout.Graph
        Get
            On Error GoTo ErrorHandler
            _Ii2Layout_Graph = coGraph

            Exit Property
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayout.Ii2Layout_Graph (Get)")
        End Get
        Set(ByVal Value As i2GLGraph)
            On Error GoTo ErrorHandler
            coGraph = Value

            Exit Property
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayout.Ii2Layout_Graph (Set)")
        End Set
    End Property
    Private Property _Ii2Layout_Options() As LNPropertyBag Implements _Ii2Layout.Options
        Get
            On Error GoTo ErrorHandler
            _Ii2Layout_Options = coOptions

            Exit Property
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayout.Ii2Layout_Options (Get)")
        End Get
        Set(ByVal Value As LNPropertyBag)
            On Error GoTo ErrorHandler
            coOptions = Value

            Exit Property
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayout.Ii2Layout_Options (Set)")
        End Set
    End Property
    Private Sub _Ii2Layout_Run() Implements _Ii2Layout.Run
        Dim llXVector As Integer
        Dim llYVector As Integer

        On Error GoTo ErrorHandler

        ' Each item counts as nine steps in the progress denominator, and each UpdateProgressBar
        ' call is one step.
        clItemCount = coGraph.Count() * 9
        clProcessedItems = 0
        clCurPct = clMinPct

        ' The two vectors receive the shift applied to the chart; nothing here uses them
        ' afterwards.
        ShiftChartOntoPages(llXVector, llYVector)

        ' Tagging reads the extents as they are before the horizontal pass, and extending reads
        ' the moves that pass made, so these four calls must stay in this order; the same holds
        ' for the vertical four.
        SortLeftToRight()
        TagBoxesWithRightmostIntersectingIndex()
        DoHorizontalLayout()
        ExtendBoxesHorizontally()

        ' Re-sorting by Y makes the horizontal tag indices meaningless, and the vertical tagging
        ' overwrites the Tag of every box.
        SortTopToBottom()
        TagBoxesWithBottommostIntersectingIndex()
        DoVerticalLayout()
        ExtendBoxesVertically()

        Exit Sub
' Failures are reported to the user here rather than re-raised, so the caller's call to Run
' returns normally.
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.Append(Err, "i2PrintLayout.Ii2Layout_Run")
        i2TemporalLayoutsGlobals.ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
    End Sub
    ''' <summary>
    ''' Stores the hourglass and the percentage range into which UpdateProgressBar maps its step
    ''' count.
    ''' </summary>
    Private Sub _Ii2Layout_SetProgressBar(ByVal poHourglass As Interop.PlginLib.Ci2VBHourGlass7, ByVal plMinPct As Integer, ByVal plMaxPct As Integer) Implements _Ii2Layout.SetProgressBar
        coHourglass = poHourglass
        clMinPct = plMinPct
        clMaxPct = plMaxPct
    End Sub
    ''' <summary>
    ''' Moves the whole chart right and down so that its minimum corner lands at the top-left of
    ''' page (1,1), never left or up. With a page left of 100 and a ChartMinX of 40 the X vector is
    ''' 60, while a ChartMinX of 150 gives -50, which is clamped to 0.
    ''' </summary>
    Private Sub ShiftChartOntoPages(ByRef plXVector As Integer, ByRef plYVector As Integer)
        Dim lbOldValue As Boolean
        Dim llPageLeft As Integer
        Dim llPageTop As Integer
        Dim llPageBottom As Integer
        Dim llPageRight As Integer

        Dim llXVector As Integer
        Dim llYVector As Integer

        Dim loLayout As _Ii2Layout

        On Error GoTo ErrorHandler

        ' This first read of page (1,1) is cached, so later lookups of that page return this
        ' extent even after the pages are adjusted below.
        GetPageExtent(coChart, 1, 1, llPageLeft, llPageTop, llPageRight, llPageBottom)

        llXVector = llPageLeft - coChart.ChartMinX
        llYVector = llPageTop - coChart.ChartMinY
        If llXVector < 0 Then llXVector = 0
        If llYVector < 0 Then llYVector = 0

        loLayout = New i2ShiftLayout
        loLayout.Chart = coChart
        loLayout.Graph = coGraph

        ' The shift amounts reach i2ShiftLayout through the shared options bag, so the caller's
        ' bag keeps these two values afterwards.
        coOptions.WriteProperty("XVector", llXVector, CShort(0))
        coOptions.WriteProperty("YVector", llYVector, CShort(0))

        loLayout.Options = coOptions
        loLayout.Run()

        'Now adjust the page collection...
        lbOldValue = coChart.PrintSettings.CentreChart
        ' Centring is switched off only for the page adjustment and is then restored to its
        ' previous value.
        coChart.PrintSettings.CentreChart = False
        coChart.PrintSettings.Adjust(PrintAdjustment.AdjustPages)
        coChart.PrintSettings.CentreChart = lbOldValue

        UpdateProgressBar()

        plXVector = llXVector
        plYVector = llYVector

        Exit Sub
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayout.ShiftChartOntoPages")
    End Sub

    'Left to right...
    Private Sub SortLeftToRight()
        ' X order lets the tagging pass stop scanning once an item starts past a box's right edge,
        ' and lets the horizontal pass carry shifts from left to right; ties in X are ordered by
        ' Left.
        coGraph.Sort(i2TemporalLayoutsGlobals.i2GLSortMethod.i2GLsmByX, i2TemporalLayoutsGlobals.i2GLSortDirection.i2GLsdAscending)
        coGraph.SubSort(i2TemporalLayoutsGlobals.i2GLSortMethod.i2GLsmByX, i2TemporalLayoutsGlobals.i2GLSortMethod.i2GLsmByLeft, i2TemporalLayoutsGlobals.i2GLSortDirection.i2GLsdAscending)
        UpdateProgressBar()
    End Sub
    ''' <summary>
    ''' Walks the items in X order with a running shift. llMove is the total distance that earlier
    ''' items were pushed, and it is applied to each item before the item is placed, so everything
    ''' after a pushed item moves with it.
    ''' </summary>
    Private Sub DoHorizontalLayout()
        Dim llX As Integer
        Dim lbIsLinkOrComment As Boolean
        Dim llMove As Integer
        Dim llExtend As Integer
        Dim llIndex As Integer

        Dim llCurPageRow As Integer
        Dim llCurPageCol As Integer
        Dim llLastX As Integer
        Dim llLastOX As Integer
        Dim llCurPageLeft As Integer
        Dim llCurPageTop As Integer
        Dim llCurPageRight As Integer
        Dim llCurPageBottom As Integer
        Dim llNewPageLeft As Integer
        Dim llNewPageTop As Integer
        Dim llNewPageRight As Integer
        Dim llNewPageBottom As Integer
        Dim llNewPageRow As Integer
        Dim llNewPageCol As Integer
        Dim llPrevPageCol As Integer
        Dim llPrevPageRow As Integer

        Dim lt As i2TemporalLayoutsGlobals.i2GLItemType

        On Error GoTo ErrorHandler


        llCurPageCol = 1
        llCurPageRow = 1
        ' Starting at Integer.MinValue keeps the first item from matching a previous OX.
        llLastX = Integer.MinValue
        llLastOX = Integer.MinValue
        llMove = 0

        For llIndex = 0 To (coGraph.Count - 1)
            lt = coGraph.Item(llIndex)

            'Assume that it is not a link or comment - therefore can not be extended...
            lbIsLinkOrComment = IsABox(lt.Reference)

            'Move it to correct place...
            llX = 0
            llExtend = 0

            ' Apply the accumulated shift of all earlier items first.
            MoveItemBy(lt, llMove, 0)

            ' An item that shares the previous item's OX is aligned to that item's X instead of
            ' being fitted to a page: with a last X of 300 and this item at 290 after the shift,
            ' llX is 10.
            If lt.OX = llLastOX Then
                'This is part of a group, so move it with the last item we saw...

                If llIndex > 0 Then
                    llX = llX + (llLastX - lt.X)

                    MoveItemBy(lt, llX, 0)
                End If
            Else
                'Temporarily store current page data...
                GetPageFromCoordinate(lt.Extent.Left_Renamed, lt.Extent.Top, llCurPageCol, llCurPageRow)

                ' The page is found from the item's top-left corner, and its extent is re-read
                ' only when it differs from the previous item's page; llPrevPageCol and
                ' llPrevPageRow start at 0, so a found page is always read for the first item.
                If (llCurPageCol <> llPrevPageCol) Or (llCurPageRow <> llPrevPageRow) Then
                    'Two different page rows/cols can have the same size,
                    'so ensure that they differ before we get on and access
                    'the pages...
                    GetPageExtent(coChart, llCurPageCol, llCurPageRow, llCurPageLeft, llCurPageTop, llCurPageRight, llCurPageBottom)
                End If

                'Move the item until it fits on the current page (but only
                'if it is smaller than the current page width)...
                If ((lt.Extent.Left_Renamed < llCurPageLeft) AndAlso (Not lbIsLinkOrComment)) Then
                    ' An item for which IsABox returned False and which starts left of the page is
                    ' pulled right to the page's left edge.
                    llX = llX + llCurPageLeft - lt.Extent.Left_Renamed

                    MoveItemBy(lt, llX, 0)
                End If

                ' An item crossing the right edge is tested against the next column, which
                ' GetPageExtent creates if the chart has fewer columns.
                If lt.Extent.Right_Renamed > llCurPageRight Then
                    'The item doesn't fit on the current page...
                    'See if it fits on the next page...
                    llNewPageCol = llCurPageCol + 1
                    llNewPageRow = llCurPageRow

                    GetPageExtent(coChart, llNewPageCol, llNewPageRow, llNewPageLeft, llNewPageTop, llNewPageRight, llNewPageBottom)

                    If lt.Extent.Left_Renamed < llNewPageLeft Then
                        ' Example: page 2 spans 1000 to 1999 and the item runs from 950 to 1050,
                        ' so llExtend is 50; the shifted right edge of 1100 fits, so the item
                        ' moves by 50 and page 2 becomes current. An item wider than the page
                        ' stays where it is, across the edge.
                        llExtend = llNewPageLeft - lt.Extent.Left_Renamed

                        If lt.Extent.Right_Renamed + llExtend <= llNewPageRight Then
                            If Not lbIsLinkOrComment Then
                                'It does fit ok on the next page, so move it...
                                llX = llX + llExtend

                                MoveItemBy(lt, llX, 0)

                                'Update current page data...
                                llCurPageCol = llNewPageCol
                                llCurPageRow = llNewPageRow

                                llCurPageLeft = llNewPageLeft
                                llCurPageTop = llNewPageTop

                                llCurPageRight = llNewPageRight
                                llCurPageBottom = llNewPageBottom
                            End If
                        End If
                    Else
                        'Update current page data...
                        llCurPageCol = llNewPageCol
                        llCurPageRow = llNewPageRow

                        llCurPageLeft = llNewPageLeft
                        llCurPageTop = llNewPageTop

                        llCurPageRight = llNewPageRight
                        llCurPageBottom = llNewPageBottom
                    End If
                End If
            End If

            'Item is now on correct page - save it back to the collection...
            coGraph.Item(llIndex) = lt

            ' Adding this item's own moves, including any group alignment, to llMove pushes every
            ' later item by the same amount.
            llMove = llMove + llX

            'Keep track of where we have just come from (in order to position
            'linked items correctly)...
            llLastOX = lt.OX
            llLastX = lt.X

            'Keep track of what page we were just on in case we
            'have to access it again (if we do it will be faster!)...
            llPrevPageCol = llCurPageCol
            llPrevPageRow = llCurPageRow

            UpdateProgressBar()
        Next

        Exit Sub
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayout.DoHorizontalLayout")
    End Sub
    ''' <summary>
    ''' For each box, scans forward over the later non-box items in X order and stores in Tag the
    ''' index of the last one whose extent intersects the box, or -1 if none does. Boxes met during
    ''' the scan are skipped, and the scan stops at the first non-box item that starts right of the
    ''' box's right edge.
    ''' </summary>
    Private Sub TagBoxesWithRightmostIntersectingIndex()
        Dim llIndex As Integer
        Dim llStart As Integer
        Dim lt As i2TemporalLayoutsGlobals.i2GLItemType
        Dim ltSeek As i2TemporalLayoutsGlobals.i2GLItemType
        Dim llBottomMost As Integer

        On Error GoTo ErrorHandler

        For llIndex = 0 To (coGraph.Count - 1)
            lt = coGraph.Item(llIndex)

            If ItemTypeIs(lt.Reference, ChartItemTypeMask.ChartItemBox) Then
                llBottomMost = -1

                'Find out how far right the next items intersect horizontally with the item...
                For llStart = (llIndex + 1) To (coGraph.Count - 1)
                    ltSeek = coGraph.Item(llStart)

                    If Not ItemTypeIs(ltSeek.Reference, ChartItemTypeMask.ChartItemBox) Then
                        If ltSeek.Extent.Left_Renamed > lt.Extent.Right_Renamed Then Exit For

                        If ExtentsIntersect(lt.Extent, ltSeek.Extent) Then
                            llBottomMost = llStart
                        End If
                    End If
                Next

                ' The index is meaningful only while the graph keeps its current X order, which
                ' holds until SortTopToBottom.
                lt.Tag = llBottomMost

                'Get the new values back into the collection (as a structure - sigh!)...
                coGraph.Item(llIndex) = lt

            End If

            UpdateProgressBar()
        Next

        Exit Sub
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayout.TagBoxesWithRightmostIntersectingIndex")
    End Sub
    ''' <summary>
    ''' Widens each tagged box by how much further its tagged item moved than the box did, measured
    ''' as X - OX because MoveItemBy changes X but never OX. A box at X 120 with OX 100 and a tagged
    ''' item at X 190 with OX 150 give 40 - 20 = 20, so the right edge grows by 20; a negative value
    ''' narrows the box.
    ''' </summary>
    Private Sub ExtendBoxesHorizontally()
        Dim llIndex As Integer
        Dim llExtend As Integer
        Dim llNextIndex As Integer
        Dim lt As i2TemporalLayoutsGlobals.i2GLItemType
        Dim ltLeft As i2TemporalLayoutsGlobals.i2GLItemType

        On Error GoTo ErrorHandler

        For llIndex = 0 To (coGraph.Count - 1)
            lt = coGraph.Item(llIndex)

            If ItemTypeIs(lt.Reference, ChartItemTypeMask.ChartItemBox) Then
                ' -1 marks a box with no intersecting later item; the Tags of non-box items are
                ' never read here.
                If CShort(lt.Tag) <> -1 Then
                    llNextIndex = CInt(lt.Tag)

                    ltLeft = coGraph.Item(llNextIndex)

                    llExtend = ltLeft.X - ltLeft.OX + (lt.OX - lt.X)

                    ResizeItemBy(lt, llExtend, 0)

                    'Get the new values back into the collection (as a structure - sigh!)...
                    coGraph.Item(llIndex) = lt

                End If
            End If

            UpdateProgressBar()
        Next

        Exit Sub
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayout.ExtendBoxesHorizontally")
    End Sub

    'Top to bottom...
    Private Sub SortTopToBottom()
        ' The vertical tagging's early exit and the downward carrying of shifts both rely on this
        ' Y order, with ties ordered by Top.
        coGraph.Sort(i2TemporalLayoutsGlobals.i2GLSortMethod.i2GLsmByY, i2TemporalLayoutsGlobals.i2GLSortDirection.i2GLsdAscending)
        coGraph.SubSort(i2TemporalLayoutsGlobals.i2GLSortMethod.i2GLsmByY, i2TemporalLayoutsGlobals.i2GLSortMethod.i2GLsmByTop, i2TemporalLayoutsGlobals.i2GLSortDirection.i2GLsdAscending)

        UpdateProgressBar()
    End Sub
    ''' <summary>
    ''' Mirrors DoHorizontalLayout along Y, pushing items onto the next page row, with two
    ''' differences: items sharing an OY are not aligned, and links skip page fitting, are not
    ''' written back and add nothing to llMove.
    ''' </summary>
    Private Sub DoVerticalLayout()
        Dim llY As Integer
        Dim lbIsLinkOrComment As Boolean
        Dim llMove As Integer
        Dim llExtend As Integer
        Dim llIndex As Integer

        Dim llCurPageRow As Integer
        Dim llCurPageCol As Integer
        Dim llLastY As Integer
        Dim llLastOY As Integer
        Dim llCurPageLeft As Integer
        Dim llCurPageTop As Integer
        Dim llCurPageRight As Integer
        Dim llCurPageBottom As Integer
        Dim llNewPageLeft As Integer
        Dim llNewPageTop As Integer
        Dim llNewPageRight As Integer
        Dim llNewPageBottom As Integer
        Dim llNewPageRow As Integer
        Dim llNewPageCol As Integer
        Dim llPrevPageCol As Integer
        Dim llPrevPageRow As Integer

        Dim lt As i2TemporalLayoutsGlobals.i2GLItemType

        On Error GoTo ErrorHandler


        llCurPageCol = 1
        llCurPageRow = 1
        llLastY = Integer.MinValue
        llLastOY = Integer.MinValue
        llMove = 0

        For llIndex = 0 To (coGraph.Count - 1)
            lt = coGraph.Item(llIndex)

            'Assume that it is not a link or comment - therefore can not be extended...
            lbIsLinkOrComment = IsABox(lt.Reference)

            'Move it to correct place...
            llY = 0
            llExtend = 0

            ' Apply the total downward shift of the earlier fitted items.
            MoveItemBy(lt, 0, llMove)

            ' Links skip everything up to the end of this block, including the write-back, and
            ' leave the tracked page and llMove unchanged.
            If Not IsALink(lt.Reference) Then
                'Temporarily store current page data...
                GetPageFromCoordinate(lt.Extent.Left_Renamed, lt.Extent.Top, llCurPageCol, llCurPageRow)

                ' The page is still chosen from the item's left and top, and the next page tried
                ' below keeps the same column, so vertical moves stay within the item's column of
                ' pages.
                If (llCurPageCol <> llPrevPageCol) Or (llCurPageRow <> llPrevPageRow) Then
                    'Two different page rows/cols can have the same size,
                    'so ensure that they differ before we get on and access
                    'the pages...
                    GetPageExtent(coChart, llCurPageCol, llCurPageRow, llCurPageLeft, llCurPageTop, llCurPageRight, llCurPageBottom)
                End If

                'Move the item until it fits on the current page (but only
                'if it is smaller than the current page height)...
                If ((lt.Extent.Top < llCurPageTop) AndAlso (Not lbIsLinkOrComment)) Then
                    llY = llY + llCurPageTop - lt.Extent.Top

                    MoveItemBy(lt, 0, llY)
                End If

                ' Example: page row 1 spans 0 to 1399 and row 2 spans 1400 to 2799; an item
                ' running from 1380 to 1420 gets llExtend 20 and moves down to start at 1400.
                If lt.Extent.Bottom > llCurPageBottom Then
                    'The item doesn't fit on the current page...
                    'See if it fits on the next page...
                    llNewPageCol = llCurPageCol
                    llNewPageRow = llCurPageRow + 1

                    GetPageExtent(coChart, llNewPageCol, llNewPageRow, llNewPageLeft, llNewPageTop, llNewPageRight, llNewPageBottom)

                    If lt.Extent.Top < llNewPageTop Then
                        llExtend = llNewPageTop - lt.Extent.Top

                        If lt.Extent.Bottom + llExtend <= llNewPageBottom Then
                            If Not lbIsLinkOrComment Then
                                'It does fit ok on the next page, so move it...
                                llY = llY + llExtend

                                MoveItemBy(lt, 0, llY)

                                'Update current page data...
                                llCurPageCol = llNewPageCol
                                llCurPageRow = llNewPageRow

                                llCurPageLeft = llNewPageLeft
                                llCurPageTop = llNewPageTop

                                llCurPageRight = llNewPageRight
                                llCurPageBottom = llNewPageBottom
                            End If
                        End If
                    Else
                        'Update current page data...
                        llCurPageCol = llNewPageCol
                        llCurPageRow = llNewPageRow

                        llCurPageLeft = llNewPageLeft
                        llCurPageTop = llNewPageTop

                        llCurPageRight = llNewPageRight
                        llCurPageBottom = llNewPageBottom
                    End If
                End If

                'Item is now on correct page - save it back to the collection...
                coGraph.Item(llIndex) = lt

                ' As in the horizontal pass, the item's own moves are carried to every later item.
                llMove = llMove + llY

                'Keep track of where we have just come from (in order to position
                'linked items correctly)...
                llLastOY = lt.OY
                llLastY = lt.Y

                'Keep track of what page we were just on in case we
                'have to access it again (if we do it will be faster!)...
                llPrevPageCol = llCurPageCol
                llPrevPageRow = llCurPageRow
            End If

            UpdateProgressBar()
        Next

        Exit Sub
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayout.DoVerticalLayout")
    End Sub
    ''' <summary>
    ''' Works like the horizontal tagging but in Y order: each box's Tag becomes the index of the
    ''' last later non-box item that intersects it, or -1, replacing the horizontal tags. The scan
    ''' stops at the first non-box item that starts below the box's bottom.
    ''' </summary>
    Private Sub TagBoxesWithBottommostIntersectingIndex()
        Dim llIndex As Integer
        Dim llStart As Integer
        Dim lt As i2TemporalLayoutsGlobals.i2GLItemType
        Dim ltSeek As i2TemporalLayoutsGlobals.i2GLItemType
        Dim llBottomMost As Integer

        On Error GoTo ErrorHandler

        For llIndex = 0 To (coGraph.Count - 1)
            lt = coGraph.Item(llIndex)

            If ItemTypeIs(lt.Reference, ChartItemTypeMask.ChartItemBox) Then
                llBottomMost = -1

                'Find out how far down the next items intersect vertically with the item...
                For llStart = (llIndex + 1) To (coGraph.Count - 1)
                    ltSeek = coGraph.Item(llStart)

                    If Not ItemTypeIs(ltSeek.Reference, ChartItemTypeMask.ChartItemBox) Then
                        If ltSeek.Extent.Top > lt.Extent.Bottom Then Exit For

                        If ExtentsIntersect(lt.Extent, ltSeek.Extent) Then
                            llBottomMost = llStart
                        End If
                    End If
                Next

                lt.Tag = llBottomMost

                'Get the new values back into the collection (as a structure - sigh!)...
                coGraph.Item(llIndex) = lt

            End If

            UpdateProgressBar()
        Next

        Exit Sub
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayout.TagBoxesWithBottommostIntersectingIndex")
    End Sub
    ''' <summary>
    ''' Grows each tagged box's height and bottom edge by (tagged Y - OY) - (box Y - OY), the same
    ''' measure as the horizontal extension; it must run after DoVerticalLayout so that those Y
    ''' values include the vertical moves.
    ''' </summary>
    Private Sub ExtendBoxesVertically()
        Dim llIndex As Integer
        Dim llExtend As Integer
        Dim llNextIndex As Integer
        Dim lt As i2TemporalLayoutsGlobals.i2GLItemType
        Dim ltLeft As i2TemporalLayoutsGlobals.i2GLItemType

        On Error GoTo ErrorHandler

        For llIndex = 0 To (coGraph.Count - 1)
            lt = coGraph.Item(llIndex)

            If ItemTypeIs(lt.Reference, ChartItemTypeMask.ChartItemBox) Then
                If CInt(lt.Tag) <> -1 Then
                    llNextIndex = CInt(lt.Tag)

                    ltLeft = coGraph.Item(llNextIndex)

                    llExtend = ltLeft.Y - ltLeft.OY + (lt.OY - lt.Y)

                    ResizeItemBy(lt, 0, llExtend)

                    'Get the new values back into the collection (as a structure - sigh!)...
                    coGraph.Item(llIndex) = lt
                End If
            End If

            UpdateProgressBar()
        Next

        Exit Sub
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayout.ExtendBoxesVertically")
    End Sub

    ''' <summary>
    ''' Returns the first page, scanning columns and then rows, whose inclusive rectangle contains
    ''' the point, reading pages through GetPageExtent and its cache; when no page contains the
    ''' point, both outputs are 0.
    ''' </summary>
    Private Sub GetPageFromCoordinate(ByVal plX As Integer, ByVal plY As Integer, ByRef plPageCol As Integer, ByRef plPageRow As Integer)
        Dim llPageLeft As Integer
        Dim llPageTop As Integer
        Dim llPageBottom As Integer
        Dim llPageRight As Integer
        Dim llCol As Integer
        Dim llRow As Integer

        On Error GoTo ErrorHandler

        For llCol = 1 To coChart.PrintSettings.HorzPages
            For llRow = 1 To coChart.PrintSettings.VertPages
                GetPageExtent(coChart, llCol, llRow, llPageLeft, llPageTop, llPageRight, llPageBottom)

                'If the item is within the specified page extent then return...
                If ((plX >= llPageLeft And plX <= llPageRight) And (plY >= llPageTop And plY <= llPageBottom)) Then
                    ' Jumping out of the loops keeps llCol and llRow at the matching page.
                    GoTo GotPage
                End If
            Next
        Next

        ' Reached only when the loops finish without a match.
        llCol = 0 : llRow = 0

GotPage:
        plPageCol = llCol
        plPageRow = llRow

        Exit Sub
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayout.GetPageFromCoordinate")
    End Sub
    ''' <summary>
    ''' Gives a page's inclusive bounds, first creating the page if its column or row is beyond the
    ''' chart's count. Right and bottom are the last covered coordinate: a left of 0 with a width of
    ''' 1000 gives a right of 999.
    ''' </summary>
    Private Sub GetPageExtent(ByVal poChart As LNChart, ByVal plCol As Integer, ByVal plRow As Integer, ByRef plPageLeft As Integer, ByRef plPageTop As Integer, ByRef plPageRight As Integer, ByRef plPageBottom As Integer)
        Dim llLeft As Integer
        Dim llTop As Integer
        Dim llWidth As Integer
        Dim llHeight As Integer

        On Error GoTo ErrorHandler

        'Create pages if necessary...
        CreatePages(poChart, plCol, plRow)

        'Find the cache entry- if not exists then add it...
        Dim lvValue As PageExtentCacheValue = mPec.GetValue(plCol, plRow)

        If lvValue Is Nothing Then
            ' Cached values are never refreshed, so a page's extent stays as this instance first
            ' read it.
            poChart.PrintSettings.GetPageExtent(plCol, plRow, llLeft, llTop, llWidth, llHeight)
            ' AddValue takes width and height before left and top, unlike the chart's call above.
            mPec.AddValue(plCol, plRow, llWidth, llHeight, llLeft, llTop)
        Else
            llLeft = lvValue.Left
            llTop = lvValue.Top
            llWidth = lvValue.Width
            llHeight = lvValue.Height
        End If

        plPageLeft = llLeft
        plPageTop = llTop
        plPageRight = plPageLeft + llWidth - 1
        plPageBottom = plPageTop + llHeight - 1

        Exit Sub
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayout.GetPageExtent")
    End Sub
    ''' <summary>
    ''' Grows the chart's page counts so that the requested column and row exist, and never shrinks
    ''' them. HighestColumn and HighestRow remember the largest values requested, so a request at or
    ''' below them skips the chart entirely: with 2 columns, a request for column 3 sets HorzPages
    ''' to 3, and a later request for column 2 does nothing.
    ''' </summary>
    Private Sub CreatePages(ByVal poChart As LNChart, ByVal plCol As Integer, ByVal plRow As Integer)
        Dim llPages As Integer
        On Error GoTo ErrorHandler

        If plCol > HighestColumn Then
            llPages = poChart.PrintSettings.HorzPages

            HighestColumn = plCol

            If plCol > llPages Then
                poChart.PrintSettings.HorzPages = plCol
            End If
        End If

        If plRow > HighestRow Then
            llPages = poChart.PrintSettings.VertPages

            HighestRow = plRow

            If plRow > llPages Then
                poChart.PrintSettings.VertPages = plRow
            End If
        End If


        Exit Sub
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayout.CreatePages")
    End Sub

    ''' <summary>
    ''' Translates an item: X and both matching edges change together, width, height, OX and OY stay
    ''' the same, and a zero offset leaves that axis untouched.
    ''' </summary>
    Private Sub MoveItemBy(ByRef ptItem As i2TemporalLayoutsGlobals.i2GLItemType, ByVal plX As Integer, ByVal plY As Integer)
        On Error GoTo ErrorHandler

        If plX <> 0 Then
            ptItem.X = ptItem.X + plX
            ptItem.Extent.Left_Renamed = ptItem.Extent.Left_Renamed + plX
            ptItem.Extent.Right_Renamed = ptItem.Extent.Right_Renamed + plX
        End If

        If plY <> 0 Then
            ptItem.Y = ptItem.Y + plY
            ptItem.Extent.Top = ptItem.Extent.Top + plY
            ptItem.Extent.Bottom = ptItem.Extent.Bottom + plY
        End If

        Exit Sub
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayout.MoveItemBy")
    End Sub
    ''' <summary>
    ''' Resizes from the fixed left and top edges: width and right grow by plX, and height and
    ''' bottom grow by plY, while X and Y are unchanged.
    ''' </summary>
    Private Sub ResizeItemBy(ByRef ptItem As i2TemporalLayoutsGlobals.i2GLItemType, ByVal plX As Integer, ByVal plY As Integer)
        On Error GoTo ErrorHandler

        If plX <> 0 Then
            ptItem.Extent.Width = ptItem.Extent.Width + plX
            ptItem.Extent.Right_Renamed = ptItem.Extent.Right_Renamed + plX
        End If

        If plY <> 0 Then
            ptItem.Extent.Height = ptItem.Extent.Height + plY
            ptItem.Extent.Bottom = ptItem.Extent.Bottom + plY
        End If

        Exit Sub
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayout.ResizeItemBy")
    End Sub
    ''' <summary>
    ''' Counts one step and maps the count into the range clMinPct to clMaxPct. With a range of 20
    ''' to 60 and a clItemCount of 90, the 45th call gives 0.5 and 40 percent; the hourglass is
    ''' updated only when the integer value changes.
    ''' </summary>
    Private Sub UpdateProgressBar()
        Dim ldPct As Double
        Dim llPct As Integer
        On Error GoTo ErrorHandler

        clProcessedItems = clProcessedItems + 1

        ldPct = CDbl(clProcessedItems) / CDbl(clItemCount)
        ' Assigning the Double result to an Integer rounds it, since Option Strict is off.
        llPct = (clMaxPct - clMinPct) * ldPct + clMinPct

        If llPct <> clCurPct Then
            clCurPct = llPct
            coHourglass.SetProgress(clCurPct)
        End If

        Exit Sub
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayout.UpdateProgressBar")
    End Sub

End Class

Option Strict Off
Option Explicit On

Imports Interop.cyriRo
Imports Interop.PlginLib
Imports Interop.i2PropertyBags
Imports LNPropertyBag = Interop.i2PropertyBags.LNPropertyBag


''' <summary>
''' Places graph items in columns from left to right and returns the new X values through the
''' graph.
''' </summary>
Friend Class i2ColumnLayout
	Implements _Ii2Layout
	'------------------------------------------------------------------------------
	' This class completes a column based layout
	'------------------------------------------------------------------------------

	'------------------------------------------------------------------------------
	' Member variables
	'------------------------------------------------------------------------------
	Private coGraph As i2GLGraph
	Private coOptions As LNPropertyBag
	Private coChart As LNChart
	Private coHourglass As Ci2VBHourGlass7

	Private clMinPct As Integer
	Private clMaxPct As Integer

	'------------------------------------------------------------------------------
	' _ii2Layout_Chart
	'
	' Access mode:	Set, Get
	'
	' Parameters:	pChart - (LNChart) the LinkData chart
	'
	' Returns  :	Nothing
	'
	' Comments :	Set a reference to the chart to perform the layout for
	'------------------------------------------------------------------------------
	Private Property Ii2Layout_Chart() As LNChart Implements _Ii2Layout.Chart
		Get
			Ii2Layout_Chart = coChart
		End Get
		Set(ByVal pChart As LNChart)
			coChart = pChart
		End Set
	End Property

	'------------------------------------------------------------------------------
	' _ii2Layout_Graph
	'
	' Access mode:	Set, Get
	'
	' Parameters:	pGraph - (i2GLGraph) the graph to layout
	'
	' Returns  :	Nothing
	'
	' Comments :	Set a reference to the graph to be laid out
	'------------------------------------------------------------------------------
	Private Property Ii2Layout_Graph() As i2GLGraph Implements _Ii2Layout.Graph
		Get
			On Error GoTo ERR_Ii2Layout_Graph_Get

			Ii2Layout_Graph = coGraph

			Exit Property

ERR_Ii2Layout_Graph_Get:

			ErrorManager.ReRaise(Err, "i2ColumnLayout.Ii2Layout_Graph (Get)")
		End Get
		Set(ByVal pGraph As i2GLGraph)
			On Error GoTo ERR_Ii2Layout_Graph_Set

			coGraph = pGraph

			Exit Property

ERR_Ii2Layout_Graph_Set:

			ErrorManager.ReRaise(Err, "i2ColumnLayout.Ii2Layout_Graph (Set)")
		End Set
	End Property

	'------------------------------------------------------------------------------
	' _ii2Layout_Options
	'
	' Access mode:	Set, Get
	'
	' Parameters:	poOptions - (LNPropertyBag) The layout options set for the chart
	'
	' Returns  :	Nothing
	'
	' Comments :	Set a reference to the layout options used for this layout
	'------------------------------------------------------------------------------
	Private Property Ii2Layout_Options() As LNPropertyBag Implements _Ii2Layout.Options
		Get
			On Error GoTo ERR_Ii2Layout_Options_Get

			Ii2Layout_Options = coOptions

			Exit Property

ERR_Ii2Layout_Options_Get:

			ErrorManager.ReRaise(Err, "i2ColumnLayout.Ii2Layout_Options (Get)")
		End Get
		Set(ByVal poOptions As LNPropertyBag)
			On Error GoTo ERR_Ii2Layout_Options_Set

			coOptions = poOptions

			Exit Property

ERR_Ii2Layout_Options_Set:

			ErrorManager.ReRaise(Err, "i2ColumnLayout.Ii2Layout_Options (Set)")
		End Set
	End Property

	'------------------------------------------------------------------------------
	' _ii2Layout_Run
	'
	' Access mode:	Public
	'
	' Parameters:	none
	'
	' Returns  :	Nothing
	'
	' Comments :	Runs the column layout
	'------------------------------------------------------------------------------
	Private Sub Ii2Layout_Run() Implements _Ii2Layout.Run
		'-----------------------------------------------------------------------------
		' Declarations
		'-----------------------------------------------------------------------------
		Dim bFoundControllingItem As Boolean
		Dim piPrevControllingIndex As Integer
		Dim plTest As Integer
		Dim psglPrevControllingLeft As Integer

		Dim bIsALink As Boolean
		Dim bRestartAtAnotherControllingItem As Boolean
		Dim bPrevItemIsALink As Boolean

		Dim pdColumnSeparation As Double

		Dim psglPrevControllingPrevItemRight As Integer

		Dim piLastControllingIndex As Integer

		piLastControllingIndex = -1               ' No controlling item has been found yet
		bRestartAtAnotherControllingItem = False

		Dim psglFromIndex As Integer
		Dim piIndex As Integer
		Dim psglBaseline As Integer
		Dim psglPrevItemBaseline As Integer
		Dim plMaxChartWidth As Integer
		Dim psglPrevItemRight As Integer
		Dim plRight As Integer
		Dim plLeft As Integer
		Dim piPrevItemIndex As Integer
		Dim psglOverlap As Integer
		Dim plMinNodeXSeparation As Integer
		Dim psglToIndex As Integer
		Dim piLeftBearing As Integer
		Dim piRightBearing As Integer

		Dim poCurrentItem As i2GLItemType
		Dim poPrevControllingItem As i2GLItemType

		On Error GoTo ERR_Ii2Layout_Run

		'-----------------------------------------------------------------------------
		' Get the required properties
		'-----------------------------------------------------------------------------
		plMinNodeXSeparation = CInt(PlugInLibHelper.Translator.MetricToSoftPixel(10000.0))
		plMaxChartWidth = CInt(PlugInLibHelper.Translator.MetricToSoftPixel(1000000.0))

		' The separation option is rounded to a whole number before use.
		pdColumnSeparation = CInt(coOptions.ReadProperty("ColumnSeparation", 0))

		bRestartAtAnotherControllingItem = CType(coOptions.ReadProperty("KeepControllingItemsTogether", False), Boolean)

		' With no Baseline option, the layout starts at the graph's left edge.
		psglBaseline = CType(coOptions.ReadProperty("Baseline", coGraph.Left_Renamed), Integer)
		psglPrevItemBaseline = psglBaseline
		psglPrevControllingPrevItemRight = psglBaseline

		psglFromIndex = CType(coOptions.ReadProperty("FromIndex", 0), Integer)
		psglToIndex = CType(coOptions.ReadProperty("ToIndex", coGraph.Count - 1), Integer)

		Dim poPrevItem As i2GLItemType

		' When the range starts after the first item, the item just before it decides whether
		' link-after-link spacing applies to the first item.
		If psglFromIndex = 0 Then
			bPrevItemIsALink = False
		Else
			poPrevItem = coGraph(psglFromIndex - 1)
			bPrevItemIsALink = IsALink(CType(poPrevItem.Reference, LNPositionedItem))
		End If

		If bRestartAtAnotherControllingItem Then
			' Scans backward to find the last controlling item in the range. It stays -1 when
			' there is none.
			For piIndex = psglToIndex To psglFromIndex Step -1
				poPrevItem = coGraph(piIndex)
				If poPrevItem.Controlling Then
					piLastControllingIndex = piIndex
					Exit For
				End If
			Next piIndex
		End If
		' Each item's X is its reference point and its extent can reach either side of it, so
		' the bearings turn an extent edge into an X. With baseline 100, separation 20 and
		' left bearing -15, X is 135 and the extent starts at 120.
		For piIndex = psglFromIndex To psglToIndex
			poCurrentItem = coGraph(piIndex)

			piLeftBearing = CType(poCurrentItem.Extent.Left_Renamed - poCurrentItem.X, Integer)
			piRightBearing = CType(poCurrentItem.Extent.Right_Renamed - poCurrentItem.X, Integer)

			bIsALink = IsALink(CType(poCurrentItem.Reference, LNPositionedItem))

			' A link that follows a link is placed one separation past the previous item's X
			' rather than past the widest right edge so far.
			If (bIsALink And bPrevItemIsALink) Then
				plLeft = CType(psglPrevItemBaseline + pdColumnSeparation, Integer)
			Else
				plLeft = CType(psglBaseline + pdColumnSeparation - piLeftBearing, Integer)
			End If

			' The first item in the range starts at the baseline itself, with no separation
			' before it.
			If piIndex = psglFromIndex Then
				plLeft = CType(plLeft - pdColumnSeparation, Integer)
			End If

			If poCurrentItem.Controlling Then
				If bFoundControllingItem Then
					If Not DatesAreEqual(CDate(poCurrentItem.DateTime), CDate(poPrevControllingItem.DateTime)) Then
						' A new date starts a new column, so the overlap reference returns to
						' the current baseline.
						psglPrevControllingPrevItemRight = psglBaseline
					Else
						' A controlling item with the same date as the previous controlling
						' item reuses that item's X, so the two stay in one column.
						plLeft = psglPrevControllingLeft
						psglPrevItemRight = plLeft + piLeftBearing
						' With a previous right of 200, separation 20, X 180 and left bearing
						' -10, the overlap is 200 + 20 - 170 = 50 and the shared X becomes
						' 230.
						psglOverlap = CType(psglPrevControllingPrevItemRight + pdColumnSeparation - psglPrevItemRight, Integer)
						If psglOverlap > 0 Then
							piPrevItemIndex = piIndex - 1
							piPrevControllingIndex = piIndex
							poPrevItem = coGraph(piPrevItemIndex)
							' Walks back to the first item of the same-date run so that every
							' controlling item in it moves to the new X together.
							Do While DatesAreEqual(CDate(poCurrentItem.DateTime), CDate(poPrevItem.DateTime)) And (piPrevItemIndex >= psglFromIndex)
								piPrevControllingIndex = piPrevItemIndex
								piPrevItemIndex = piPrevItemIndex - 1
								If piPrevItemIndex >= psglFromIndex Then
									poPrevItem = coGraph(piPrevItemIndex)
								End If
							Loop
							If piPrevControllingIndex = psglFromIndex Then
								plLeft = CType(plLeft - pdColumnSeparation, Integer)
							End If
							If piPrevControllingIndex >= psglFromIndex Then
								plLeft = plLeft + psglOverlap
								For piPrevItemIndex = piPrevControllingIndex To piIndex - 1
									poPrevItem = coGraph(piPrevItemIndex)
									If poPrevItem.Controlling Then
										poPrevItem.X = plLeft
										coGraph(piPrevItemIndex) = poPrevItem
									End If
								Next piPrevItemIndex
							End If
						End If
					End If
				End If
			End If

			' The item is checked before its X is written. On cancellation, items already
			' placed keep their new X and later items keep their old one.
			plTest = plLeft - coGraph.Left_Renamed
			If (plTest >= plMaxChartWidth) Then
				LayoutCancelled = True
				ChartWidthStatus = ChartWidthStatusEnum.cwsMaximumWidthExceeded
				Exit Sub
			End If
			plRight = plLeft + piRightBearing

			poCurrentItem.X = plLeft
			coGraph(piIndex) = poCurrentItem

			If bRestartAtAnotherControllingItem Then
				' Test if we have just completed the final item ...
				If (Not poCurrentItem.Controlling) _
					 OrElse (Not bFoundControllingItem) _
					 OrElse Not ((piLastControllingIndex >= piIndex) AndAlso (poCurrentItem.Ordered = False)) Then
					bPrevItemIsALink = bIsALink
					psglPrevItemBaseline = plLeft
					' The baseline only grows, so it always holds the rightmost extent placed
					' so far.
					If (plRight > psglBaseline) Then
						psglBaseline = plRight
					End If
				End If
			Else
				bPrevItemIsALink = bIsALink
				psglPrevItemBaseline = plLeft
				If (plRight > psglBaseline) Then
					psglBaseline = plRight
				End If
			End If
			' This is recorded after the baseline update, so the same-date test above compares
			' against the previous controlling item.
			If poCurrentItem.Controlling Then
				poPrevControllingItem = poCurrentItem
				bFoundControllingItem = True
				psglPrevControllingLeft = plLeft
			End If
		Next piIndex

		' Only the last item's offset is tested for the warning.
		If plTest >= plMinNodeXSeparation Then
			ChartWidthStatus = ChartWidthStatusEnum.cwsWarningWidthExceeded
		End If

		Exit Sub

ERR_Ii2Layout_Run:
		ErrorManager.ReRaise(Err, "i2ColumnLayout.Ii2Layout_Run")
	End Sub

	'------------------------------------------------------------------------------
	' _ii2Layout_SetProgressBar
	'
	' Access mode:	Friend
	'
	' Parameters:	oHourGlass - The HourGlass object from the DrawNodesPlugIn class
	'				lMinPct    - The % completion of the DrawNodesPlugIn when the
	'							 progress bar is at its minimum value
	'				lMaxPct    - The % completion of the DrawNodesPlugIn when the
	'							 progress bar is at its maximum value
	'
	' Returns  :	Nothing
	'
	' Comments :	Sets up the HourGlass percentage range before doing the layout
	'			   to keep the progress count incrementing uniformly
	'------------------------------------------------------------------------------
	Private Sub Ii2Layout_SetProgressBar(ByVal poHourglass As Ci2VBHourGlass7, ByVal plMinPct As Integer, ByVal plMaxPct As Integer) Implements _Ii2Layout.SetProgressBar
		'# Save the hourglass object locally for our use
		coHourglass = poHourglass
		'# Save the MinPct and MaxPct values locally for our use
		clMinPct = plMinPct
		clMaxPct = plMaxPct
	End Sub
End Class

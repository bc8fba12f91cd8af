' Packs the graph's items sideways so that items whose vertical spans overlap do not overlap
' horizontally. Run walks the items in graph order and inserts each item's Top to Bottom span,
' with its width, into an i2Skyline. It then moves the item so that its right edge lands on the
' top value the skyline returns. The Controlling and Ordered flags move the baseline the skyline
' builds from. Graph and Options must be set before Run.
Imports Interop.cyriRo
Imports Interop.i2PropertyBags
Imports LNPropertyBag = Interop.i2PropertyBags.LNPropertyBag
Imports Interop.PlginLib

Friend Class i2StackLayout
	Implements _Ii2Layout
    Private coGraph As i2GLGraph
    Private coOptions As LNPropertyBag
    Private coChart As LNChart
    Private coHourglass As Ci2VBHourGlass7
    Private clMinPct As Integer
    Private clMaxPct As Integer

#Region "Public interface Implementation"


#Region "i2GLLayout interface"


    Private Property Ii2Layout_Chart() As LNChart Implements _Ii2Layout.Chart
        Get
            Ii2Layout_Chart = coChart
        End Get
        Set(ByVal RHS As LNChart)
            coChart = RHS
        End Set
    End Property
    Private Property Ii2Layout_Graph() As i2GLGraph Implements _Ii2Layout.Graph
        Get
            On Error GoTo ErrHandler
            Ii2Layout_Graph = coGraph
            Exit Property
ErrHandler:
            ErrorManager.ReRaise(Err, "i2StackLayout.Ii2Layout_Graph (Get)")
        End Get
        Set(ByVal poGraph As i2GLGraph)
            On Error GoTo ErrHandler
            coGraph = poGraph
            Exit Property
ErrHandler:
            ErrorManager.ReRaise(Err, "i2StackLayout.Ii2Layout_Graph (Set)")
        End Set
    End Property

    Private Property Ii2Layout_Options() As LNPropertyBag Implements _Ii2Layout.Options
        Get
            On Error GoTo ErrHandler
            Ii2Layout_Options = coOptions
            Exit Property
ErrHandler:
            ErrorManager.ReRaise(Err, "i2StackLayout.Ii2Layout_Options (Get)")
        End Get
        Set(ByVal poOptions As LNPropertyBag)
            On Error GoTo ErrHandler
            coOptions = poOptions
            Exit Property
ErrHandler:
            ErrorManager.ReRaise(Err, "i2StackLayout.Ii2Layout_Options (Set)")
        End Set
    End Property

    Private Sub Ii2Layout_Run() Implements _Ii2Layout.Run
        On Error GoTo ErrHandler
        Dim llCurrentIndex As Integer
        Dim llCumulativeLeft As Integer
        Dim llLeftBase As Integer
        Dim loItem As i2GLItemType
        Dim loSkyline As i2Skyline
        Dim llNewTop As Integer
        Dim llWidth As Integer
        Dim llOffset As Integer

        loSkyline = New i2Skyline
        ' The starting baseline comes from the Baseline option. When the option is absent, it is
        ' the graph's left edge.
        llLeftBase = CInt(coOptions.ReadProperty("Baseline", coGraph.Left_Renamed))
        llCumulativeLeft = llLeftBase
        loSkyline.BaseLine = llLeftBase
        For llCurrentIndex = 0 To coGraph.Count - 1
            loItem = coGraph.Item(llCurrentIndex)
            ' A controlling item restarts stacking one past the rightmost right edge placed so
            ' far.
            If loItem.Controlling Then
                llLeftBase = llCumulativeLeft + 1
            End If
            loSkyline.BaseLine = llLeftBase
            ' nice layout style saver code 2005May18
            If IsALink(loItem.Reference) Then
                ' Items for which IsALink is true count a quarter of their width in the skyline,
                ' so they reserve less room.
                llWidth = CInt(loItem.Extent.Width / 4)
            Else
                llWidth = loItem.Extent.Width
            End If
            ' end nice layout style saver code 2005May18
            loSkyline.Insert(loItem.Extent.Top, loItem.Extent.Bottom, llWidth, llNewTop)
            ' reorganizing item
            ' retrieving offset
            llOffset = llNewTop - loItem.Extent.Right_Renamed
            ' Example: with baseline 0, an empty skyline and width 30, the new top is 29. An item
            ' with Right 130 then gets an offset of -101, so Left, Right and X all move 101 to the
            ' left and Right becomes 29.
            loItem.Extent.Left_Renamed = loItem.Extent.Left_Renamed + llOffset
            loItem.Extent.Right_Renamed = loItem.Extent.Right_Renamed + llOffset
            loItem.X = loItem.X + llOffset
            coGraph.Item(llCurrentIndex) = loItem
            ' This tracks the farthest right edge, so a later controlling item can start past
            ' everything placed so far.
            If loItem.Extent.Right_Renamed > llCumulativeLeft Then
                llCumulativeLeft = loItem.Extent.Right_Renamed
            End If
            ' An ordered item makes the items after it start one past its own right edge.
            If loItem.Ordered Then
                llLeftBase = loItem.Extent.Right_Renamed + 1
            End If
        Next
        Exit Sub
ErrHandler:
        ErrorManager.ReRaise(Err, "i2StackLayout.Ii2Layout_Run")
    End Sub

    Private Sub Ii2Layout_SetProgressBar(ByVal poHourglass As Ci2VBHourGlass7, ByVal plMinPct As Integer, ByVal plMaxPct As Integer) Implements _Ii2Layout.SetProgressBar
        coHourglass = poHourglass
        clMinPct = plMinPct
        clMaxPct = plMaxPct
    End Sub
#End Region

#End Region


End Class

' Moves every item of the graph by a fixed offset read from the options. Chart, Graph, Options and
' SetProgressBar only store their values. Run reads XVector and YVector; if either is non-zero, it
' adds them to each item's X, Y and all four extent edges and writes the item back into the graph.
' Graph and Options must be set before Run.
Imports Interop.cyriRo
Imports Interop.PlginLib
Imports Interop.i2PropertyBags
Imports LNPropertyBag = Interop.i2PropertyBags.LNPropertyBag
Friend Class i2ShiftLayout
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
            ErrorManager.ReRaise(Err, "i2ShiftLayout.Ii2Layout_Graph (Get)")
        End Get
        Set(ByVal poGraph As i2GLGraph)
            On Error GoTo ErrHandler
            coGraph = poGraph
            Exit Property
ErrHandler:
            ErrorManager.ReRaise(Err, "i2ShiftLayout.Ii2Layout_Graph (Set)")
        End Set
    End Property

    Private Property Ii2Layout_Options() As LNPropertyBag Implements _Ii2Layout.Options
        Get
            On Error GoTo ErrHandler
            Ii2Layout_Options = coOptions
            Exit Property
ErrHandler:
            ErrorManager.ReRaise(Err, "i2ShiftLayout.Ii2Layout_Options (Get)")
        End Get
        Set(ByVal poOptions As LNPropertyBag)
            On Error GoTo ErrHandler
            coOptions = poOptions
            Exit Property
ErrHandler:
            ErrorManager.ReRaise(Err, "i2ShiftLayout.Ii2Layout_Options (Set)")
        End Set
    End Property

    Private Sub Ii2Layout_Run() Implements _Ii2Layout.Run
        On Error GoTo ErrHandler
        Dim lHorizontalOffset As Integer
        Dim lVerticalOffset As Integer
        Dim loItem As i2GLItemType
        Dim llCount As Integer

        ' Both offsets default to 0 when the bag lacks the key. The Short default is widened to
        ' Integer here.
        lHorizontalOffset = CInt(coOptions.ReadProperty("XVector", CShort(0)))

        lVerticalOffset = CInt(coOptions.ReadProperty("YVector", CShort(0)))

        ' With no offset in either direction, the graph is left untouched and no item is read.
        If lHorizontalOffset = 0 And lVerticalOffset = 0 Then
            Exit Sub
        End If
        ' For example, XVector 10 and YVector -5 turn an item at X 100, Y 40 with extent Left 90,
        ' Right 110, Top 30, Bottom 50 into X 110, Y 35, Left 100, Right 120, Top 25, Bottom 45.
        ' The item's size is unchanged.
        For llCount = 0 To coGraph.Count - 1
            loItem = coGraph.Item(llCount)
            loItem.X = (loItem.X + lHorizontalOffset)
            loItem.Y = (loItem.Y + lVerticalOffset)
            loItem.Extent.Left_Renamed = loItem.Extent.Left_Renamed + lHorizontalOffset
            loItem.Extent.Right_Renamed = loItem.Extent.Right_Renamed + lHorizontalOffset
            loItem.Extent.Top = loItem.Extent.Top + lVerticalOffset
            loItem.Extent.Bottom = loItem.Extent.Bottom + lVerticalOffset
            ' The item is assigned back only after all six edits, so its point and its extent move
            ' together in one write.
            coGraph.Item(llCount) = loItem
        Next
        Exit Sub
ErrHandler:
        ErrorManager.ReRaise(Err, "i2ShiftLayout.Ii2Layout_Run")
    End Sub

    Private Sub Ii2Layout_SetProgressBar(ByVal poHourglass As Ci2VBHourGlass7, ByVal plMinPct As Integer, ByVal plMaxPct As Integer) Implements _Ii2Layout.SetProgressBar
        coHourglass = poHourglass
        clMinPct = plMinPct
        clMaxPct = plMaxPct
    End Sub
#End Region

#End Region


End Class

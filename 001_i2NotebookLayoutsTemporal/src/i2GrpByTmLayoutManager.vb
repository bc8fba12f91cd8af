' Configures and runs the grouped-by-time layout on the assigned chart and graph. Chart, Graph and
' Options are set through the _Ii2LayoutManager properties before Run. Run creates a new
' i2GroupedByTimeLayout and hands it those three, converts the two separation options from
' imperial units to soft pixels and writes them into the layout's options bag, then runs it.
' Reader, writer and progress settings are kept in fields through their accessors and
' SetProgressBar.
Imports Interop

Friend Class i2GrpByTmLayoutManager
    Implements _Ii2LayoutManager

    Private coChart As cyriRo.LNChart
    Private coGraph As i2GLGraph
    Private coOptions As i2PropertyBags.LNPropertyBag
    Private coReader As i2ChartReader
    Private coWriter As i2GLSimpleWriter
    Private coHourglass As PlginLib.Ci2VBHourGlass7
    Private clMinPct As Integer
    Private clMaxPct As Integer

    ''' <summary>
    ''' Every accessor stores or returns its field and re-raises errors tagged with the accessor's
    ''' name.
    ''' </summary>
    Private Property Ii2LayoutManager_Chart() As cyriRo.LNChart Implements _Ii2LayoutManager.Chart
        Get
            On Error GoTo ErrorHandler

            Ii2LayoutManager_Chart = coChart
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GrpByTmLayoutManager.Ii2LayoutManager_Chart (Get)")

        End Get
        Set(ByVal Value As cyriRo.LNChart)
            On Error GoTo ErrorHandler

            coChart = Value
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GrpByTmLayoutManager.Ii2LayoutManager_Chart (Set)")

        End Set
    End Property

    Private Property Ii2LayoutManager_Graph() As i2GLGraph Implements _Ii2LayoutManager.Graph
        Get
            On Error GoTo ErrorHandler

            Ii2LayoutManager_Graph = coGraph
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GrpByTmLayoutManager.Ii2LayoutManager_Graph (Get)")

        End Get
        Set(ByVal Value As i2GLGraph)
            On Error GoTo ErrorHandler

            coGraph = Value
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GrpByTmLayoutManager.Ii2LayoutManager_Graph (Set)")

        End Set
    End Property

    Private Property Ii2LayoutManager_Options() As i2PropertyBags.LNPropertyBag Implements _Ii2LayoutManager.Options
        Get
            On Error GoTo ErrorHandler

            Ii2LayoutManager_Options = coOptions
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GrpByTmLayoutManager.Ii2LayoutManager_Options (Get)")

        End Get
        Set(ByVal Value As i2PropertyBags.LNPropertyBag)
            On Error GoTo ErrorHandler

            coOptions = Value
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GrpByTmLayoutManager.Ii2LayoutManager_Options (Set)")

        End Set
    End Property

    Private Property Ii2LayoutManager_Reader() As i2ChartReader Implements _Ii2LayoutManager.Reader
        Get
            On Error GoTo ErrorHandler

            Ii2LayoutManager_Reader = coReader
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GrpByTmLayoutManager.Ii2LayoutManager_Reader (Get)")

        End Get
        Set(ByVal Value As i2ChartReader)
            On Error GoTo ErrorHandler

            coReader = Value
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GrpByTmLayoutManager.Ii2LayoutManager_Reader (Set)")

        End Set
    End Property

    Private Property Ii2LayoutManager_Writer() As i2GLSimpleWriter Implements _Ii2LayoutManager.Writer
        Get
            On Error GoTo ErrorHandler

            Ii2LayoutManager_Writer = coWriter
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GrpByTmLayoutManager.Ii2LayoutManager_Writer (Get)")

        End Get
        Set(ByVal Value As i2GLSimpleWriter)
            On Error GoTo ErrorHandler

            coWriter = Value
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GrpByTmLayoutManager.Ii2LayoutManager_Writer (Set)")

        End Set
    End Property

    Private Sub Ii2LayoutManager_SetProgressBar(ByVal poHourglass As PlginLib.Ci2VBHourGlass7, ByVal plMinPct As Integer, ByVal plMaxPct As Integer) Implements _Ii2LayoutManager.SetProgressBar
        coHourglass = poHourglass
        clMinPct = plMinPct
        clMaxPct = plMaxPct
    End Sub

    ''' <summary>
    ''' A new layout object is made on each call, so nothing carries over from an earlier run except
    ''' what the shared graph, chart and options bag already hold.
    ''' </summary>
    Private Sub Ii2LayoutManager_Run() Implements _Ii2LayoutManager.Run
        Dim ldGroupInterval As Double
        Dim leIntervalTimescale As i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum
        Dim ldGroupSeparation As Double
        Dim llIntersetSeparation As Integer
        Dim llGroupSeparationSoftPixel As Integer
        Dim loLayout As _Ii2Layout

        On Error GoTo ErrorHandler

        'Reset Width Message Display status to False before layout is run in case user
        'deleted the icon that has exceeded max_chart_width, which would have caused the
        'screen does not fit chart message to display
        WidthMessageDisplayed = False

        loLayout = New i2GroupedByTimeLayout

        loLayout.Graph = coGraph
        loLayout.Chart = coChart
        loLayout.Options = coOptions

        ' i2GroupedByTimeLayout reads these grouping values again, with the same keys and
        ' defaults, when it assigns groups.
        ldGroupInterval = CDbl(coOptions.ReadProperty("GroupItemsWithin", GL_I2TL_DEFAULT_GROUP_ITEMS_WITHIN))
        leIntervalTimescale = CType(coOptions.ReadProperty("GroupIntervalTimescale", _
                                                            GE_I2TL_DEFAULT_GROUP_INTERVAL_TIMESCALE), _
                                                            i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum)

        ' GroupedItemsSeparation sets the spacing between items inside a group; GroupSeparation,
        ' read below, sets the gap between groups.
        ldGroupSeparation = CDbl(coOptions.ReadProperty("GroupedItemsSeparation", GD_I2TL_DEFAULT_GROUPED_ITEMS_SEPARATION))

        'Convert from Imperial to Soft Pixels
        llIntersetSeparation = CInt(PlugInLibHelper.Translator.ImperialToSoftPixel( _
                                                    ldGroupSeparation))

        'Set the column separation to the required interest level
        loLayout.Options.WriteProperty("ColumnSeparation", llIntersetSeparation)

        ' The variable is reused and now holds the gap between groups. RepositionItemsByGroup
        ' reads that gap under the GroupSeparationSoftPixel key and adds it after each group's
        ' right extent.
        ldGroupSeparation = CDbl(coOptions.ReadProperty("GroupSeparation", GL_I2TL_DEFAULT_GROUP_SEPARATION))
        llGroupSeparationSoftPixel = CInt(PlugInLibHelper.Translator.ImperialToSoftPixel( _
                                                    ldGroupSeparation))
        loLayout.Options.WriteProperty("GroupSeparationSoftPixel", llGroupSeparationSoftPixel)

        ' Both separations must be written before Run, because the layout reads them only while
        ' repositioning.
        loLayout.Run()
        Exit Sub

ErrorHandler:
        ErrorManager.ReRaise(Err, "i2GrpByTmLayoutManager.Ii2LayoutManager_Run")
    End Sub

End Class

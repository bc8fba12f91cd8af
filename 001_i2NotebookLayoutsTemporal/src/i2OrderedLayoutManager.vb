''' <summary>
''' Acts as the layout manager for an ordered layout: it keeps the references set through its
''' properties and, on Run, builds an i2OrderedLayout, gives it the graph, chart and options,
''' prepares the options and runs it. Before running, it clears the shared width-message flag so
''' that a warning from an earlier run does not count for this one. It converts the ItemSeparation
''' option into a ColumnSeparation value in soft pixels and turns off KeepControllingItemsTogether.
''' Errors in any member are passed on through ReRaise, tagged with that member's name.
''' </summary>
<Serializable()> _
Friend Class i2OrderedLayoutManager
    Implements _Ii2LayoutManager

    Private coChart As Interop.cyriRo.LNChart
    Private coGraph As i2GLGraph
    Private coOptions As Interop.i2PropertyBags.LNPropertyBag
    Private coReader As i2ChartReader
    Private coWriter As i2GLSimpleWriter
    Private coHourglass As Interop.PlginLib.Ci2VBHourGlass7
    Private clMinPct As Integer
    Private clMaxPct As Integer
    Private Property _Ii2LayoutManager_Chart() As Interop.cyriRo.LNChart Implements _Ii2LayoutManager.Chart
        Get
            ' As in the other accessors here, any runtime error jumps to ErrorHandler, which
            ' re-raises it with a label naming this class, the property and whether it was Get or
            ' Set.
            On Error GoTo ErrorHandler
            _Ii2LayoutManager_Chart = coChart
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err(), "i2OrderedLayoutManager.Ii2LayoutManager_Chart (Get)")
        End Get
        Set(ByVal value As Interop.cyriRo.LNChart)
            On Error GoTo ErrorHandler
            coChart = value
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err(), "i2OrderedLayoutManager.Ii2LayoutManager_Chart (Set)")
        End Set
    End Property
    Private Property _Ii2LayoutManager_Graph() As i2GLGraph Implements _Ii2LayoutManager.Graph
        Get
            On Error GoTo ErrorHandler
            _Ii2LayoutManager_Graph = coGraph
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err(), "i2OrderedLayoutManager.Ii2LayoutManager_Graph (Get)")
        End Get
        Set(ByVal value As i2GLGraph)
            On Error GoTo ErrorHandler
            coGraph = value
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err(), "i2OrderedLayoutManager.Ii2LayoutManager_Graph (Set)")
        End Set
    End Property
    Private Property _Ii2LayoutManager_Options() As Interop.i2PropertyBags.LNPropertyBag Implements _Ii2LayoutManager.Options
        Get
            On Error GoTo ErrorHandler
            _Ii2LayoutManager_Options = coOptions
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err(), "i2OrderedLayoutManager.Ii2LayoutManager_Options (Get)")
        End Get
        Set(ByVal value As Interop.i2PropertyBags.LNPropertyBag)
            On Error GoTo ErrorHandler
            coOptions = value
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err(), "i2OrderedLayoutManager.Ii2LayoutManager_Options (Set)")
        End Set
    End Property
    Private Property _Ii2LayoutManager_Reader() As i2ChartReader Implements _Ii2LayoutManager.Reader
        Get
            On Error GoTo ErrorHandler
            _Ii2LayoutManager_Reader = coReader
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err(), "i2OrderedLayoutManager.Ii2LayoutManager_Reader (Get)")
        End Get
        Set(ByVal value As i2ChartReader)
            On Error GoTo ErrorHandler
            coReader = value
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err(), "i2OrderedLayoutManager.Ii2LayoutManager_Reader (Set)")
        End Set
    End Property
    Private Property _Ii2LayoutManager_Writer() As i2GLSimpleWriter Implements _Ii2LayoutManager.Writer
        Get
            On Error GoTo ErrorHandler
            _Ii2LayoutManager_Writer = coWriter
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err(), "i2OrderedLayoutManager.Ii2LayoutManager_Writer (Get)")
        End Get
        Set(ByVal value As i2GLSimpleWriter)
            On Error GoTo ErrorHandler
            coWriter = value
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err(), "i2OrderedLayoutManager.Ii2LayoutManager_Writer (Set)")
        End Set
    End Property
    ''' <summary>
    ''' Stores the hourglass and the percentage range in this instance's fields, replacing any
    ''' values from an earlier call.
    ''' </summary>
    Private Sub _Ii2LayoutManager_SetProgressBar(ByVal poHourglass As Interop.PlginLib.Ci2VBHourGlass7, ByVal plMinPct As Integer, ByVal plMaxPct As Integer) Implements _Ii2LayoutManager.SetProgressBar
        coHourglass = poHourglass
        clMinPct = plMinPct
        clMaxPct = plMaxPct

    End Sub
    Private Sub _Ii2LayoutManager_Run() Implements _Ii2LayoutManager.Run
        On Error GoTo ErrorHandler

        ' Reset the width message flag in the module
        WidthMessageDisplayed = False

        ' A fresh i2OrderedLayout is created for each run, so nothing from an earlier layout is
        ' reused.
        Dim loLayout As _Ii2Layout
        loLayout = New i2OrderedLayout
        loLayout.Graph = coGraph
        loLayout.Chart = coChart
        ' The layout receives the same property bag reference, so the writes below land in the bag
        ' that this manager and its caller hold, and they remain there after Run.
        loLayout.Options = coOptions

        ' Need to turn ItemSeparation into ColumnSeparation for _Ii2Layout
        Dim lsh_ItemSeparation As Double = coOptions.ReadProperty("ItemSeparation", GD_I2TL_DEFAULT_ITEM_SEPARATION)
        ' ItemSeparation is read with GD_I2TL_DEFAULT_ITEM_SEPARATION passed as the default, then
        ' converted from imperial units to soft pixels and kept as an Integer.
        Dim lnColumnSeparation As Integer = _
                PlugInLibHelper.Translator.ImperialToSoftPixel(lsh_ItemSeparation)
        ' Any earlier ColumnSeparation value in the bag is overwritten by the converted separation
        ' on every run.
        loLayout.Options.WriteProperty("ColumnSeparation", lnColumnSeparation)

        ' Initialize the options
        Call loLayout.Options.WriteProperty("KeepControllingItemsTogether", False)

        ' The ordered layout can raise i2ErrLayoutCancelled when the chart would be too wide or
        ' the user declines to continue; the handler below passes that error on with this method's
        ' label.
        loLayout.Run()
        Exit Sub

ErrorHandler:
        ErrorManager.ReRaise(Err(), "i2OrderedLayoutManager.Ii2LayoutManager_Run")
    End Sub
End Class

' Acts as the layout manager that runs a proportional layout over a chart's graph. A caller fills
' in Chart, Graph, Options, Reader and Writer and may call SetProgressBar; each of these only
' stores a value in a private field. Run then builds a fresh i2ProportionalLayout, copies the
' current graph, chart, options and progress range into it, and runs it. Every field the layout
' needs must therefore be set before Run. Errors in each member are passed to ErrorManager.ReRaise
' together with a label naming that member.
Imports Interop.cyriRo
Imports Interop.i2PropertyBags
Imports LNPropertyBag = Interop.i2PropertyBags.LNPropertyBag
Imports Interop.PlginLib

Friend Class i2PropLayoutManager
    Implements _Ii2LayoutManager
    ''' <summary>
    ''' These fields are written by the property setters and read by Run. Nothing here is checked,
    ''' so an unset field reaches the layout as Nothing.
    ''' </summary>
    Private coChart As LNChart
    Private coGraph As i2GLGraph
    Private coOptions As LNPropertyBag
    Private coReader As i2ChartReader
    Private coWriter As i2GLSimpleWriter
    Private coHourglass As Ci2VBHourGlass7
    ''' <summary>
    ''' This is the progress range given to SetProgressBar. Run forwards it unchanged to the layout.
    ''' </summary>
    Private clMinPct As Integer
    Private clMaxPct As Integer
#Region "Interface _Ii2LayoutManager"
    ''' <summary>
    ''' Each accessor below only reads or writes its backing field. Its On Error handler reraises
    ''' any failure with the member's name, so the error can be traced to its source.
    ''' </summary>
    Private Property Ii2LayoutManager_Chart() As LNChart Implements _Ii2LayoutManager.Chart
        Get
                On Error GoTo ErrHandler
                Ii2LayoutManager_Chart = coChart
                Exit Property
ErrHandler:
                ErrorManager.ReRaise(Err, "i2PropLayoutManager.Ii2LayoutManager_Chart (Get)")
        End Get
        Set(ByVal poChart As LNChart)
                On Error GoTo ErrHandler
                coChart = poChart
                Exit Property
ErrHandler:
                ErrorManager.ReRaise(Err, "i2PropLayoutManager.Ii2LayoutManager_Chart (Set)")
        End Set
    End Property
    Private Property Ii2LayoutManager_Graph() As i2GLGraph Implements _Ii2LayoutManager.Graph
        Get
                On Error GoTo ErrHandler
                Ii2LayoutManager_Graph = coGraph
                Exit Property
ErrHandler:
                ErrorManager.ReRaise(Err, "i2PropLayoutManager.Ii2LayoutManager_Graph (Get)")
        End Get
        Set(ByVal poGraph As i2GLGraph)
                On Error GoTo ErrHandler
                coGraph = poGraph
                Exit Property
ErrHandler:
                ErrorManager.ReRaise(Err, "i2PropLayoutManager.Ii2LayoutManager_Graph (Set)")
        End Set
    End Property
    Private Property Ii2LayoutManager_Options() As LNPropertyBag Implements _Ii2LayoutManager.Options
        Get
                On Error GoTo ErrHandler
                Ii2LayoutManager_Options = coOptions
                Exit Property
ErrHandler:
                ErrorManager.ReRaise(Err, "i2PropLayoutManager.Ii2LayoutManager_Options (Get)")
        End Get
        Set(ByVal poOptions As LNPropertyBag)
                On Error GoTo ErrHandler
                coOptions = poOptions
                Exit Property
ErrHandler:
                ErrorManager.ReRaise(Err, "i2PropLayoutManager.Ii2LayoutManager_Options (Set)")
        End Set
    End Property
    Private Property Ii2LayoutManager_Reader() As i2ChartReader Implements _Ii2LayoutManager.Reader
        Get
                On Error GoTo ErrHandler
                Ii2LayoutManager_Reader = coReader
                Exit Property
ErrHandler:
                ErrorManager.ReRaise(Err, "i2PropLayoutManager.Ii2LayoutManager_Reader (Get)")
        End Get
        Set(ByVal RHS As i2ChartReader)
                On Error GoTo ErrHandler
                coReader = RHS
                Exit Property
ErrHandler:
                ErrorManager.ReRaise(Err, "i2PropLayoutManager.Ii2LayoutManager_Reader (Set)")
        End Set
    End Property
    Private Property Ii2LayoutManager_Writer() As i2GLSimpleWriter Implements _Ii2LayoutManager.Writer
        Get
                On Error GoTo ErrHandler
                Ii2LayoutManager_Writer = coWriter
                Exit Property
ErrHandler:
                ErrorManager.ReRaise(Err, "i2PropLayoutManager.Ii2LayoutManager_Writer (Get)")
        End Get
        Set(ByVal poWriter As i2GLSimpleWriter)
                On Error GoTo ErrHandler
                coWriter = poWriter
                Exit Property
ErrHandler:
                ErrorManager.ReRaise(Err, "i2PropLayoutManager.Ii2LayoutManager_Writer (Set)")
        End Set
    End Property
    ''' <summary>
    ''' This only records the hourglass and the percentage bounds. They take effect when Run hands
    ''' them to the layout, so a call made after Run does not change that run.
    ''' </summary>
    Private Sub Ii2LayoutManager_SetProgressBar(ByVal poHourglass As Ci2VBHourGlass7, ByVal plMinPct As Integer, ByVal plMaxPct As Integer) Implements _Ii2LayoutManager.SetProgressBar
            coHourglass = poHourglass
            clMinPct = plMinPct
            clMaxPct = plMaxPct
    End Sub
    Public Sub Run() Implements _Ii2LayoutManager.Run
        On Error GoTo ErrHandler
        Dim loLayout    As _Ii2Layout
        'The widthless message should be displayed for every chart layout
        WidthMessageDisplayed = False
ProcessTheLayout:
        ' A new layout object is built on every call, so no state carries over from an earlier
        ' Run. It takes the graph, chart and options as they are at this moment.
        loLayout = New i2ProportionalLayout
        loLayout.Graph = coGraph
        loLayout.Chart = coChart
        loLayout.Options = coOptions
        loLayout.SetProgressBar(coHourglass, clMinPct, clMaxPct)
        ' Any error raised inside the layout jumps to ErrHandler. It is then reraised with this
        ' method's label.
        loLayout.Run()
        Exit Sub
ErrHandler:
        ErrorManager.ReRaise(Err, "i2PropLayoutManager.Ii2LayoutManager_Run")
    End Sub
#End Region
End Class

' Holds the chart, graph, options, reader, writer and progress settings that a caller supplies
' through the layout-manager interface. On Run it passes the chart, graph, options and progress
' range to a new i2PrintLayout and runs it. The chart, graph and options must be assigned, and
' SetProgressBar called, before Run, because the layout reads all of them while it works.
Imports Interop.cyriRo
Imports Interop.i2PropertyBags
Imports LNPropertyBag = Interop.i2PropertyBags.LNPropertyBag
Imports i2.Notebook.Support.General

Friend Class i2PrintLayoutManager
    Implements _Ii2LayoutManager

    Private coChart As LNChart
    Private coGraph As i2GLGraph
    Private coOptions As LNPropertyBag
    Private coReader As i2ChartReader
    Private coWriter As i2GLSimpleWriter
    ''' <summary>
    ''' Passed unchanged to each layout; the layout drives the progress shown, not this class.
    ''' </summary>
    Private coHourglass As Interop.PlginLib.Ci2VBHourGlass7

    ''' <summary>
    ''' Range handed to the layout, which maps its own step count into it.
    ''' </summary>
    Private clMinPct As Integer
    Private clMaxPct As Integer

    Private Property _Ii2LayoutManager_Chart() As LNChart Implements _Ii2LayoutManager.Chart
        Get
            On Error GoTo ErrorHandler
            _Ii2LayoutManager_Chart = coChart

            Exit Property
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayoutManager.Ii2LayoutManager_Chart (Get)")
        End Get
        Set(ByVal Value As LNChart)
            On Error GoTo ErrorHandler
            coChart = Value

            Exit Property
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayoutManager.Ii2LayoutManager_Chart (Set)")
        End Set
    End Property
    Private Property _Ii2LayoutManager_Graph() As i2GLGraph Implements _Ii2LayoutManager.Graph
        Get
            On Error GoTo ErrorHandler
            _Ii2LayoutManager_Graph = coGraph

            Exit Property
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayoutManager.Ii2LayoutManager_Graph (Get)")
        End Get
        Set(ByVal Value As i2GLGraph)
            On Error GoTo ErrorHandler
            coGraph = Value

            Exit Property
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayoutManager.Ii2LayoutManager_Graph (Set)")
        End Set
    End Property
    Private Property _Ii2LayoutManager_Options() As LNPropertyBag Implements _Ii2LayoutManager.Options
        Get
            On Error GoTo ErrorHandler
            _Ii2LayoutManager_Options = coOptions

            Exit Property
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayoutManager.Ii2LayoutManager_Options (Get)")
        End Get
        Set(ByVal Value As LNPropertyBag)
            On Error GoTo ErrorHandler
            coOptions = Value

            Exit Property
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayoutManager.Ii2LayoutManager_Options (Set)")
        End Set
    End Property
    Private Property _Ii2LayoutManager_Reader() As i2ChartReader Implements _Ii2LayoutManager.Reader
        Get
            On Error GoTo ErrorHandler
            _Ii2LayoutManager_Reader = coReader

            Exit Property
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayoutManager.Ii2LayoutManager_Reader (Get)")
        End Get
        Set(ByVal Value As i2ChartReader)
            On Error GoTo ErrorHandler
            coReader = Value

            Exit Property
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayoutManager.Ii2LayoutManager_Reader (Set)")
        End Set
    End Property
    Private Property _Ii2LayoutManager_Writer() As i2GLSimpleWriter Implements _Ii2LayoutManager.Writer
        Get
            On Error GoTo ErrorHandler
            _Ii2LayoutManager_Writer = coWriter

            Exit Property
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayoutManager.Ii2LayoutManager_Writer (Get)")
        End Get
        Set(ByVal Value As i2GLSimpleWriter)
            On Error GoTo ErrorHandler
            coWriter = Value

            Exit Property
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayoutManager.Ii2LayoutManager_Writer (Set)")
        End Set
    End Property
    Private Sub _Ii2LayoutManager_SetProgressBar(ByVal poHourglass As Interop.PlginLib.Ci2VBHourGlass7, ByVal plMinPct As Integer, ByVal plMaxPct As Integer) Implements _Ii2LayoutManager.SetProgressBar
        coHourglass = poHourglass
        clMinPct = plMinPct
        clMaxPct = plMaxPct
    End Sub
    ''' <summary>
    ''' Builds a fresh i2PrintLayout on every call, so its page-extent cache and page high-water
    ''' marks start empty each time, and page extents are read from the chart as it is at that
    ''' moment.
    ''' </summary>
    Public Sub Run() Implements _Ii2LayoutManager.Run
        Dim loLayout As _Ii2Layout

        On Error GoTo ErrorHandler

        loLayout = New i2PrintLayout
        loLayout.Graph = coGraph
        loLayout.Chart = coChart
        ' The layout writes XVector and YVector into this same options bag, so the caller's bag
        ' holds them after Run.
        loLayout.Options = coOptions

        ' Must come before Run, since the layout reports progress from its very first step.
        loLayout.SetProgressBar(coHourglass, clMinPct, clMaxPct)

        loLayout.Run()

        Exit Sub
' Covers errors from creating and configuring the layout as well as any that reach here from its
' Run.
ErrorHandler:   i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err, "i2PrintLayoutManager.Ii2LayoutManager_Run")
    End Sub

End Class

' Lays out theme lines on a chart using three cooperating classes. i2ThemeLayoutManager.Run drives
' the process: it reads themes into a graph through a chart reader, sorts them, and works out a
' separation and an alignment X. It stores those values in the shared options bag and has
' i2ThemeLayout respace the items from the topmost theme before a writer applies them to the
' chart. When straightening is on, it then uses i2ThemeEventReader to collect events linked to
' themes through diverting junctions, pins each one to its theme's new Y, and writes again. The
' options bag carries values from one step to the next, so each step's writes must come before the
' next step's reads.
Option Explicit On

Imports Interop.cyriRo
Imports Interop.i2PropertyBags
Imports LNPropertyBag = Interop.i2PropertyBags.LNPropertyBag
Imports Interop.PlginLib

''' <summary>
''' Reader that fills a graph with the events attached to theme lines. Chart, Graph and Options must
''' be set before ReadChart, and the graph is filled in place rather than returned.
''' </summary>
Friend Class i2ThemeEventReader
    Implements _Ii2ChartReader

    Private coGraph As i2GLGraph
    Private coChart As LNChart
    ''' <summary>
    ''' Kept in step with coChart by the Chart setter, so ChartInfo refers to the chart last
    ''' assigned.
    ''' </summary>
    Private coChartInfo As i2ChartInfo
    ''' <summary>
    ''' Created in the initializer so ReadChart can read options even when no bag is assigned;
    ''' assigning Options replaces it.
    ''' </summary>
    Private coOptions As LNPropertyBag

    ''' <summary>
    ''' Gives the reader a fresh options bag and chart info at construction; any failure is
    ''' re-raised with this location added.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        On Error GoTo eh
        coOptions = New CPropertyBag
        coChartInfo = New i2ChartInfo
        Exit Sub
eh:
        ErrorManager.ReRaise(Err, "i2EventReader.Class_Initialize")
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()

    End Sub

    Public Property Chart() As LNChart Implements _Ii2ChartReader.Chart
        Get
            On Error GoTo eh
            Chart = coChart
            Exit Property
eh:
            ErrorManager.ReRaise(Err, "i2EventReader.ii2ChartReader_Chart (Get)")
        End Get
        Set(ByVal value As LNChart)
            On Error GoTo eh
            coChart = value
            ' Pushes the new chart into the chart info object as well, so both describe the same
            ' chart.
            coChartInfo.Chart = coChart
            Exit Property
eh:
            ErrorManager.ReRaise(Err, "i2EventReader.ii2ChartReader_Chart (Set)")
        End Set
    End Property

    Public ReadOnly Property ChartInfo() As i2ChartInfo Implements _Ii2ChartReader.ChartInfo
        Get
            On Error GoTo eh
            ChartInfo = coChartInfo
            Exit Property
eh:
            ErrorManager.ReRaise(Err, "i2EventReader.ii2ChartReader_ChartInfo (Get)")
        End Get
    End Property

    Public Property Graph() As i2GLGraph Implements _Ii2ChartReader.Graph
        Get
            On Error GoTo eh
            Graph = coGraph
            Exit Property
eh:
            ErrorManager.ReRaise(Err, "i2EventReader.ii2ChartReader_Graph (Get)")
        End Get
        Set(ByVal value As i2GLGraph)
            On Error GoTo eh
            coGraph = value
            Exit Property
eh:
            ErrorManager.ReRaise(Err, "i2EventReader.ii2ChartReader_Graph (Set)")
        End Set
    End Property

    Public Property Options() As LNPropertyBag Implements _Ii2ChartReader.Options
        Get
            On Error GoTo eh
            Options = coOptions
            Exit Property
eh:
            ErrorManager.ReRaise(Err, "i2EventReader.ii2ChartReader_Options (Get)")
        End Get
        Set(ByVal value As LNPropertyBag)
            On Error GoTo eh
            coOptions = value
            Exit Property
eh:
            ErrorManager.ReRaise(Err, "i2EventReader.ii2ChartReader_Options (Set)")
        End Set
    End Property

    ''' <summary>
    ''' Sets the graph bounds to the chart's extent, reserves room, then adds only theme-linked
    ''' events. Right and Bottom are inclusive, so a chart with ChartMinX 0 and ChartWidth 800 gives
    ''' Left 0 and Right 799.
    ''' </summary>
    Public Sub ReadChart() Implements _Ii2ChartReader.ReadChart
        On Error GoTo eh
        Dim mlApplyTo As i2tlApplyToOptionsEnum
        Dim mbSelectedOnly As Boolean

        ' Defaults to the whole chart when ReaderApplyTo has not been written; the manager writes
        ' it before any reading.
        mlApplyTo = coOptions.ReadProperty("ReaderApplyTo", i2tlApplyToOptionsEnum.i2tlAptEntireChart)
        coGraph.Left_Renamed = coChart.ChartMinX
        coGraph.Right_Renamed = coChart.ChartMinX + coChart.ChartWidth - 1
        coGraph.Top = coChart.ChartMinY
        coGraph.Bottom = coChart.ChartMinY + coChart.ChartHeight - 1
        ' Capacity comes from the chart's positioned items, not from the number of events actually
        ' added below.
        coGraph.Allocate(CountPositionedItems(coChart.PositionedItems))
        mbSelectedOnly = (mlApplyTo = i2tlApplyToOptionsEnum.i2tlAptSelection)
        ReadThemeEvents(coGraph, mbSelectedOnly)
        Exit Sub
eh:
        ErrorManager.ReRaise(Err, "i2EventReader.ii2ChartReader_ReadChart")
    End Sub

    ''' <summary>
    ''' Counts themes by stepping the iterator until AtLast, one per MoveNext, so n themes give n
    ''' and an empty iterator gives 0. An error stops the count and returns the total so far instead
    ''' of raising.
    ''' </summary>
    Private Function CountThemes(ByVal pbSelectedOnly As Boolean) As Integer
        On Error GoTo eh
        Dim moThemeIter As LNThemeIterator
        Dim mlCount As Integer

        If pbSelectedOnly Then
            moThemeIter = coChart.Themes(ChartItemSelectionMask.ChartItemSelected)
        Else
            moThemeIter = coChart.Themes()
        End If


        moThemeIter.MoveFirst()
        If Not moThemeIter.AtLast Then
            Do
                moThemeIter.MoveNext()
                mlCount = mlCount + 1
            Loop While Not moThemeIter.AtLast
        End If
exitFunction:
        CountThemes = mlCount
        Exit Function
eh:
        Resume exitFunction
    End Function


    ''' <summary>
    ''' Walks every theme, or only the selected ones, and each of its connections. For each
    ''' connection that ends at an event through a diverting junction, it adds an item for that
    ''' event placed at the theme's Y. Connections between two themes are skipped.
    ''' </summary>
    Private Sub ReadThemeEvents( _
            ByVal poGraph As i2GLGraph, _
            ByVal pbSelectedOnly As Boolean)

        On Error GoTo eh
        Dim muItem As i2GLItemType
        Dim mlOrderAttribute As AnalysisAttributeType
        Dim mlOrder As i2tlThemeOrderEnum
        Dim moConnection As LNConnection
        Dim moConIter As LNConnectionIterator
        Dim moEnd As LNEnd
        Dim moEvent As LNEvent
        Dim moJunction As LNJunction
        Dim moTheme As LNTheme
        Dim moThemeIter As LNThemeIterator

        ' The order option decides whether an analysis attribute is read into each item; -1 marks
        ' that no attribute is wanted.
        mlOrder = coOptions.ReadProperty("OrderOption", i2TemporalLayoutsGlobals.GE_I2TL_DEFAULT_THEME_ORDER)
        If mlOrder = i2tlThemeOrderEnum.i2tlThemeOrderAttribute Then
            mlOrderAttribute = coOptions.ReadProperty("OrderAttribute", i2TemporalLayoutsGlobals.GS_I2TL_DEFAULT_THEME_ORDER_ATTRIBUTE)
        Else
            mlOrderAttribute = -1
        End If

        If pbSelectedOnly Then
            moThemeIter = coChart.Themes(ChartItemSelectionMask.ChartItemSelected)
        Else
            moThemeIter = coChart.Themes()
        End If

        moThemeIter.MoveFirst()
        If Not moThemeIter.AtLast Then
            Do
                moTheme = moThemeIter.Current


                moConIter = moTheme.Connections
                If Not moConIter.AtLast Then
                    Do
                        moConnection = moConIter.Current


                        If Not moConnection.BetweenThemes Then

                            ' OtherEnd gives the end opposite this theme; CastToEvent yields
                            ' Nothing when that end is not an event, so non-event ends are passed
                            ' over.
                            moEnd = moConnection.OtherEnd(moTheme)
                            moEvent = CastToEvent(moEnd)

                            If moEvent IsNot Nothing Then
                                ' The item is read before the junction test, so events on
                                ' non-diverting junctions are read but never added.
                                ReadPositionedItem(moEvent, muItem, mlOrderAttribute, Nothing)

                                'Only include events which have a diverting junction
                                moJunction = moConnection.Junction
                                If moJunction IsNot Nothing AndAlso moJunction.Diverting Then
                                    ' Replacing the event's Y with the theme's Y pulls the event
                                    ' onto the theme line when the graph is written. The manager
                                    ' runs this reader after the themes are written, so this is
                                    ' the theme's new position.
                                    muItem.Y = moTheme.Y
                                    poGraph.Add(muItem)
                                End If
                            End If
                        End If

                        moConIter.MoveNext()
                    Loop Until moConIter.AtLast



                End If


                moThemeIter.MoveNext()
            Loop Until moThemeIter.AtLast
        End If

        Exit Sub
eh:
        ErrorManager.ReRaise(Err, "i2EventReader.ReadThemeEvents")
    End Sub

End Class

''' <summary>
''' Layout step that respaces the graph's items top to bottom in their current order, starting at
''' the topmost theme, and can align unordered items to one X.
''' </summary>
Friend Class i2ThemeLayout
    Implements _Ii2Layout

    Private coGraph As i2GLGraph
    Private coOptions As LNPropertyBag
    Private coChart As LNChart
    Private coHourglass As Ci2VBHourGlass7
    Private clMinPct As Integer
    Private clMaxPct As Integer

    Private Property ii2Layout_Chart() As LNChart Implements _Ii2Layout.Chart
        Get
            ii2Layout_Chart = coChart
        End Get
        Set(ByVal pValue As LNChart)
            coChart = pValue
        End Set
    End Property

    Private Property ii2Layout_Graph() As i2GLGraph Implements _Ii2Layout.Graph
        Get
            On Error GoTo eh
            ii2Layout_Graph = coGraph
            Exit Property
eh:
            ErrorManager.ReRaise(Err, "i2ThemeLayout.Ii2Layout_Graph (Get)")
        End Get
        Set(ByVal Value As i2GLGraph)
            On Error GoTo eh
            coGraph = Value
            Exit Property
eh:
            ErrorManager.ReRaise(Err, "i2ThemeLayout.Ii2Layout_Graph (Set)")
        End Set
    End Property

    Private Property ii2Layout_Options() As LNPropertyBag Implements _Ii2Layout.Options
        Get
            On Error GoTo eh
            ii2Layout_Options = coOptions
            Exit Property
eh:
            ErrorManager.ReRaise(Err, "i2ThemeLayout.Ii2Layout_Options (Get)")
        End Get
        Set(ByVal Value As LNPropertyBag)
            On Error GoTo eh
            coOptions = Value
            Exit Property
eh:
            ErrorManager.ReRaise(Err, "i2ThemeLayout.Ii2Layout_Options (Set)")
        End Set
    End Property

    ''' <summary>
    ''' Takes its inputs from the options bag, which the manager fills beforehand with
    ''' ThemeSepPixels and ThemeAlignX. If ThemeAlignX is absent, the graph's left edge is used.
    ''' </summary>
    Private Sub ii2Layout_Run() Implements _Ii2Layout.Run
        On Error GoTo eh
        Dim mlThemeSep As Double
        Dim mbAlignThemes As Boolean
        Dim mlXAlign As Integer

        mlThemeSep = coOptions.ReadProperty("ThemeSepPixels", GL_I2TL_DEFAULT_THEME_SEP_PIXELS)
        mbAlignThemes = coOptions.ReadProperty("AlignThemes", True)
        mlXAlign = coOptions.ReadProperty("ThemeAlignX", coGraph.Left_Renamed)

        RunSeparateThemes(mlThemeSep, mbAlignThemes, mlXAlign)
        Exit Sub
eh:
        ErrorManager.ReRaise(Err, "i2ThemeLayout.Ii2Layout_Run")
    End Sub

    Private Sub ii2Layout_SetProgressBar( _
            ByVal poHourglass As Ci2VBHourGlass7, _
            ByVal plMinPct As Integer, _
            ByVal plMaxPct As Integer) Implements _Ii2Layout.SetProgressBar
        coHourglass = poHourglass
        clMinPct = plMinPct
        clMaxPct = plMaxPct
    End Sub

    ''' <summary>
    ''' Gives item i the Y of the topmost theme plus i times the separation, in graph order, so the
    ''' sort done before Run sets the top-to-bottom result. With top 100 and separation 40, three
    ''' items get Y 100, 140 and 180.
    ''' </summary>
    Private Sub RunSeparateThemes(ByVal plThemeSep As Double, ByVal pbThemeAlign As Boolean, ByVal plThemeAlignX As Integer)
        On Error GoTo eh
        On Error GoTo eh
        Dim muItem As i2GLItemType
        Dim mlCurrentY As Double
        Dim mlTopThemeY As Integer

        Dim i As Integer

        mlTopThemeY = Me.GetTopThemeYPos()
        ' Starting one separation above the top means the first pass of the loop lands exactly on
        ' the top theme's Y.
        mlCurrentY = mlTopThemeY - plThemeSep
        For i = 0 To coGraph.Count - 1

            muItem = coGraph.Item(i)
            muItem.Y = mlCurrentY + plThemeSep
            mlCurrentY = muItem.Y
            If pbThemeAlign Then
                ' Items flagged Ordered keep their X; only the rest move to the alignment X.
                If Not muItem.Ordered Then
                    muItem.X = plThemeAlignX
                End If
            End If
            coGraph(i) = muItem
        Next i
        Exit Sub
eh:
        ErrorManager.ReRaise(Err, "i2ThemeLayout.RunSeparateThemes")
    End Sub

    ''' <summary>
    ''' Returns the smallest Y among graph items that are themes, ignoring non-theme items. With no
    ''' themes in the graph, the result stays Integer.MaxValue, and RunSeparateThemes then starts
    ''' from that value.
    ''' </summary>
    Private Function GetTopThemeYPos() As Integer
        On Error GoTo eh
        Dim muItem As i2GLItemType
        Dim i As Integer
        Dim mlTopThemeY As Integer

        mlTopThemeY = Integer.MaxValue
        For i = 0 To coGraph.Count - 1

            muItem = coGraph.Item(i)

            If IsATheme(muItem.Reference) Then
                If muItem.Y < mlTopThemeY Then
                    mlTopThemeY = muItem.Y
                End If
            End If
        Next i
        Return mlTopThemeY

        Exit Function
eh:

        ErrorManager.ReRaise(Err, "i2ThemeLayout.RunSeparateThemes")
    End Function


End Class

''' <summary>
''' Coordinates a full theme layout run. Chart and Options must be set before Run, which creates its
''' own graph, readers, layout and writers.
''' </summary>
Friend Class i2ThemeLayoutManager
    Implements _Ii2LayoutManager

    Private coChart As LNChart
    Private coGraph As i2GLGraph
    Private coOptions As LNPropertyBag
    Private coReader As i2ChartReader
    Private coWriter As i2GLSimpleWriter
    Private coHourglass As Ci2VBHourGlass7
    Private clMinPct As Integer
    Private clMaxPct As Integer

    Private Property ii2LayoutManager_Chart() As LNChart Implements _Ii2LayoutManager.Chart
        Get
            On Error GoTo eh
            ii2LayoutManager_Chart = coChart
            Exit Property
eh:
            ErrorManager.ReRaise(Err, "i2ThemeLayoutManager.Ii2LayoutManager_Chart (Get)")
        End Get
        Set(ByVal Value As LNChart)
            On Error GoTo eh
            coChart = Value
            Exit Property
eh:
            ErrorManager.ReRaise(Err, "i2ThemeLayoutManager.Ii2LayoutManager_Chart (Set)")
        End Set
    End Property

    Private Property ii2LayoutManager_Graph() As i2GLGraph Implements _Ii2LayoutManager.Graph
        Get
            On Error GoTo eh
            ii2LayoutManager_Graph = coGraph
            Exit Property
eh:
            ErrorManager.ReRaise(Err, "i2ThemeLayoutManager.Ii2LayoutManager_Graph (Get)")
        End Get
        Set(ByVal Value As i2GLGraph)
            On Error GoTo eh
            coGraph = Value
            Exit Property
eh:
            ErrorManager.ReRaise(Err, "i2ThemeLayoutManager.Ii2LayoutManager_Graph (Set)")
        End Set
    End Property

    Private Property Ii2LayoutManager_Options() As LNPropertyBag Implements _Ii2LayoutManager.Options
        Get
            On Error GoTo eh
            Ii2LayoutManager_Options = coOptions
            Exit Property
eh:
            ErrorManager.ReRaise(Err, "i2ThemeLayoutManager.Ii2LayoutManager_Options (Get)")
        End Get

        Set(ByVal Value As LNPropertyBag)
            On Error GoTo eh
            coOptions = Value
            Exit Property
eh:
            ErrorManager.ReRaise(Err, "i2ThemeLayoutManager.Ii2LayoutManager_Options (Set)")
        End Set
    End Property

    Private Property ii2LayoutManager_Reader() As i2ChartReader Implements _Ii2LayoutManager.Reader
        Get
            On Error GoTo eh
            ii2LayoutManager_Reader = coReader
            Exit Property
eh:
            ErrorManager.ReRaise(Err, "i2ThemeLayoutManager.Ii2LayoutManager_Reader (Get)")
        End Get
        Set(ByVal Value As i2ChartReader)
            On Error GoTo eh
            coReader = Value
            Exit Property
eh:
            ErrorManager.ReRaise(Err, "i2ThemeLayoutManager.Ii2LayoutManager_Reader (Set)")
        End Set
    End Property

    Private Property ii2LayoutManager_Writer() As i2GLSimpleWriter Implements _Ii2LayoutManager.Writer
        Get
            On Error GoTo eh
            ii2LayoutManager_Writer = coWriter
            Exit Property
eh:
            ErrorManager.ReRaise(Err, "i2ThemeLayoutManager.Ii2LayoutManager_Writer (Get)")
        End Get
        Set(ByVal Value As i2GLSimpleWriter)
            On Error GoTo eh
            coWriter = Value
            Exit Property
eh:
            ErrorManager.ReRaise(Err, "i2ThemeLayoutManager.Ii2LayoutManager_Writer (Set)")
        End Set
    End Property

    Private Sub ii2LayoutManager_SetProgressBar(ByVal poHourglass As Ci2VBHourGlass7, ByVal plMinPct As Integer, ByVal plMaxPct As Integer) Implements _Ii2LayoutManager.SetProgressBar
        coHourglass = poHourglass
        clMinPct = plMinPct
        clMaxPct = plMaxPct
    End Sub

    Public Sub Run() Implements _Ii2LayoutManager.Run
        On Error GoTo eh
        Dim mlOrderOption As i2tlThemeOrderEnum
        Dim mbOptStraighten As Boolean
        Dim mbOptDescending As Boolean
        Dim mlThemeSepOption As i2tlThemeSepOptionsEnum
        Dim mlThemeSep As Double
        Dim mlSepGridPoints As Double
        Dim mlApplyTo As i2tlApplyToOptionsEnum
        Dim mbAlign As Boolean
        Dim mbAnimate As Boolean
        Dim mlThemeSepPixels As Integer
        Dim mdThemeSepPixels As Double
        Dim mlXAlign As Integer
        Dim mlDirection As i2GLSortDirection
        Dim mlMethod As i2GLSortMethod
        Dim moLayout As _Ii2Layout
        Dim moReader As _Ii2ChartReader
        Dim moWriter As _Ii2ChartWriter
        Dim msProg As String
        Dim mlTick As Integer
        Dim moEventGraph As i2GLGraph
        Dim mlCount As Integer
        Dim moHourglass As Ci2VBHourGlass7

        ' All settings come from the options bag, with defaults for any that are missing.
        mlOrderOption = coOptions.ReadProperty("OrderOption", GE_I2TL_DEFAULT_THEME_ORDER)
        mbOptStraighten = coOptions.ReadProperty("StraightenThemes", True)
        mbOptDescending = coOptions.ReadProperty("OrderDescending", True)
        mlThemeSepOption = coOptions.ReadProperty("SeparationOption", GE_I2TL_DEFAULT_THEME_SEP_OPTIONS)
        mlThemeSep = coOptions.ReadProperty("Separation", GL_I2TL_DEFAULT_THEME_SEP)
        mlSepGridPoints = coOptions.ReadProperty("SeparationGridPoints", GL_I2TL_DEFAULT_THEME_SEP_GRID)
        mlApplyTo = coOptions.ReadProperty("ApplyTo", GE_I2TL_DEFAULT_APPLY_TO)
        mbAlign = coOptions.ReadProperty("AlignThemes", True)
        mbAnimate = coOptions.ReadProperty("Animate", False)


        ' The reader reads ReaderApplyTo rather than ApplyTo, so the choice is copied across under
        ' that name before any reading.
        coOptions.WriteProperty("ReaderApplyTo", mlApplyTo, i2tlApplyToOptionsEnum.i2tlAptEntireChart)

        'Create hourglass
        With PlugInLibHelper.Translator
            msProg = .Translate("Performing Theme Layout...")

        End With
        ' The progress range is 0 to 2000 when straightening, because the second pass reports up
        ' to 1999. Without straightening it is 0 to 100, matching the first writer's 6 to 100
        ' span.
        If mbOptStraighten Then
            mlTick = 2000
        Else
            mlTick = 100
        End If
        moHourglass = PlugInLibHelper.Application.StartHourGlassWithProgress(msProg, 0, mlTick)
        moHourglass.SetProgress(0)

        '*** Part 1  - Read in x themes

        coGraph = New i2GLGraph
        moReader = New i2ThemeReader
        moReader.Chart = coChart
        moReader.Graph = coGraph
        moReader.Options = coOptions
        moReader.ReadChart()

        'If we have selection with no themes then ask the user if they want
        'to change the apply to to "entire chart".
        If (mlApplyTo = i2tlApplyToOptionsEnum.i2tlAptSelection) AndAlso (coGraph.Count = 0) Then
            With PlugInLibHelper.Translator
                msProg = .Translate("You must have at least one theme line selected to perform this layout on a selection.")
            End With
            msProg = msProg & vbCrLf & vbCrLf
            msProg = msProg & PlugInLibHelper.Translator.Translate("Would you like to run this layout on the entire chart instead?")
            If RaiseUserQuestion(msProg, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                mlApplyTo = i2tlApplyToOptionsEnum.i2tlAptEntireChart
                coOptions.WriteProperty("EntireChart", True, False)
                moReader.ReadChart()
            Else
                GoTo finishHourglass
            End If
        End If

        ' Also reached after a switch to the whole chart, so an empty chart gets a message rather
        ' than a layout.
        If (mlApplyTo = i2tlApplyToOptionsEnum.i2tlAptEntireChart) AndAlso (coGraph.Count = 0) Then
            With PlugInLibHelper.Translator
                msProg = .Translate("You must have at least one theme line to perform this layout.")
            End With
            RaiseUserInfoMessage(msProg)

        Else

            moHourglass.SetProgress(2)

            ' The alignment X is written to the options bag for i2ThemeLayout.Run to read.
            mlXAlign = GetThemeAlignX()
            coOptions.WriteProperty("ThemeAlignX", mlXAlign)

            'Sort the graph
            Select Case mlOrderOption
                Case i2tlThemeOrderEnum.i2tlThemeOrderAttribute
                    mlMethod = i2GLSortMethod.i2GLsmByAnalysis
                    If mbOptDescending Then mlDirection = i2GLSortDirection.i2GLsdDescending Else mlDirection = i2GLSortDirection.i2GLsdAscending
                Case i2tlThemeOrderEnum.i2tlThemeOrderReverse
                    mlMethod = i2GLSortMethod.i2GLsmByY
                    mlDirection = i2GLSortDirection.i2GLsdDescending
                Case Else
                    mlMethod = i2GLSortMethod.i2GLsmByY
                    mlDirection = i2GLSortDirection.i2GLsdAscending
            End Select

            ' Average separation spreads the current span evenly. Sorted by Y, four themes with
            ' 100 and 400 at the ends give (400 - 100) / 3 = 100. With one theme the span is 0, so
            ' the zero check avoids dividing by a count of 0.
            If mlThemeSepOption = i2tlThemeSepOptionsEnum.i2tlThemeAvg Then
                coGraph.Sort(i2GLSortMethod.i2GLsmByY, i2GLSortDirection.i2GLsdAscending)
                mlCount = coGraph.Count - 1
                mlThemeSepPixels = coGraph(mlCount).Y - coGraph(0).Y
                If mlThemeSepPixels <> 0 Then
                    mdThemeSepPixels = mlThemeSepPixels / mlCount
                Else
                    mdThemeSepPixels = 0
                End If
            Else
                ' Grid separation multiplies the grid point count by the chart's grid height.
                ' Either way, the value is then converted to soft pixels and stored as
                ' ThemeSepPixels.
                If mlThemeSepOption = i2tlThemeSepOptionsEnum.i2tlThemeSepGrid Then
                    mlThemeSep = mlSepGridPoints * coChart.GridHeightSize
                End If
                mdThemeSepPixels = PlugInLibHelper.Translator.ImperialToSoftPixel(mlThemeSep)
            End If
            coOptions.WriteProperty("ThemeSepPixels", mdThemeSepPixels)

            ' The layout assigns Y by position in the graph, so this sort order becomes the
            ' top-to-bottom order on the chart.
            coGraph.Sort(mlMethod, mlDirection)
            coGraph.SubSort(mlMethod, i2GLSortMethod.i2GLsmByOY, i2GLSortDirection.i2GLsdAscending)

            moHourglass.SetProgress(4)

            'Call common layout to work out where items will go
            moLayout = New i2ThemeLayout
            moLayout.Graph = coGraph
            moLayout.Chart = coChart
            moLayout.Options = coOptions
            moLayout.Run()


            moHourglass.SetProgress(6)

            'Write chart
            moWriter = New i2GLSimpleWriter
            moWriter.Chart = coChart
            moWriter.Options = coOptions
            moWriter.Graph = coGraph
            ' Themes are written before events are read, so the event reader sees the themes' new
            ' positions.
            moWriter.WriteChart(True, moHourglass, 6, 100)

            'If we want to straighten them then do so...
            If mbOptStraighten Then

                '*** Part 2 - Link the events to the themes
                moEventGraph = New i2GLGraph
                moReader = New i2ThemeEventReader
                moReader.Chart = coChart
                moReader.Graph = moEventGraph
                moReader.Options = coOptions
                moReader.ReadChart()

                moHourglass.SetProgress(140)

                ' Events join the theme items in one graph, so the second write moves themes and
                ' events together.
                coGraph.Append(moEventGraph)

                'Sort the graph
                coGraph.Sort(i2GLSortMethod.i2GLsmByY, i2GLSortDirection.i2GLsdDescending)

                moHourglass.SetProgress(180)

                If mbAnimate Then
                    ' Animate only changes which writer class is used; both writers get the same
                    ' chart, options and graph.
                    moWriter = New i2GLLinearWriter
                Else
                    moWriter = New i2GLSimpleWriter
                End If
                moWriter.Chart = coChart
                moWriter.Options = coOptions
                moWriter.Graph = coGraph

                'Write chart
                moWriter.WriteChart(True, moHourglass, 180, 1999)
                moHourglass.SetProgress(1999)
            End If
            ' Moves the bar to its end, whichever range was chosen.
            moHourglass.SetProgress(mlTick)

        End If




' Reached on normal completion and when the user declines the whole-chart switch.
finishHourglass:
        'Finish hourglass
        If moHourglass IsNot Nothing Then
            moHourglass.EndHourGlass()
        End If
        Exit Sub
' Closes the hourglass before re-raising, so a failed run does not leave it showing.
eh:

        'Finish hourglass
        If moHourglass IsNot Nothing Then
            moHourglass.EndHourGlass()
        End If
        ErrorManager.ReRaise(Err, "i2ThemeLayoutManager.Ii2LayoutManager_Run")

    End Sub

    ''' <summary>
    ''' Returns the smallest theme X, taken from the selected themes if any are selected, otherwise
    ''' from all themes, and ChartMinX when there are none. With ChartMinX 0, ChartWidth 1000 and
    ''' themes at 250 and 120, the result is 120.
    ''' </summary>
    Private Function GetThemeAlignX() As Integer
        ' Errors do not stop the scan; execution carries on at the next statement.
        On Error Resume Next
        Dim mlXAlign As Integer
        Dim moTheme As LNTheme
        Dim moTIt As LNThemeIterator

        moTIt = coChart.Themes(ChartItemSelectionMask.ChartItemSelected)
        moTIt.MoveFirst()
        If moTIt.AtLast Then
            moTIt = coChart.Themes()
            moTIt.MoveFirst()
            If moTIt.AtLast Then
                mlXAlign = coChart.ChartMinX
                GoTo exitFunction
            End If
        End If
        ' Starting at the chart's right edge means any theme inside the chart lowers the result.
        mlXAlign = coChart.ChartMinX + coChart.ChartWidth

        Do
            moTheme = moTIt.Current
            If moTheme.Xposition < mlXAlign Then
                mlXAlign = moTheme.Xposition
            End If

            moTIt.MoveNext()
        Loop While Not moTIt.AtLast

exitFunction:
        GetThemeAlignX = mlXAlign
        Exit Function
eh:
        mlXAlign = coChart.ChartMinX
        Resume exitFunction
    End Function
End Class

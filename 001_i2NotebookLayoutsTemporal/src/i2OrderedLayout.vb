''' <summary>
''' Runs an ordered layout by handing the graph, chart and options it holds to a new i2ColumnLayout
''' and running it, then checking a shared chart-width status to decide whether the result may
''' stand. Graph, Chart and Options must be set before Run, because Run passes those stored
''' references straight on. A width past the maximum cancels outright, while a width past the
''' warning level asks the user and cancels unless the answer is Yes. A cancellation sets the shared
''' LayoutCancelled flag and raises i2ErrLayoutCancelled to the caller.
''' </summary>
Friend Class i2OrderedLayout
    Implements _Ii2Layout


    Private coGraph As i2GLGraph
    Private coOptions As Interop.i2PropertyBags.LNPropertyBag
    Private coChart As Interop.cyriRo.LNChart
    Private coHourglass As Interop.PlginLib.Ci2VBHourGlass7
    Private clMinPct As Integer
    Private clMaxPct As Integer

    Private Property _Ii2Layout_Chart() As Interop.cyriRo.LNChart Implements _Ii2Layout.Chart
        Get
            _Ii2Layout_Chart = coChart
        End Get
        Set(ByVal Value As Interop.cyriRo.LNChart)
            coChart = Value
        End Set
    End Property
    
    Private Property _Ii2Layout_Graph() As i2GLGraph Implements _Ii2Layout.Graph
        Get
            ' Each accessor sends any runtime error to ReRaise with a label naming the property
            ' and whether it was Get or Set.
            On Error GoTo ErrorHandler
            _Ii2Layout_Graph = coGraph
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err(), "i2OrderedLayout.Ii2Layout_Graph (Get)")
        End Get
        Set(ByVal Value As i2GLGraph)
            On Error GoTo ErrorHandler
            coGraph = Value
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err(), "i2OrderedLayout.Ii2Layout_Graph (Set)")
        End Set
    End Property

    Private Property _Ii2Layout_Options() As Interop.i2PropertyBags.LNPropertyBag Implements _Ii2Layout.Options
        Get
            On Error GoTo ErrorHandler
            _Ii2Layout_Options = coOptions
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err(), "i2OrderedLayout.Ii2Layout_Options (Get)")
        End Get
        Set(ByVal Value As Interop.i2PropertyBags.LNPropertyBag)
            On Error GoTo ErrorHandler
            coOptions = Value
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err(), "i2OrderedLayout.Ii2Layout_Options (Set)")
        End Set
    End Property

    Private Sub _Ii2Layout_Run() Implements _Ii2Layout.Run
        On Error GoTo ErrorHandler

        Dim lsVBMessage As String
        Dim lsVBTitle As String

        ' Create and run a column layout item
        Dim loLayout As _Ii2Layout
        ' A new column layout is built on every Run, so no layout state carries over between runs.
        loLayout = New i2ColumnLayout

        loLayout.Graph = coGraph
        loLayout.Chart = coChart
        loLayout.Options = coOptions
        loLayout.Run()

        ' ChartWidthStatus is not a member of this class and is read only after the column layout
        ' has run; any value other than the two cases below lets Run finish normally.
        Select Case ChartWidthStatus
            Case ChartWidthStatusEnum.cwsMaximumWidthExceeded
                ' The cancelled flag is set before the user is told or the error is raised, so it
                ' is already visible to whatever handles that error.
                LayoutCancelled = True
                lsVBMessage = PlugInLibHelper.Translator().IntlFormat( _
                            "The resulting chart would be too wide." _
                        )
                Call RaiseUserErrorMessage(lsVBMessage)
                lsVBTitle = PlugInLibHelper.Translator().Translate( _
                            "The layout was cancelled." _
                        )
                ' If Raise raises, the active On Error handler catches it and ReRaise passes it on
                ' with this method's label, so the caller receives i2ErrLayoutCancelled.
                Call ErrorManager.Raise( _
                                i2ErrorCodes.i2ErrLayoutCancelled, _
                                lsVBTitle, _
                                "i2GroupedByTimeLayout.Ii2Layout_Run", _
                                "", _
                                0)
                Exit Sub

            Case ChartWidthStatusEnum.cwsWarningWidthExceeded
                ' Records that the warning was shown; i2OrderedLayoutManager clears this flag at
                ' the start of each of its runs.
                WidthMessageDisplayed = True
                lsVBMessage = PlugInLibHelper.Translator().Translate( _
                            "The resulting chart will be very wide. If you continue the application may not be able to complete the operation." _
                        )
                lsVBMessage = lsVBMessage & vbCrLf & vbCrLf
                lsVBMessage = lsVBMessage & _
                        PlugInLibHelper.Translator().Translate( _
                            "Would you like to continue?" _
                        )
                Dim lnAnswer As Integer
                lnAnswer = RaiseUserQuestion(lsVBMessage, MsgBoxStyle.YesNo)

                ' Only an explicit Yes continues; any other answer cancels the layout in the same
                ' way as the maximum-width case.
                If lnAnswer <> MsgBoxResult.Yes Then
                    LayoutCancelled = True
                    lsVBTitle = PlugInLibHelper.Translator().Translate( _
                                "The layout was cancelled." _
                            )
                    Call ErrorManager.Raise( _
                                    i2ErrorCodes.i2ErrLayoutCancelled, _
                                    lsVBTitle, _
                                    "i2GroupedByTimeLayout.Ii2Layout_Run", _
                                    "", _
                                    0)

                    Exit Sub
                End If

        End Select

        Exit Sub
ErrorHandler:
        ErrorManager.ReRaise(Err(), "i2OrderedLayout.Ii2Layout_Run")
    End Sub

    ''' <summary>
    ''' Stores the hourglass and the percentage range in this instance's fields, replacing any
    ''' values from an earlier call.
    ''' </summary>
    Private Sub _Ii2Layout_SetProgressBar(ByVal poHourglass As Interop.PlginLib.Ci2VBHourGlass7, ByVal plMinPct As Integer, ByVal plMaxPct As Integer) Implements _Ii2Layout.SetProgressBar
        coHourglass = poHourglass
        clMinPct = plMinPct
        clMaxPct = plMaxPct
    End Sub

End Class

Imports System.Windows.Forms
Imports HostExample
Imports Interop.cyriRo

' The layouts, their dialogs and the host share one UI thread and one chart application.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Charts for the layouts and the host's part around them: a new current chart of dated, ordered
''' events, a plug-in made and run by the host example, and a timer that answers the message boxes
''' and drives the dialogs a run or a property sheet opens.
''' </summary>
Friend Module TemporalHost

    Friend ReadOnly Start As New Date(2020, 3, 2, 9, 0, 0)

    ''' <summary>A new current chart with one ordered event per time (hours after Start), placed at its date.</summary>
    Friend Function Timeline(ParamArray hours() As Double) As LNChart
        Dim chart As LNChart = Host.App.Charts.Add("")
        For Each h In hours
            Dim at = Start.AddHours(h)
            Dim ev = chart.CreateEvent(chart.CurrentEventStyle, chart.PositionAtDateTime(at), 200, "E" & h, "")
            ev.DateTime = at : ev.DateSet = True : ev.TimeSet = True : ev.Ordered = True
        Next
        Return chart
    End Function

    ''' <summary>Imports a chart of the Charts folder through the XML importer, into a new current chart unless into is given.</summary>
    Friend Function Imported(file As String, Optional into As LNChart = Nothing) As LNChart
        Dim chart As LNChart = If(into, Host.App.Charts.Add(""))
        Host.Import(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Charts", file), AppDomain.CurrentDomain.BaseDirectory)
        Return chart
    End Function

    Friend Function Items(chart As LNChart) As List(Of LNChartItem)
        Return chart.ChartItems(0, 0).Cast(Of LNChartItem).ToList()
    End Function

    ''' <summary>The X of the chart's events, in the chart's order.</summary>
    Friend Function Positions(chart As LNChart) As Integer()
        Return Items(chart).OfType(Of LNEvent).Select(Function(i) i.X).ToArray()
    End Function

    Friend Function Gaps(xs As Integer()) As Integer()
        Return Enumerable.Range(1, xs.Length - 1).Select(Function(i) xs(i) - xs(i - 1)).ToArray()
    End Function

    ''' <summary>Makes the plug-in for the current chart as the host does, lets setup set its options, runs its command.</summary>
    Friend Function RunLayout(progId As String, Optional setup As Action(Of Object) = Nothing, Optional answer As String = "OK") As List(Of String)
        Dim plugin = Host.Create(progId)
        If setup IsNot Nothing Then setup(plugin)
        Return Answering(answer, Sub() CType(plugin, Ii2SyncCommand).DoCommand())
    End Function

    ''' <summary>Runs the action while message boxes are answered with the button of that text; their texts are returned.</summary>
    Friend Function Answering(answer As String, action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                           texts.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(box)))
                                           Dim button = Controls(box).OfType(Of Button).FirstOrDefault(Function(b) b.Text = answer)
                                           If button IsNot Nothing Then button.PerformClick() Else box.Close()
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return texts
    End Function

    ''' <summary>Shows the plug-in's property sheet as the host does; each tick performs the next step on it.</summary>
    Friend Function InSheet(plugin As Object, ParamArray sheetSteps() As Action(Of Form)) As List(Of String)
        Dim pending As New Queue(Of Action(Of Form))(sheetSteps)
        Return Answering("OK", Sub()
                                   Using timer As New Timer With {.Interval = 150}
                                       AddHandler timer.Tick, Sub()
                                                                  Dim sheet = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Text = CType(plugin, Ii2Component).Name)
                                                                  If sheet Is Nothing OrElse Application.OpenForms.Count > 1 Then Return
                                                                  If pending.Count > 0 Then pending.Dequeue()(sheet) Else sheet.Close()
                                                              End Sub
                                       timer.Start()
                                       Host.ShowPages(plugin)
                                   End Using
                               End Sub)
    End Function

    Friend Function Controls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function

    Friend Function Named(sheet As Form, name As String) As Control
        Return Controls(sheet).First(Function(c) c.Name = name)
    End Function

    Friend Sub Click(sheet As Form, text As String)
        Controls(sheet).OfType(Of Button).First(Function(b) b.Text = text).PerformClick()
    End Sub

End Module

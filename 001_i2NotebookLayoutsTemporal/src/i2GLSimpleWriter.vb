' Writes every item of the assigned graph to the chart in one pass, with no animation, and reports
' progress across the caller's range. Chart, Graph and Options are set through public properties
' that also satisfy _Ii2ChartWriter; the constructor only creates an empty options bag. Each graph
' entry's Reference supplies the chart item that WritePositionedItem receives.
Imports Interop

Friend Class i2GLSimpleWriter
    Implements _Ii2ChartWriter

    Private coGraph As i2GLGraph
    Private coChart As cyriRo.LNChart
    Private coOptions As i2PropertyBags.LNPropertyBag

    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrorHandler

        coOptions = New i2PropertyBags.CPropertyBagClass
        Exit Sub
ErrorHandler:
        ErrorManager.ReRaise(Err, "i2GLSimpleWriter.Class_Initialize")
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Like the other accessors here, it stores or returns its field and re-raises errors tagged
    ''' with its name.
    ''' </summary>
    Public Property Chart() As cyriRo.LNChart Implements _Ii2ChartWriter.Chart
        Get
            On Error GoTo ErrorHandler

            Chart = coChart
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GLSimpleWriter.Ii2ChartWriter_Chart (Get)")

        End Get
        Set(ByVal Value As cyriRo.LNChart)
            On Error GoTo ErrorHandler

            coChart = Value
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GLSimpleWriter.Ii2ChartWriter_Chart (Set)")

        End Set
    End Property

    Public Property Graph() As i2GLGraph Implements _Ii2ChartWriter.Graph
        Get
            On Error GoTo ErrorHandler

            Graph = coGraph
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GLSimpleWriter.Ii2ChartWriter_Graph (Get)")

        End Get
        Set(ByVal Value As i2GLGraph)
            On Error GoTo ErrorHandler

            coGraph = Value
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GLSimpleWriter.Ii2ChartWriter_Graph (Set)")

        End Set
    End Property

    Public Property Options() As i2PropertyBags.LNPropertyBag Implements _Ii2ChartWriter.Options
        Get
            On Error GoTo ErrorHandler

            Options = coOptions
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GLSimpleWriter.Ii2ChartWriter_Options (Get)")

        End Get
        Set(ByVal Value As i2PropertyBags.LNPropertyBag)
            On Error GoTo ErrorHandler

            coOptions = Value
            Exit Property
ErrorHandler:
            ErrorManager.ReRaise(Err, "i2GLSimpleWriter.Ii2ChartWriter_Options (Set)")

        End Set
    End Property

    ''' <summary>
    ''' Progress is the item index over the last index. Example: with min 0, max 100 and five items,
    ''' index 2 gives 2/4 = 0.5 and reports 50, and the last item reports the maximum. An empty
    ''' graph writes nothing and reports nothing, because the loop runs from 0 to -1.
    ''' </summary>
    Public Sub WriteChart(ByVal pbUseProgressBar As Boolean, ByVal poHourglass As PlginLib.Ci2VBHourGlass7, ByVal plMinProgressPct As Integer, ByVal plMaxProgressPct As Integer) Implements _Ii2ChartWriter.WriteChart
        Dim lsngPctComplete As Double
        Dim llProgressPct As Integer
        Dim llLastProgressPct As Integer
        Dim llIndex As Integer
        Dim llMaxProgressIncrements As Integer
        Dim llProgress As Integer
        Dim LNItem As cyriRo.LNPositionedItem
        Dim LItem As i2GLItemType

        On Error GoTo ErrorHandler

        llProgress = plMaxProgressPct - plMinProgressPct

        ' Redraw stays suspended while all items are written, so the chart is refreshed once at
        ' ResumeRedraw.
        coChart.SuspendRedraw()
        llMaxProgressIncrements = coGraph.Count - 1
        For llIndex = 0 To llMaxProgressIncrements
            LItem = coGraph.Item(llIndex)
            LNItem = CType(LItem.Reference, cyriRo.LNPositionedItem)
            WritePositionedItem(LNItem, LItem)

            If pbUseProgressBar Then
                ' With a single item the divisor would be zero, so progress jumps straight to the
                ' maximum.
                If llMaxProgressIncrements > 0 Then
                    lsngPctComplete = CDbl(llIndex) / llMaxProgressIncrements
                    llProgressPct = CInt(llProgress * lsngPctComplete)
                    llProgressPct = llProgressPct + plMinProgressPct
                Else
                    llProgressPct = plMaxProgressPct
                End If
                ' llLastProgressPct starts at 0, so a first computed value of 0 is not sent; after
                ' that, only changed percentages reach the hourglass.
                If llProgressPct <> llLastProgressPct Then
                    llLastProgressPct = llProgressPct
                    poHourglass.SetProgress(llProgressPct)
                End If
            End If
        Next
        coChart.ResumeRedraw()

        Exit Sub

ErrorHandler:
        ' The error context is recorded before the chart redraw is resumed, so a failed write does
        ' not leave the chart suspended; ReRaise is then called with no error object and no
        ' location.
        ErrorManager.Append(Err, "i2GLSimpleWriter.Ii2ChartWriter_WriteChart")
        coChart.ResumeRedraw()
        ErrorManager.ReRaise(Nothing, "")
    End Sub

End Class

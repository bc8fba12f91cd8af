' Computes a force-directed layout for an LNChart and then shows the result on the chart. The
' constructor builds a graph and a layout from the chart, collects vertical ranges from avoid
' items, and builds the fixed-vertex map from the settings, then hands all of them to one
' ForceDirectedLayoutCalculator. Compute runs that calculator on the caller's thread. ComputeAsync
' runs it on a BackgroundWorker and raises Completed when it ends. DisplayResults should be called
' after the computation finishes. It either animates from a snapshot of the starting positions to
' the computed ones, or renders the computed layout once. Every public and loading method sends
' errors to TheErrorManager, tagged with the component name and the method name.
Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports System.ComponentModel
Imports i2.Notebook
Imports i2.Notebook.Internal.Models
Imports i2.NuGraph
Imports i2.NuGraph.Algorithms
Imports i2.NuGraph.Charts
Imports i2.NuGraph.Layout
Imports i2.NuGraph.Layout.Algorithms.Miscellaneous
Imports i2.NuGraph.Representations

Public NotInheritable Class ForceDirectedLayoutEngine

#Region "Members"
    ''' <summary>
    ''' The chart is kept so the display methods can fit its view and render into it.
    ''' </summary>
    Private ReadOnly mChart As LNChart
    Private ReadOnly mSettings As ForceDirectedLayoutSettings
    Private mChartGraph As UndirectedChartGraph
    ''' <summary>
    ''' This same instance goes to the calculator and later to both renderers, so the display shows
    ''' whatever the calculator left in it.
    ''' </summary>
    Private ReadOnly mChartLayout As Layout (Of ChartVertex, ChartEdge)
    ''' <summary>
    ''' This is a copy of the starting positions, made before any computation, and is used only as
    ''' the start point of the animation. It is Nothing when SmoothAnimation was False at
    ''' construction.
    ''' </summary>
    Private ReadOnly mInitialLayout As Layout (Of ChartVertex, ChartEdge)
    Private mCalculator As ForceDirectedLayoutCalculator
    ''' <summary>
    ''' Each ComputeAsync call replaces this with a new worker.
    ''' </summary>
    Private mWorker As BackgroundWorker = Nothing
#End Region

#Region "Constructor"

    ''' <summary>
    ''' This name is passed to TheErrorManager with every saved error.
    ''' </summary>
    Private Const strCOMPONENT_NAME As String = "ForceDirectedLayoutEngine"
    Public ReadOnly Property Chart As LNChart
        Get
            Return mChart
        End Get
    End Property

    Public ReadOnly Property Settings As ForceDirectedLayoutSettings
        Get
            Return mSettings
        End Get
    End Property

    ''' <summary>
    ''' The value is read from the settings each time, so both the constructor and DisplayResults
    ''' see the current InternalAnimation.
    ''' </summary>
    Public ReadOnly Property SmoothAnimation As Boolean
        Get
            Return mSettings.InternalAnimation
        End Get
    End Property

    ''' <summary>
    ''' The order of steps matters. LoadChartGraph fills avoidRangeList before the calculator
    ''' receives it. The layout needs the graph. The snapshot must be taken before any Compute call.
    ''' LoadVertexConstraints walks mChartGraph, so mChartGraph must already be set.
    ''' </summary>
    Public Sub New(chart As LNChart, settings As ForceDirectedLayoutSettings)
        mChart = chart
        mSettings = settings

        Dim avoidRangeList = New RangeList()
        mChartGraph = LoadChartGraph(chart, avoidRangeList)
        mChartLayout = LoadChartLayout(mChart, mChartGraph)

        ' IIf evaluates both of its arguments, so the copy is built in either case and is kept
        ' only when SmoothAnimation is True.
        mInitialLayout = CType(IIf(SmoothAnimation, New Layout (Of ChartVertex, ChartEdge) (mChartLayout), Nothing),
                               Layout (Of ChartVertex, ChartEdge))

        Dim constraints = LoadVertexConstraints()
        mCalculator = New ForceDirectedLayoutCalculator(mChartGraph, mChartLayout, mSettings, constraints,
                                                        avoidRangeList)
    End Sub

    ''' <summary>
    ''' Builds and fills the graph from the chart model. For each avoid item the populator reports,
    ''' it adds that end's vertical span to avoidRangeList. The caller uses the list after this
    ''' returns.
    ''' </summary>
    Private Shared Function LoadChartGraph(chart As LNChart, avoidRangeList As RangeList) As UndirectedChartGraph
        On Error GoTo errHandler

        'Create the graph model
        Dim chartModel = ManagedChartUtilities.GetChartModel(chart)

        'Create the graph with no links
        Dim graph = New UndirectedChartGraph(chartModel, False)

        'Populate the graph
        Dim graphPopulator = New ChartGraphPopulator (Of UndirectedChartGraph) (graph, True)
        graphPopulator.Compute()

        ' Only the vertical values feed the range list; the time values are read and ignored.
        Dim timeStart As Integer = 0
        Dim timeExtent As Integer = 0
        Dim verticalMin As Integer = 0
        Dim verticalExtent As Integer = 0

        For Each endModel As EndModel In graphPopulator.AvoidItems
            Dim lnEnd As LNEnd = ManagedChartUtilities.GetLNEnd(chart, endModel)
            lnEnd.GetExtent(timeStart, verticalMin, timeExtent, verticalExtent)
            ' For example, verticalMin 40 with verticalExtent 25 adds the range 40 to 65.
            avoidRangeList.AddRange(verticalMin, verticalMin + verticalExtent)
        Next

        Return graph
errHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LoadChartGraph")
        TheErrorManager.DisplaySavedErrAsException()
    End Function

    Private Shared Function LoadChartLayout(chart As LNChart, chartGraph As UndirectedChartGraph) As _
        Layout (Of ChartVertex, ChartEdge)
        On Error GoTo errHandler

        'Create layout populator
        Dim result = New Layout (Of ChartVertex, ChartEdge) ()
        Dim populator = New ChartLayoutPopulator (Of UndirectedChartGraph) (chart, chartGraph, result)

        populator.Compute()

        Return result
errHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LoadChartLayout")
        TheErrorManager.DisplaySavedErrAsException()
    End Function

    ''' <summary>
    ''' NoConstraints gives an empty map. FixSelected maps selected vertices to True.
    ''' FixUnselected maps unselected vertices to True. EntityAttribute maps to True the
    ''' vertices whose named attribute holds Boolean True.
    ''' </summary>
    Private Function LoadVertexConstraints() As Dictionary (Of ChartVertex, Boolean)
        On Error GoTo errHandler

        Dim result = New Dictionary(Of ChartVertex, Boolean)()

        ' Only True entries are ever stored, so a vertex missing from the map counts as not fixed.
        Select Case mSettings.Constraints
            Case PublicEnums.CompactPeacockConstraintOptions.NoConstraints
                'do nothing

            Case PublicEnums.CompactPeacockConstraintOptions.FixSelected,
                 PublicEnums.CompactPeacockConstraintOptions.FixUnselected

                ' FixSelected and FixUnselected share this branch, and this flag tells them
                ' apart.
                Dim isFix As Boolean =
                        mSettings.Constraints = PublicEnums.CompactPeacockConstraintOptions.FixSelected
                ' A vertex is added exactly when its selection state equals isFix. With
                ' FixSelected, selected vertices are added. With FixUnselected, unselected ones
                ' are added.
                For Each vertex As ChartVertex In mChartGraph.Vertices
                    Dim isSelected = vertex.IsSelected
                    If isSelected AndAlso isFix Then
                        result.Add(vertex, True)
                    ElseIf Not isSelected AndAlso Not isFix Then
                        result.Add(vertex, True)
                    End If
                Next
            Case PublicEnums.CompactPeacockConstraintOptions.EntityAttribute
                ' Each vertex's attribute instances are scanned, and only instances whose
                ' attribute class name equals EntityAttributeName are considered.
                For Each vertex As ChartVertex In mChartGraph.Vertices
                    For Each attInstModel As AttributeInstanceModel In vertex.ChartEndModel.AttributeInstances
                        If mSettings.EntityAttributeName = attInstModel.AttributeClass.Name Then
                            ' The type test skips non-Boolean values instead of converting
                            ' them. A second matching True instance on the same vertex sets
                            ' the same entry again.
                            If TypeOf attInstModel.Value is Boolean AndAlso CBool(attInstModel.Value) Then
                                'we only add this constraint if the attribute value is true
                                result(vertex) = True
                            End If
                        End If
                    Next
                Next
        End Select

        Return result
errHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LoadVertexConstraints")
        TheErrorManager.DisplaySavedErrAsException()
    End Function

#End Region

#Region "ComputeOptions"

    ''' <summary>
    ''' Runs the calculator on the caller's thread and blocks until it returns. This path does not
    ''' raise Completed.
    ''' </summary>
    Public Sub Compute()
        On Error GoTo errHandler

        mCalculator.Compute()

        Exit Sub
errHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Compute")
        TheErrorManager.DisplaySavedErrAsException()
    End Sub

#End Region

#Region "Async Methods"

    ''' <summary>
    ''' Starts the same calculator on a background thread and returns immediately. Completed is
    ''' raised when the worker's RunWorkerCompleted fires.
    ''' </summary>
    Public Sub ComputeAsync()
        On Error GoTo errHandler

        mWorker = New BackgroundWorker
        AddHandler mWorker.DoWork, AddressOf mWorker_DoWork
        AddHandler mWorker.RunWorkerCompleted, AddressOf mWorker_RunWorkerCompleted
        mWorker.RunWorkerAsync()

        Exit Sub
errHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ComputeAsync")
        TheErrorManager.DisplaySavedErrAsException()
    End Sub

    ''' <summary>
    ''' Forwards to the shared calculator, so it applies to both the synchronous and the
    ''' asynchronous run.
    ''' </summary>
    Public Sub Abort()
        On Error GoTo errHandler

        mCalculator.Abort()

        Exit Sub
errHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Abort")
        TheErrorManager.DisplaySavedErrAsException()
    End Sub

#End Region

#Region "Computation State"

    ''' <summary>
    ''' Raised only by the asynchronous path. The sender is this engine, and the arguments are the
    ''' worker's RunWorkerCompletedEventArgs passed as EventArgs.
    ''' </summary>
    Public Event Completed As EventHandler

    ''' <summary>
    ''' Reports the calculator's state directly, so callers can poll progress during either run.
    ''' </summary>
    Public ReadOnly Property State As ComputationState
        Get
            Return mCalculator.State
        End Get
    End Property

    Private Sub mWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        RaiseEvent Completed(Me, e)
    End Sub

    ''' <summary>
    ''' Runs on the worker's thread. Errors are handled here with this method's name, rather than in
    ''' the caller of ComputeAsync.
    ''' </summary>
    Private Sub mWorker_DoWork(sender As Object, e As DoWorkEventArgs)
        On Error GoTo errHandler

        mCalculator.Compute()

        Exit Sub
errHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "mWorker_DoWork")
        TheErrorManager.DisplaySavedErrAsException()
    End Sub


#End Region

#Region "Display"

    ''' <summary>
    ''' Chooses the animated or static display by reading SmoothAnimation at the moment of the call.
    ''' </summary>
    Public Sub DisplayResults()
        On Error GoTo errHandler

        If SmoothAnimation Then
            DoSmoothAnimation()
        Else
            DoStaticRender()
        End If

        Exit Sub
errHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DisplayResults")
        TheErrorManager.DisplaySavedErrAsException()
    End Sub

    ''' <summary>
    ''' Moves vertices from the snapshot in mInitialLayout to the computed mChartLayout.
    ''' </summary>
    Private Sub DoSmoothAnimation()
        On Error GoTo errHandler

        'Note we have to use the UndirectedChartGraph
        'and not the UndirectedGraph<> or we get compile errors for the LABELVertices (LabelChartVertex)
        If mChartGraph.VertexCount = 0 Then Return
        Dim animator = New AnimatedLayoutAlgorithm(Of UndirectedChartGraph, ChartVertex, ChartEdge) _
                           (mChartGraph, mInitialLayout, mChartLayout)
        Dim renderer = New ChartLayoutRenderer(Of UndirectedChartGraph,
            AnimatedLayoutAlgorithm(Of UndirectedChartGraph, ChartVertex, ChartEdge)) _
                           (mChart, animator)

        ' The view is fitted to the starting positions' bounding box before animation begins.
        ChartUtilities.FitBoxInView(mChart, mInitialLayout.BoundingBox(), True)

        ' The renderer is started before the animator computes and stopped after it, so it is
        ' active throughout the animation.
        renderer.Start()
        animator.Compute()
        renderer.Stop()

        Exit Sub
errHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoSmoothAnimation")
        TheErrorManager.DisplaySavedErrAsException()
    End Sub

    Private Sub DoStaticRender()
        On Error GoTo errHandler

        ' An empty graph returns early, before the renderer is built.
        If mChartGraph.VertexCount = 0 Then Return
        'Create Re-render then adjust output
        Dim algo = New DummyLayoutAlgorithm(Of UndirectedChartGraph, ChartVertex, ChartEdge) _
                       (mChartGraph, mChartLayout)
        ' The renderer is given a DummyLayoutAlgorithm that wraps the already computed layout, and
        ' it renders that layout once.
        Dim renderer = New ChartLayoutRenderer(Of UndirectedChartGraph,
            DummyLayoutAlgorithm(Of UndirectedChartGraph, ChartVertex, ChartEdge)) _
                           (mChart, algo)
        renderer.Render()

        Exit Sub
errHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoStaticRender")
        TheErrorManager.DisplaySavedErrAsException()
    End Sub

#End Region

End Class

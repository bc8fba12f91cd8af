' Lays out a chart graph by splitting it into connected pieces, running a force-directed pass and
' then an axial alignment on each piece, and lining the pieces up in one row. InternalCompute runs
' the steps in a fixed order: FindChartComponents, which folds every piece holding a fixed vertex
' into one; PartitionChartLayout; GetReferenceCOM; the per-piece layouts; and ArrangeRowFormat.
' The centre of the largest piece, taken before any layout, is kept in mReferenceCOM and read back
' at the end so the row does not drift. mFixedVertices is consulted throughout, and the shared
' cancel manager is polled between steps.
Option Explicit On
Option Strict On

Imports System.Windows

Imports i2.NuGraph.Algorithms
Imports i2.NuGraph.Algorithms.Components
Imports i2.NuGraph.Charts
Imports i2.NuGraph.Representations
Imports i2.NuGraph.Layout
Imports i2.NuGraph.Layout.Algorithms.ForceDirected
Imports i2.NuGraph.Layout.Algorithms.OverlapRemoval
Imports i2.NuGraph.Layout.Algorithms.Miscellaneous


Public Class ForceDirectedLayoutCalculator
    Inherits ComputationBase

#Region "Constants and Enumerations"
    Private Const strCOMPONENT_NAME As String = "ForceDirectedLayoutCalculator"
    ''' <summary>
    ''' Cap passed to the force-directed algorithm's MaxIterations for every component.
    ''' </summary>
    Private Const intMaxIterations As Integer = 3000
#End Region

#Region "Member Variables"
    Private mSettings As ForceDirectedLayoutSettings
    ''' <summary>
    ''' Horizontal gap left between neighbouring components when ArrangeRowFormat lines them up; it
    ''' can be changed through ComponentOffset.
    ''' </summary>
    Private mComponentOffset As Double = 80
    Private mChartGraph As UndirectedChartGraph
    Private mChartLayout As Layout(Of ChartVertex, ChartEdge)
    ''' <summary>
    ''' Vertices mapped to True are pinned; IsFixedVertex treats vertices that are missing or mapped
    ''' to False as free.
    ''' </summary>
    Private mFixedVertices As Dictionary(Of ChartVertex, Boolean)
    ''' <summary>
    ''' Centre of the largest component, measured before any layout. When no component is fixed,
    ''' ArrangeRowFormat shifts the finished row so that this centre is restored.
    ''' </summary>
    Private mReferenceCOM As Point
    ''' <summary>
    ''' Supplies FindBestGap, which the last step uses to slide the whole row vertically.
    ''' </summary>
    Private mAvoidRangeList As RangeList
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Sort order for components: most vertices first, ties broken by most edges, so index 0 is the
    ''' largest piece.
    ''' </summary>
    Private VertexCountComponentsComparer As New Comparison(Of UndirectedGraph(Of ChartVertex, ChartEdge))(AddressOf CompareComponentsByVertexCount)
    Public Property ComponentOffset() As Double
        Get
            Return mComponentOffset
        End Get
        Set(ByVal Value As Double)
            mComponentOffset = Value
        End Set
    End Property
    Public Sub New( _
        ByVal chartGraph As UndirectedChartGraph, _
        ByVal chartLayout As Layout(Of ChartVertex, ChartEdge), _
        ByVal settings As ForceDirectedLayoutSettings, _
        ByVal fixedVertices As Dictionary(Of ChartVertex, Boolean), _
        ByVal avoidRangeList As RangeList)
        MyBase.New()
        mChartGraph = chartGraph
        mChartLayout = chartLayout
        mFixedVertices = fixedVertices
        mSettings = settings
        mAvoidRangeList = avoidRangeList
        ' Reset here and filled in by InternalCompute before ArrangeRowFormat reads it.
        mReferenceCOM = New Point()
    End Sub
#End Region

#Region "ArrangeNodeAlgoritbm Overrides"
    Protected Overrides Sub InternalCompute()
        On Error GoTo ErrorLabel

        Dim cancelMgr As Services.ICancelManager = Services.CancelManager

        ' Empty graphs stop here; the later steps assume components(0) exists and divide by its
        ' vertex count.
        If (mChartGraph.VertexCount = 0) Then Return

        ' Step 1 - Find the connected Components
        Dim components As List(Of UndirectedGraph(Of ChartVertex, ChartEdge)) = FindChartComponents()
        If cancelMgr.IsCanceling Then Return

        ' Step 2 - Partition the chart's layout by component
        Dim componentLayout As Dictionary(Of UndirectedGraph(Of ChartVertex, ChartEdge), Layout(Of ChartVertex, ChartEdge)) = PartitionChartLayout(components)
        If cancelMgr.IsCanceling Then Return

        ' Step 3 - Determine the reference COM
        mReferenceCOM = GetReferenceCOM(components, componentLayout)

        ' Each component is laid out on its own layout. A cancel leaves the later components
        ' untouched, but Exit For still falls through to the row arrangement.
        For Each comp As UndirectedGraph(Of ChartVertex, ChartEdge) In components
            Dim layout As Layout(Of ChartVertex, ChartEdge) = componentLayout(comp)

            ' Step 4 - Do the layout
            DoForceDirectedLayout(comp, layout)
            If cancelMgr.IsCanceling Then Exit For

            ' Step 5 - Do axial alignment
            DoAxialAlignmentLayout(comp, layout)
            If cancelMgr.IsCanceling Then Exit For
        Next

        ' Step 6 - Arrange format with layout components into a "row" orientation
        ArrangeRowFormat(components, componentLayout)

ExitLabel:
        Exit Sub
ErrorLabel:
        ' On any runtime error the error is saved and shown, then control resumes at ExitLabel so
        ' the sub ends normally.
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InternalCompute", False)
        TheErrorManager().DisplaySavedErrAsException()
        Resume ExitLabel
    End Sub
#End Region

#Region "Methods that manipulate chart components"
    Private Function FindChartComponents() As List(Of UndirectedGraph(Of ChartVertex, ChartEdge))
        On Error GoTo ErrorLabel

        Dim cancelMgr As Services.ICancelManager = Services.CancelManager

        Dim componentMap As New Dictionary(Of ChartVertex, Integer) ' vertex -> component index

        Dim alg As New ConnectedComponentsAlgorithm(Of UndirectedChartGraph, ChartVertex, ChartEdge)(Me, mChartGraph, componentMap)
        alg.Compute()
        ' Returning Nothing relies on the caller checking cancellation before using the result, as
        ' InternalCompute does.
        If cancelMgr.IsCanceling Then Return Nothing

        ' After this call componentMap holds indices from 0 to mergedCompCount - 1, with all
        ' components that hold fixed vertices folded into one index.
        Dim mergedCompCount As Integer = MergeFixedComponents(alg.ComponentCount, componentMap)

        Dim components As New List(Of UndirectedGraph(Of ChartVertex, ChartEdge))(mergedCompCount)
        ' A single component reuses the whole chart graph instead of building a copy.
        If (mergedCompCount = 1) Then
            components.Add(mChartGraph)
        ElseIf (mergedCompCount > 1) Then
            ' Add in mergedCompCount empty graphs to fill directly in the right orientation
            For componentIdx As Integer = 0 To mergedCompCount - 1
                Dim comp As New UndirectedGraph(Of ChartVertex, ChartEdge)(False)
                components.Add(comp)
            Next

            ' Add the vertices
            For Each v As ChartVertex In mChartGraph.Vertices
                Dim componentIdx As Integer = componentMap.Item(v)
                Dim comp As UndirectedGraph(Of ChartVertex, ChartEdge) = components.Item(componentIdx)
                comp.AddVertex(v)
            Next

            ' Add the edges
            For Each e As ChartEdge In mChartGraph.Edges
                ' Both ends of an edge lie in the same connected component, and merging moves both
                ' ends together, so Vertex1's index alone picks the right graph.
                Dim componentIdx As Integer = componentMap.Item(e.Vertex1)
                Dim comp As UndirectedGraph(Of ChartVertex, ChartEdge) = components.Item(componentIdx)
                comp.AddEdge(e)
            Next

            ' Sort the components in descending order by number of vertices
            components.Sort(VertexCountComponentsComparer)
        End If

        FindChartComponents = components

ExitLabel:
        Exit Function
ErrorLabel:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "FindChartComponents", False)
        TheErrorManager().DisplaySavedErrAsException()
        Resume ExitLabel
    End Function

    '/// <summary>
    '/// Merges components that contain fixed vertices.
    '/// </summary>
    '/// <param name="compCount">Current count of components.</param>
    '/// <param name="vertexComponent">Caller's vertex-to-component index dictionary.  Upon exit,
    '/// this dictionary contains mappings appropriate for the component indexes returned in the method.</param>
    '/// <returns>Returns the new component count.</returns>
    '/// <remarks>
    '/// If a component contains a fixed vertex, then it should be considered one piece of a chart component.
    '/// This method merges all components that contain fixed vertices into one component.  This method updates
    '/// the <paramref name="vertexComponent"/> appropriately.
    '/// </remarks>
    Private Function MergeFixedComponents(ByVal compCount As Integer, ByVal vertexComponent As Dictionary(Of ChartVertex, Integer)) As Integer
        On Error GoTo ErrorLabel

        Dim count As Integer = 0

        ' Indexed by the component numbers from the connected-components pass, 0 to compCount - 1.
        Dim fixedComp(compCount) As Boolean
        For i As Integer = 0 To compCount - 1
            fixedComp(i) = False
        Next

        ' Determine which components contain fixed vertices
        For Each kvp As KeyValuePair(Of ChartVertex, Integer) In vertexComponent
            Dim v As ChartVertex = kvp.Key
            If IsFixedVertex(v) Then
                Dim compIdx As Integer = kvp.Value
                ' count tallies the distinct components that contain at least one fixed vertex;
                ' the flag check stops a component being counted twice.
                If (Not fixedComp(compIdx)) Then count += 1
                fixedComp(compIdx) = True
            End If
        Next

        ' No need to do merge
        If count < 2 Then Return compCount


        ' Create an old to new index map
        Dim oldToNew As New Dictionary(Of Integer, Integer)(compCount)
        ' Worked example: with compCount 5 and fixed vertices in components 1 and 3, oldToNew
        ' becomes 0→0, 1→1, 2→2, 3→1, 4→3, and the method returns 5 - 2 + 1 = 4.
        Dim firstFixedIdx As Integer = -1
        Dim foldedCount As Integer = 0
        For i As Integer = 0 To compCount - 1
            If fixedComp(i) Then
                If (firstFixedIdx = -1) Then
                    firstFixedIdx = i
                Else
                    ' Each later fixed component folds into firstFixedIdx, so every non-fixed
                    ' index after it shifts down by one more.
                    foldedCount += 1
                End If
                oldToNew(i) = firstFixedIdx
            Else
                oldToNew(i) = i - foldedCount
            End If
        Next

        ' Mod the vertex-to-index map
        For Each v As ChartVertex In mChartGraph.Vertices
            Dim oldIdx As Integer = vertexComponent.Item(v)
            Dim newIdx As Integer = oldToNew.Item(oldIdx)
            vertexComponent.Item(v) = newIdx
        Next

        ' The count fixed components collapse into one, leaving compCount - count + 1 components.
        MergeFixedComponents = compCount - count + 1

ExitLabel:
        Exit Function
ErrorLabel:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "MergeFixedComponents", False)
        TheErrorManager().DisplaySavedErrAsException()
        Resume ExitLabel
    End Function

    Private Function CompareComponentsByVertexCount( _
        ByVal comp1 As UndirectedGraph(Of ChartVertex, ChartEdge), _
        ByVal comp2 As UndirectedGraph(Of ChartVertex, ChartEdge) _
        ) As Integer
        ' A positive result puts comp2 first, so the sort is descending. For example, comparing a
        ' 3-vertex graph with a 5-vertex graph gives 2, and the 5-vertex graph comes first.
        Dim comp As Integer = comp2.VertexCount - comp1.VertexCount
        ' Equal vertex counts fall back to the edge count, again in descending order.
        If (comp = 0) Then comp = comp2.EdgeCount - comp1.EdgeCount
        Return comp
    End Function
#End Region

#Region "Methods that attempt to calculate the reference center of mass"
    ''' <summary>
    ''' Gives each component its own Layout holding the entries read from mChartLayout for its
    ''' vertices and edges, so components can be laid out separately. A single component simply gets
    ''' mChartLayout itself.
    ''' </summary>
    Private Function PartitionChartLayout(ByVal components As List(Of UndirectedGraph(Of ChartVertex, ChartEdge))) As Dictionary(Of UndirectedGraph(Of ChartVertex, ChartEdge), Layout(Of ChartVertex, ChartEdge))
        On Error GoTo ErrorLabel

        Dim cancelMgr As Services.ICancelManager = Services.CancelManager

        Dim componentLayout As New Dictionary(Of UndirectedGraph(Of ChartVertex, ChartEdge), Layout(Of ChartVertex, ChartEdge))

        If (components.Count = 1) Then
            componentLayout.Item(components(0)) = mChartLayout
        ElseIf (components.Count > 1) Then
            For i As Integer = 0 To components.Count - 1
                ' Make sure the cancel can happen here
                If cancelMgr.IsCanceling Then Return componentLayout
                Dim comp As UndirectedGraph(Of ChartVertex, ChartEdge) = components(i)

                Dim layout As New Layout(Of ChartVertex, ChartEdge)
                componentLayout.Item(comp) = layout

                ' Vertices
                For Each v As ChartVertex In comp.Vertices
                    layout(v) = mChartLayout(v)
                Next

                ' Edges
                For Each e As ChartEdge In comp.Edges
                    layout(e) = mChartLayout(e)
                Next
            Next
        End If

        PartitionChartLayout = componentLayout

ExitLabel:
        Exit Function
ErrorLabel:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "PartitionChartLayout", False)
        TheErrorManager().DisplaySavedErrAsException()
        Resume ExitLabel
    End Function

    ''' <summary>
    ''' Averages the vertex centres of components(0), the largest component after sorting; for
    ''' example, centres (0,0), (10,0) and (20,30) give (10,10). It is called once before layout to
    ''' record the reference and again in ArrangeRowFormat to measure drift.
    ''' </summary>
    Private Function GetReferenceCOM( _
        ByVal components As List(Of UndirectedGraph(Of ChartVertex, ChartEdge)), _
        ByVal componentLayout As Dictionary(Of UndirectedGraph(Of ChartVertex, ChartEdge), Layout(Of ChartVertex, ChartEdge)) _
        ) As Point
        On Error GoTo ErrorLabel

        Dim comp As UndirectedGraph(Of ChartVertex, ChartEdge) = components(0)
        Dim referenceLayout As Layout(Of ChartVertex, ChartEdge) = componentLayout(components(0))

        ' Calculate the reference COM using the first component:
        ' the average of the centers in the reference component.
        Dim comX As Double = 0
        Dim comY As Double = 0
        For Each v As ChartVertex In comp.Vertices
            Dim vLayout As VertexLayout = referenceLayout(v)
            comX += vLayout.CenterX
            comY += vLayout.CenterY
        Next
        Dim vertexCount As Double = comp.VertexCount
        comX /= vertexCount
        comY /= vertexCount

        Dim com As New Point(comX, comY)

        GetReferenceCOM = com

ExitLabel:
        Exit Function
ErrorLabel:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "GetReferenceCOM", False)
        TheErrorManager().DisplaySavedErrAsException()
        Resume ExitLabel
    End Function
#End Region

#Region "Force-directed and overlap removal"
    Private Sub DoForceDirectedLayout( _
        ByVal component As UndirectedGraph(Of ChartVertex, ChartEdge), _
        ByVal layout As Layout(Of ChartVertex, ChartEdge) _
        )
        On Error GoTo ErrorLabel

        Dim cancelMgr As Services.ICancelManager = Services.CancelManager

        Dim peacock As New PeacockLayoutAlgorithm(Of UndirectedGraph(Of ChartVertex, ChartEdge), ChartVertex, ChartEdge)(Me, component, layout)
        peacock.ClassicMode = False
        ' Alignment is left off here because DoAxialAlignmentLayout runs it as a separate step
        ' afterwards.
        peacock.AxialAlignment = False
        peacock.MaxIterations = intMaxIterations
        peacock.TargetLength = mSettings.TargetLength

        ' Mark the fixed vertices
        For Each v As ChartVertex In component.Vertices
            If IsFixedVertex(v) Then
                ' Only vertices that IsFixedVertex reports as fixed are marked; all others are
                ' left to the algorithm.
                peacock.SetFixedVertex(v, True)
            End If
        Next

        peacock.Compute()
        If cancelMgr.IsCanceling Then Return

ExitLabel:
        Exit Sub
ErrorLabel:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "DoForceDirectedLayout", False)
        TheErrorManager().DisplaySavedErrAsException()
        Resume ExitLabel
    End Sub

    ''' <summary>
    ''' Removes overlaps with FSAAlgorithm using each vertex's bounding box. It passes the origin
    ''' dictionary in, reads the rectangles back from that same dictionary, and writes their centres
    ''' into the layout.
    ''' </summary>
    Private Sub DoForceScanPlacement( _
        ByVal component As UndirectedGraph(Of ChartVertex, ChartEdge), _
        ByVal layout As Layout(Of ChartVertex, ChartEdge) _
        )
        On Error GoTo ErrorLabel

        ' Get the bounding boxes
        Dim origin As New Dictionary(Of ChartVertex, Rect)
        For Each v As ChartVertex In component.Vertices
            Dim vl As VertexLayout = layout.Geometry(v)
            Dim bounds As Rect = vl.BoundingBox
            origin(v) = bounds
        Next
        Dim parameter As New OverlapRemovalParameters()
        Dim fsaAlg As New FSAAlgorithm(Of ChartVertex)(origin, parameter)

        ' Method cannot be canceled cooperatively
        fsaAlg.Compute()

        ' Set the centers back  into the layout
        For Each kvp As KeyValuePair(Of ChartVertex, Rect) In origin
            Dim v As ChartVertex = kvp.Key
            Dim bounds As Rect = kvp.Value
            Dim center As Point = bounds.GetCenter()
            layout.SetCenter(v, center)
        Next

ExitLabel:
        Exit Sub
ErrorLabel:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "DoForceScanPlacement", False)
        TheErrorManager().DisplaySavedErrAsException()
        Resume ExitLabel
    End Sub

    Private Sub DoAxialAlignmentLayout( _
        ByVal component As UndirectedGraph(Of ChartVertex, ChartEdge), _
        ByVal layout As Layout(Of ChartVertex, ChartEdge) _
        )
        On Error GoTo ErrorLabel

        Dim cancelMgr As Services.ICancelManager = Services.CancelManager

        ' Determine if there's exactly one fixed vertex
        Dim fixedV As ChartVertex = Nothing
        ' Counting stops at two because only the difference between none, one and several fixed
        ' vertices matters.
        Dim fixedCount As Integer = 0
        For Each v As ChartVertex In component.Vertices
            If IsFixedVertex(v) Then
                fixedV = v
                fixedCount += 1
                If (fixedCount > 1) Then Exit For ' short circuit the loop
            End If
        Next
        ' With no fixed vertex the alignment runs freely, and with exactly one that vertex is
        ' handed to the algorithm; with two or more the step is skipped.
        If (fixedCount < 2) Then
            Dim axialAlg As New AxialAlignmentLayoutAlgorithm(Of UndirectedGraph(Of ChartVertex, ChartEdge), ChartVertex, ChartEdge)(Me, component, layout)
            If (fixedCount = 1) Then axialAlg.FixedVertex = fixedV
            axialAlg.Compute()
            If cancelMgr.IsCanceling Then Return
        Else
            ' Don't do axial alignments if there is > 1 fixed vertex
            ' The alignment here requires that we know the general direction of the chart
            ' (determined by a single fixed vertex).
        End If

ExitLabel:
        Exit Sub
ErrorLabel:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "DoAxialAlignmentLayout", False)
        TheErrorManager().DisplaySavedErrAsException()
        Resume ExitLabel
    End Sub

    Private Function IsFixedVertex(ByVal v As ChartVertex) As Boolean
        On Error GoTo ErrorLabel

        Dim isFixed As Boolean = False
        ' A missing key and a False value both yield not fixed.
        If Not mFixedVertices.TryGetValue(v, isFixed) Then isFixed = False

        IsFixedVertex = isFixed

ExitLabel:
        Exit Function
ErrorLabel:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "IsFixedVertex", False)
        TheErrorManager().DisplaySavedErrAsException()
        Resume ExitLabel
    End Function

    ''' <summary>
    ''' True if any vertex of the component is fixed; an empty component yields False. After
    ''' MergeFixedComponents, at most one component can return True.
    ''' </summary>
    Private Function IsFixedComponent(ByVal comp As UndirectedGraph(Of ChartVertex, ChartEdge)) As Boolean
        On Error GoTo ErrorLabel

        For Each v As ChartVertex In comp.Vertices
            If IsFixedVertex(v) Then
                Return True
            End If
        Next

        IsFixedComponent = False

ExitLabel:
        Exit Function
ErrorLabel:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "IsFixedComponent", False)
        TheErrorManager().DisplaySavedErrAsException()
        Resume ExitLabel
    End Function
#End Region

#Region "Row and Column orientation"
    ''' <summary>
    ''' Lines components up left to right in sort order with their tops at y = 0. It then moves the
    ''' whole row by one shared vector and finally slides it vertically into a gap from
    ''' mAvoidRangeList.
    ''' </summary>
    Private Sub ArrangeRowFormat( _
        ByVal components As List(Of UndirectedGraph(Of ChartVertex, ChartEdge)), _
        ByVal componentLayout As Dictionary(Of UndirectedGraph(Of ChartVertex, ChartEdge), Layout(Of ChartVertex, ChartEdge)) _
        )
        On Error GoTo ErrorLabel

        Dim top As Double = 0
        Dim totalHeight As Double = top

        Dim compX As Double = 0
        Dim offset As Double = mComponentOffset

        Dim hasFixedComponent As Boolean = False
        Dim fixedAnchor As New Vector()

        For i As Integer = 0 To components.Count - 1
            Dim comp As UndirectedGraph(Of ChartVertex, ChartEdge) = components(i)
            Dim layout As Layout(Of ChartVertex, ChartEdge) = componentLayout(comp)

            Dim bounds As Rect = layout.BoundingBox()
            ' Moves the top-left corner of this component's bounding box to (compX, top). With
            ' offset 80 and widths 100 and 50, the first two left edges land at 0 and 180, and a
            ' third component would start at 310.
            Dim deltaV As New Vector(compX - bounds.Left, top - bounds.Top)

            ' Anchor to the fixed component
            If IsFixedComponent(comp) Then
                hasFixedComponent = True
                ' The negated shift undoes this component's move, so translating everything by
                ' fixedAnchor later returns the fixed component to where it started and carries
                ' the rest with it.
                fixedAnchor.X = -deltaV.X
                fixedAnchor.Y = -deltaV.Y
            End If

            layout.Translate(deltaV)
            compX += bounds.Width + offset
            ' Row height is that of the tallest component, since all tops share y = 0.
            totalHeight = Math.Max(totalHeight, bounds.Height)
        Next

        '
        ' Determine the amount to move the virtual stack so that the current reference COM
        ' can remain the same
        '
        Dim distance As Vector = fixedAnchor
        If (Not hasFixedComponent) Then
            ' Default orientation
            Dim currentReferenceCOM As Point = GetReferenceCOM(components, componentLayout)
            distance.X = mReferenceCOM.X - currentReferenceCOM.X
            distance.Y = mReferenceCOM.Y - currentReferenceCOM.Y
        End If
        ' top follows the row's new top after the shared translation, so FindBestGap sees current
        ' coordinates.
        top += distance.Y
        totalHeight += distance.Y

        For Each comp As UndirectedGraph(Of ChartVertex, ChartEdge) In components
            Dim layout As Layout(Of ChartVertex, ChartEdge) = componentLayout(comp)
            layout.Translate(distance)
        Next

        ' Determine the best gap to fit in
        Dim y2 As Double = mAvoidRangeList.FindBestGap(top, totalHeight)
        ' FindBestGap returns a top coordinate, and the difference from the current top is applied
        ' to every component; a zero difference skips the extra pass.
        Dim gapShift As Double = y2 - top
        If (gapShift <> 0) Then
            Dim vectorDown As New Vector(0, gapShift)
            For Each comp As UndirectedGraph(Of ChartVertex, ChartEdge) In components
                Dim layout As Layout(Of ChartVertex, ChartEdge) = componentLayout(comp)
                layout.Translate(vectorDown)
            Next
        End If

ExitLabel:
        Exit Sub
ErrorLabel:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "ArrangeRowFormat", False)
        TheErrorManager().DisplaySavedErrAsException()
        Resume ExitLabel
    End Sub
#End Region

End Class

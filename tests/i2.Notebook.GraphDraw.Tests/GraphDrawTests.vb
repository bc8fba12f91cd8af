Imports System.Linq
Imports i2.Notebook.GraphDraw
Imports i2.Notebook.GraphPack
Imports Interop.cyriRo
Imports Xunit

' The layouts of i2.Notebook.GraphDraw, on charts of the chart engine stand-in as the planar
' layouts drive them, and on graphs built in the library's own types.
Public Class GraphDrawTests

    Private ReadOnly mobjChart As ChartEngine.Chart

    Public Sub New()
        GmpSingletons.TheGraphManager().Initialise()
        mobjChart = CType(New ChartEngine.Application().Charts.Add(""), ChartEngine.Chart)
    End Sub

    Private Function Icon(ByVal Label As String) As LNEnd
        Return mobjChart.CreateIcon(mobjChart.CurrentIconStyle, 0, 0, Label, "")
    End Function

    Private Function Link(ByVal End1 As LNEnd, ByVal End2 As LNEnd) As LNLink
        Return mobjChart.CreateLink(mobjChart.CurrentLinkStyle, End1, End2, End1.Label & End2.Label)
    End Function

    ' A above B1, B2, B3 above C, a link A-C past them, and Z on its own.
    Private Function Diamond() As Dictionary(Of String, LNEnd)
        Dim ends = "A B1 B2 B3 C Z".Split(" "c).ToDictionary(Function(s) s, Function(s) Icon(s))
        For Each b In {"B1", "B2", "B3"}
            Link(ends("A"), ends(b))
            Link(ends(b), ends("C"))
        Next
        Link(ends("A"), ends("C"))
        Return ends
    End Function

    <Theory>
    <InlineData(True, "5 1")>
    <InlineData(False, "6")>
    Sub AChartBecomesGraphs(ByVal Components As Boolean, ByVal NodeCounts As String)
        Dim ends = Diamond()
        Dim graphs = GmpSingletons.TheGmpChartManager().MakeChartGraphs(mobjChart, Components, False)
        Assert.Equal(NodeCounts, String.Join(" ", graphs.Cast(Of GmpGraph)().Select(Function(g) g.NodeCount)))
        Dim first = graphs.Cast(Of GmpGraph)().First()
        Assert.Same(mobjChart, first.GraphProp)
        Assert.Equal(7, first.EdgeCount)
        Assert.Contains(ends("A"), first.Nodes.Cast(Of GmpNode)().Select(Function(n) CType(first.NodeProp(n), LNEnd)))
    End Sub

    <Fact> Sub SendingToTheChartResumesRedrawWhenItFails()
        Link(Icon("A"), Icon("B"))
        Dim graphs = GmpSingletons.TheGmpChartManager().MakeChartGraphs(mobjChart, True, False)
        Dim group As New GdpLayoutGroup
        group.Initialise(graphs, True)
        ' A node with no chart item behind it cannot be sent.
        graphs.Cast(Of GmpGraph)().First().CreateNode()
        Assert.ThrowsAny(Of Exception)(Sub() group.SendToChart())
        Assert.Equal(0, mobjChart.RedrawSuspendCount)
    End Sub

    <Fact> Sub RankLayoutWritesPositionsAndCornersToTheChart()
        Dim ends = Diamond()
        Dim graphs = GmpSingletons.TheGmpChartManager().MakeChartGraphs(mobjChart, True, False)
        Dim group As New GdpLayoutGroup
        group.Initialise(graphs, True)
        For Each g As GmpGraph In graphs
            Dim rank As New GdpRankLayout With {.LayerSeparation = 100, .NodeSeparation = 100}
            Assert.True(rank.DoLayout(g, group.Layout(g)))
        Next
        group.ArrangeLinear(0, 0, 80)
        group.SendToChart()

        ' Layers run downwards an equal step apart; the link past the middle layer bends round it.
        Dim y = Function(s As String) ends(s).Y
        Assert.True(y("B1") > y("A"))
        Assert.Equal(y("B1"), y("B2"))
        Assert.Equal(y("B1"), y("B3"))
        Assert.Equal(2 * (y("B1") - y("A")), y("C") - y("A"))
        Assert.Equal(3, {"B1", "B2", "B3"}.Select(Function(s) ends(s).X).Distinct().Count())
        Dim longLink = mobjChart.Links(ChartItemSelectionMask.ChartItemsAll, 0).Cast(Of LNLink)().Single(Function(l) l.Label = "AC")
        Assert.Equal(1, longLink.CornerCount)
        Assert.Equal(y("B1"), longLink.Corner(0).Y)
        Assert.DoesNotContain(longLink.Corner(0).X, {"B1", "B2", "B3"}.Select(Function(s) ends(s).X))
    End Sub

    <Fact> Sub RankLayoutBreaksACycleByTurningOneEdge()
        Dim g = GraphPackTests.Build(4, "1-2 2-3 3-4 4-1")
        Dim layout As New GdpLayout
        layout.Initialise(g, False)
        Assert.True(New GdpRankLayout With {.LayerSeparation = 100, .NodeSeparation = 50}.DoLayout(g, layout))
        Dim steps = g.Edges.Cast(Of GmpEdge)().Select(Function(e) layout.NodeY(e.Target) - layout.NodeY(e.Source)).OrderBy(Function(d) d).ToList()
        Assert.Equal({-300.0, 100, 100, 100}, steps)
    End Sub

    ' Every edge of the drawing as the straight pieces through its bends.
    Private Shared Function Segments(ByVal g As GmpGraph, ByVal layout As GdpLayout) As List(Of (GmpEdge, GmpPoint, GmpPoint))
        Dim result As New List(Of (GmpEdge, GmpPoint, GmpPoint))
        For Each e As GmpEdge In g.Edges
            Dim points As New List(Of GmpPoint) From {layout.NodePoint(e.Source)}
            For i = 1 To layout.BendCount(e) : points.Add(layout.BendPoint(e, i)) : Next
            points.Add(layout.NodePoint(e.Target))
            For i = 0 To points.Count - 2 : result.Add((e, points(i), points(i + 1))) : Next
        Next
        Return result
    End Function

    Private Shared Function Side(ByVal a As GmpPoint, ByVal b As GmpPoint, ByVal c As GmpPoint) As Integer
        Return Math.Sign((b.x - a.x) * (c.y - a.y) - (b.y - a.y) * (c.x - a.x))
    End Function

    ' Pairs of pieces of different edges that cross each other away from their ends.
    Private Shared Function Crossings(ByVal g As GmpGraph, ByVal layout As GdpLayout) As Integer
        Dim s = Segments(g, layout)
        Dim count = 0
        For i = 0 To s.Count - 1
            For j = i + 1 To s.Count - 1
                If s(i).Item1 IsNot s(j).Item1 AndAlso
                   Side(s(i).Item2, s(i).Item3, s(j).Item2) * Side(s(i).Item2, s(i).Item3, s(j).Item3) < 0 AndAlso
                   Side(s(j).Item2, s(j).Item3, s(i).Item2) * Side(s(j).Item2, s(j).Item3, s(i).Item3) < 0 Then count += 1
            Next
        Next
        Return count
    End Function

    <Theory>
    <InlineData("Tree")>
    <InlineData("Cycle")>
    <InlineData("K4")>
    <InlineData("Wheel")>
    <InlineData("Planar8")>
    Sub PlanarRankLayoutDrawsAPlanarGraphWithoutCrossings(ByVal name As String)
        Dim g = GraphPackTests.Named(name)
        Dim layout As New GdpLayout
        layout.Initialise(g, False)
        Assert.True(New GdpPlanarRankLayout With {.LayerSeparation = 100, .NodeSeparation = 50}.DoLayout(g, layout))
        Assert.Equal(0, Crossings(g, layout))
        ' Linked nodes sit on different layers, every layer a whole step from the first.
        Assert.All(g.Edges.Cast(Of GmpEdge)(), Sub(e) Assert.NotEqual(layout.NodeY(e.Source), layout.NodeY(e.Target)))
        Assert.All(g.Nodes.Cast(Of GmpNode)(), Sub(n) Assert.Equal(0.0, layout.NodeY(n) Mod 100))
    End Sub

    <Fact> Sub PlanarRankLayoutEmbedsANonPlanarGraph()
        Dim g = GraphPackTests.Named("K33")
        Dim layout As New GdpLayout
        layout.Initialise(g, False)
        Assert.True(New GdpPlanarRankLayout With {.LayerSeparation = 100, .NodeSeparation = 50, .EmbedNonPlanar = True}.DoLayout(g, layout))
        Assert.Equal(6, g.Nodes.Cast(Of GmpNode)().Select(Function(n) (layout.NodeX(n), layout.NodeY(n))).Distinct().Count())
        Assert.InRange(Crossings(g, layout), 1, 3)
    End Sub

    ' The shift layout on triconnected planar maps: every node on its own grid point, no links
    ' crossing, and no message box (any that opens is closed and recorded).
    <Theory>
    <InlineData("K4")>
    <InlineData("Cube")>
    Sub ShiftLayoutDrawsATriconnectedPlanarMapOnDistinctPointsWithoutCrossings(ByVal name As String)
        Dim g = GraphPackTests.Named(name, True)
        Dim layout As New GdpLayout
        layout.Initialise(g, False)
        Dim boxes As New List(Of String)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                           boxes.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(box)))
                                           box.Close()
                                       Next
                                   End Sub
            timer.Start()
            Call New GdpShiftLayout().DoLayout(g, layout)
        End Using
        Assert.Empty(boxes)
        Assert.Equal(g.NodeCount, g.Nodes.Cast(Of GmpNode)().Select(Function(n) (layout.NodeX(n), layout.NodeY(n))).Distinct().Count())
        Assert.Equal(0, Crossings(g, layout))
    End Sub

    <Fact> Sub LinkLabelsGoWhereTheyAreFarthestFromTheOthers()
        ' The first label goes in the middle of the straight link A-B, at (0, 50). The bent link
        ' C-D has a long piece whose middle lies 40 from it and a short one 60 away: it takes the
        ' short one.
        Dim a = mobjChart.CreateIcon(mobjChart.CurrentIconStyle, 0, 0, "A", "")
        Dim b = mobjChart.CreateIcon(mobjChart.CurrentIconStyle, 0, 100, "B", "")
        Dim c = mobjChart.CreateIcon(mobjChart.CurrentIconStyle, -100, 50, "C", "")
        Dim d = mobjChart.CreateIcon(mobjChart.CurrentIconStyle, 100, 50, "D", "")
        Dim straight = Link(a, b)
        Dim bent = Link(c, d)
        bent.AddCorner(0)
        bent.Corner(0).Move(20, 50)
        straight.LabelSegment = 3 : straight.LabelPos = 10
        GdpSingletons.TheGdpChartManager().ArrangeLinkLabels(mobjChart)
        Assert.Equal({0, 50, 1, 50}, {straight.LabelSegment, straight.LabelPos, bent.LabelSegment, bent.LabelPos})
    End Sub

    ' Two nodes with no link between them: every layout places both, on different points.
    <Theory>
    <InlineData("Rank")>
    <InlineData("PlanarRank")>
    <InlineData("Shift")>
    <InlineData("Domino")>
    Sub LayoutsPlaceTwoUnlinkedNodesApart(ByVal name As String)
        Dim g As New GmpGraph
        g.CreateNode(1) : g.CreateNode(2)
        Dim layout As New GdpLayout
        layout.Initialise(g, False)
        Select Case name
            Case "Rank" : Assert.True(New GdpRankLayout With {.LayerSeparation = 100, .NodeSeparation = 50}.DoLayout(g, layout))
            Case "PlanarRank" : Assert.True(New GdpPlanarRankLayout With {.LayerSeparation = 100, .NodeSeparation = 50}.DoLayout(g, layout))
            Case "Shift" : Call New GdpShiftLayout().DoLayout(g, layout)
            Case "Domino" : Call New GdpDominoLayout With {.GridSize = 100}.DoLayout(g, layout)
        End Select
        Assert.Equal(2, g.Nodes.Cast(Of GmpNode)().Select(Function(n) (layout.NodeX(n), layout.NodeY(n))).Distinct().Count())
    End Sub

    ' The orthogonal layout (a Friend class, so reached by reflection) on a wheel: the hub is the
    ' left contact of each rim node after the first, and each goes above its own exit from the
    ' hub, one column further left, rather than all in the first one's column.
    <Fact> Sub OrthoLayoutPutsEachNodeOfAFanAboveItsExitFromTheHub()
        Dim g = GraphPackTests.Build(8, "1-2 1-3 1-4 1-5 1-6 1-7 1-8 2-3 3-4 4-5 5-6 6-7 7-8 8-2", True)
        Dim layout As New GdpLayout
        layout.Initialise(g, False)
        Dim t = GetType(GdpLayout).Assembly.GetType("i2.Notebook.GraphDraw.GdpOrthoLayout")
        t.GetMethod("DoLayout").Invoke(Activator.CreateInstance(t), New Object() {g, layout})
        Assert.Equal({500.0, 400, 300, 200}, g.Nodes.Cast(Of GmpNode)().Skip(3).Take(4).Select(Function(n) layout.NodeX(n)))
    End Sub

    <Fact> Sub RandomNumbersFollowTheParkMillerSequence()
        Dim random As New TppRandomManager
        random.Seed(1)
        Assert.Equal({48271, 182605794, 1291394886, 1914720637, 2078669041}, Enumerable.Range(0, 5).Select(Function(i) random.Random(0, Integer.MaxValue)))
        ' RandomReal scales the same sequence into the unit interval.
        random.Seed(1)
        Dim reals As Single() = {random.RandomReal(), random.RandomReal()}
        Assert.Equal({48271 * 4.656613E-10F, 182605794 * 4.656613E-10F}, reals)
    End Sub
End Class

Imports i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums
Imports Interop.cyriRo
Imports Xunit

Public Class LayoutTests

    ''' <summary>Events and the dated link between the theme lines are put in columns an item separation apart,
    ''' in time order, right of the theme lines' icons, which stay.</summary>
    <Fact> Sub OrderedLayoutSpacesTheItemsEvenlyInTimeOrder()
        Dim chart = Imported("timeline.xml")
        RunLayout("Temporal.OrderedLayout.7")
        Dim xs = Positions(chart), threat = Items(chart).OfType(Of LNLink).Single().XPosition
        Assert.Equal({0, 0}, Items(chart).OfType(Of LNTheme).Select(Function(t) t.X))
        Assert.Equal(95, xs(1) - xs(0))
        Assert.Equal(95, xs(3) - xs(2))
        Assert.InRange(threat, xs(1) + 40, xs(2) - 40)
        Assert.InRange(xs(0), 16, 100)
    End Sub

    ''' <summary>Only the items in range are laid out; those before it stay, those after it move with it.</summary>
    <Theory>
    <InlineData(i2tlApplyToOptionsEnum.i2tlAptSelection)>
    <InlineData(i2tlApplyToOptionsEnum.i2tlAptSpecifiedPeriod)>
    Sub OrderedLayoutAppliesToTheChosenRange(applyTo As i2tlApplyToOptionsEnum)
        Dim chart = Timeline(0, 10, 20, 21, 40)
        Items(chart)(1).Selected = True : Items(chart)(2).Selected = True : Items(chart)(3).Selected = True
        Dim before = Positions(chart)
        RunLayout("Temporal.OrderedLayout.7", Sub(p)
                                                   p.ApplyTo = applyTo
                                                   p.SpecifiedPeriodFrom = Start.AddHours(5)
                                                   p.SpecifiedPeriodTo = Start.AddHours(30)
                                               End Sub)
        Dim xs = Positions(chart), steps = Gaps(xs)
        Assert.Equal(before(0), xs(0))
        Assert.Equal(before(1), xs(1))
        Assert.Equal(steps(1), steps(2))
        Assert.Equal(before(4) - before(3), xs(4) - xs(3))
    End Sub

    ''' <summary>Items of one time share a column, even where a wide one moves the column right; an item of an
    ''' earlier time keeps its own column.</summary>
    <Fact> Sub OrderedLayoutMovesAWidenedColumnWithoutTheItemBeforeIt()
        Dim chart = Timeline(0, 1)
        Dim wide = chart.CreateBox(chart.CurrentBoxStyle, chart.PositionAtDateTime(Start.AddHours(1)) + 1, 200, "Wide", "", 400, 40)
        wide.DateTime = Start.AddHours(1) : wide.DateSet = True : wide.TimeSet = True : wide.Ordered = True
        RunLayout("Temporal.OrderedLayout.7")
        Dim xs = Items(chart).Select(Function(i) CType(i, LNEnd).X).ToArray()
        Assert.Equal(xs(1), xs(2))
        Assert.True(xs(0) < xs(1), String.Join(",", xs))
    End Sub

    <Fact> Sub TooSmallASelectionAsksAndStopsOnNo()
        Dim chart = Timeline(0, 10, 20)
        Items(chart)(1).Selected = True
        Dim before = Positions(chart)
        Dim asked = RunLayout("Temporal.OrderedLayout.7", Sub(p) p.ApplyTo = i2tlApplyToOptionsEnum.i2tlAptSelection, "No")
        Assert.Contains("at least two items selected", Assert.Single(asked))
        Assert.Equal(before, Positions(chart))
    End Sub

    <Fact> Sub IncrementalLayoutLaysOutOnlyTheItemsImportedLast()
        Dim chart = Imported("timeline.xml")
        Dim lastBefore = Items(chart).Max(Function(i) i.Id)
        Imported("later.xml", chart)
        Dim before = Positions(chart)
        Dim plugin = HostExample.Host.Create("Temporal.OrderedLayout.7")
        CType(plugin, Ii2IncrementalLayout).FirstChartItemId = lastBefore
        CType(plugin, Ii2IncrementalLayout).LayoutIncrementally = True
        Answering("OK", Sub() CType(plugin, Ii2SyncCommand).DoCommand())
        Dim xs = Positions(chart)
        Assert.Equal(before.Take(5), xs.Take(5))
        Assert.Equal(95, xs(5) - xs(4))
        Assert.False(CType(plugin, Ii2IncrementalLayout).LayoutIncrementally)
    End Sub

    ''' <summary>The chart reader, laying out incrementally with LayOutSingleItem, reads the one imported item
    ''' when it is the last of the range or the range's only item.</summary>
    <Theory>
    <InlineData(3)>
    <InlineData(1)>
    Sub IncrementalReadFindsAnImportedItemAtTheEndOfTheRange(count As Integer)
        Dim chart = Timeline(Enumerable.Range(0, count).Select(Function(i) i * 10.0).ToArray())
        Dim options As New Interop.i2PropertyBags.CPropertyBagClass
        options.WriteProperty("LayoutIncrementally", True)
        options.WriteProperty("FirstImportedItemId", Items(chart).Last().Id - 1)
        options.WriteProperty("LayOutSingleItem", True)
        Dim layouts = GetType(Global.i2.Notebook.Layouts.Temporal.GroupedByTimeLayout).Assembly
        Dim reader As Object = Activator.CreateInstance(layouts.GetType("i2.Notebook.Layouts.Temporal.i2ChartReader"))
        Dim graph As Object = Activator.CreateInstance(layouts.GetType("i2.Notebook.Layouts.Temporal.i2GLGraph"))
        reader.Chart = chart : reader.Graph = graph : reader.Options = options
        reader.ReadChart()
        Assert.Equal(1, CInt(graph.Count))
    End Sub

    ''' <summary>Animation is turned on only by saved settings; the animated writer ends where the plain one does.</summary>
    <Fact> Sub AnimatedLayoutEndsWhereThePlainOneDoes()
        Dim plain = Timeline(0, 1, 30, 31)
        RunLayout("Temporal.OrderedLayout.7")
        Dim animated = Timeline(0, 1, 30, 31)
        Const key = "Temporal.OrderedLayout.7.AnimateTest"
        Dim plugin = HostExample.Host.Create("Temporal.OrderedLayout.7")
        HostExample.Host.SaveSettings(plugin, key)
        Dim file = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "HostExample", key & ".settings")
        Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Dim settings As Hashtable
        Using stream = IO.File.OpenRead(file) : settings = CType(formatter.Deserialize(stream), Hashtable) : End Using
        settings("Animate") = True
        Using stream = IO.File.Create(file) : formatter.Serialize(stream, settings) : End Using
        HostExample.Host.RestoreSettings(plugin, key)
        IO.File.Delete(file)
        Answering("OK", Sub() CType(plugin, Ii2SyncCommand).DoCommand())
        Assert.Equal(Gaps(Positions(plain)), Gaps(Positions(animated)))
    End Sub

    ''' <summary>Controlling items are spaced in proportion to their times: at the fastest rate, at 64 units per
    ''' timescale period, or across the given width (10 inches, 800 units).</summary>
    <Theory>
    <InlineData(i2tlWidthOptionsEnum.i2tlWidMinimise, 0)>
    <InlineData(i2tlWidthOptionsEnum.i2tlWidSpecifyTimescale, 64)>
    <InlineData(i2tlWidthOptionsEnum.i2tlWidSpecifyWidth, 0)>
    Sub ProportionalLayoutSpacesItemsByTime(width As i2tlWidthOptionsEnum, perHour As Integer)
        Dim chart = Timeline(0, 1, 3, 7)
        RunLayout("Temporal.ProportionalLayout.7", Sub(p)
                                                        p.WidthSetting = width
                                                        p.SpecifiedTimescale = i2tlTimescaleOptionsEnum.i2tlTmsHours
                                                        p.SpecifiedWidth = 10
                                                    End Sub)
        Dim xs = Positions(chart), rate = (xs(1) - xs(0)) / 1.0
        Assert.InRange((xs(2) - xs(1)) / 2.0, rate - 1.0, rate + 1.0)
        Assert.InRange((xs(3) - xs(2)) / 4.0, rate - 1.0, rate + 1.0)
        If perHour > 0 Then Assert.Equal(perHour, CInt(rate))
        If width = i2tlWidthOptionsEnum.i2tlWidSpecifyWidth Then Assert.InRange(xs(3) - xs(0) + 80, 798, 802)
    End Sub

    ''' <summary>An item joins the group of the item before it when it is within the interval of it; items of a group
    ''' are an item separation apart, groups further.</summary>
    <Theory>
    <InlineData(i2tlTimescaleOptionsEnum.i2tlTmsHours, "0112")>
    <InlineData(i2tlTimescaleOptionsEnum.i2tlTmsDays, "0001")>
    Sub GroupedByTimeLayoutGroupsByInterval(interval As i2tlTimescaleOptionsEnum, groups As String)
        Dim chart = Timeline(0, 2, 3, 48)
        RunLayout("Temporal.GroupedByTimeLayout.7", Sub(p) p.GroupIntervalTimescale = interval)
        Dim steps = Gaps(Positions(chart))
        For i = 0 To 2
            If groups(i) = groups(i + 1) Then Assert.Equal(95, steps(i)) Else Assert.True(steps(i) > 95, String.Join(",", steps))
        Next
    End Sub

    <Fact> Sub GroupedByTimeLayoutNeedsTwoControllingItems()
        Dim chart = Timeline(0, 5)
        Items(chart)(1).Ordered = False
        Dim before = Positions(chart)
        Dim said = RunLayout("Temporal.GroupedByTimeLayout.7")
        Assert.Contains("at least 2 controlling items", Assert.Single(said))
        Assert.Equal(before, Positions(chart))
    End Sub

    ''' <summary>Themes are spaced the separation apart (0.592 inch) in order and their icons aligned to the leftmost.</summary>
    <Fact> Sub ThemeLayoutSpacesAndAlignsTheThemeLines()
        Dim chart As LNChart = HostExample.Host.App.Charts.Add("")
        Dim t1 = chart.CreateTheme(chart.CurrentThemeStyle, 50, 100, "T1", "")
        Dim t2 = chart.CreateTheme(chart.CurrentThemeStyle, 90, 120, "T2", "")
        Dim t3 = chart.CreateTheme(chart.CurrentThemeStyle, 70, 400, "T3", "")
        RunLayout("Temporal.ThemeLayout.7")
        Assert.Equal({50, 50, 50}, {t1.X, t2.X, t3.X})
        Assert.Equal(100, t1.Y)
        Assert.InRange(t2.Y - t1.Y, 47, 48)
        Assert.InRange(t3.Y - t2.Y, 47, 48)
    End Sub

    ''' <summary>An item across a page's right edge moves onto the next page and the items after it move with it,
    ''' also where the edge is pages beyond the last item's; pages are added, and a box under a moved item grows to
    ''' keep covering it.</summary>
    <Fact> Sub PrintLayoutMovesItemsOffPageEdges()
        Dim chart As LNChart = HostExample.Host.App.Charts.Add("")
        Dim first = chart.CreateEvent(chart.CurrentEventStyle, 100, 200, "A", "")
        Dim across = chart.CreateEvent(chart.CurrentEventStyle, 640, 200, "B", "")
        Dim after = chart.CreateEvent(chart.CurrentEventStyle, 900, 200, "C", "")
        Dim farAcross = chart.CreateEvent(chart.CurrentEventStyle, 1800, 200, "D", "")
        Dim box = chart.CreateBox(chart.CurrentBoxStyle, 400, 200, "Box", "", 600, 100)
        Dim left, top, width, height As Integer
        chart.PrintSettings.GetPageExtent(1, 1, left, top, width, height)
        RunLayout("Temporal.PrintLayout.7")
        Dim l, t, w, h As Integer
        across.GetExtent(l, t, w, h)
        Assert.Equal(left + width, l)
        Dim moved = l - 600
        Assert.Equal({100, 900 + moved}, {first.X, after.X})
        farAcross.GetExtent(l, t, w, h)
        Assert.Equal(left + 3 * width, l)
        Assert.Equal(4, chart.PrintSettings.HorzPages)
        Assert.Equal(600 + moved, box.Width)
    End Sub

End Class

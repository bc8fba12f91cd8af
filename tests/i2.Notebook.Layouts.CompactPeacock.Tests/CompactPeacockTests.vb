Imports System.Collections.Generic
Imports System.Linq
Imports HostExample
Imports i2.Notebook.Layouts.Planar
Imports i2.NuGraph.Algorithms
Imports Interop.cyriRo
Imports Xunit
Imports ConstraintOptions = i2.Notebook.Layouts.Planar.PublicEnums.CompactPeacockConstraintOptions

' The Compact Peacock layout as the host example makes and drives it, on an imported XML chart
' (Charts/network.xml: Hub linked to Ann, Bob and Cat, Dan linked to Eve, all far apart).
Public Class CompactPeacockTests

    Public Sub New()
        ' Inches for the separation, whatever the machine's culture.
        Host.App.Connector.Locale = 1033
    End Sub

    ' A new current chart holding the XML chart, and the layout made for it.
    Private Shared Function Load() As CompactPeacockLayout
        Host.App.Charts.Add("")
        Host.Import(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Charts", "network.xml"), AppDomain.CurrentDomain.BaseDirectory)
        Return CType(Host.Create("PolyLine.CompactPeacockLayout.7"), CompactPeacockLayout)
    End Function

    ' Each end's label and position, in chart order.
    Private Shared Function Positions() As Dictionary(Of String, String)
        Return Host.App.CurrentChart.Ends(ChartItemSelectionMask.ChartItemsAll).Cast(Of LNEnd)().ToDictionary(Function(e) e.Label, Function(e) e.X & "," & e.Y)
    End Function

    ' Runs the action while a timer closes each modal window it opens; gives those windows' texts.
    Private Shared Function ClosingDialogs(ByVal action As Action, Optional ByVal onDialog As Action(Of Form) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(w) w.Modal).ToList()
                                           texts.Add(String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                                           If onDialog Is Nothing Then f.Close() Else onDialog(f)
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return texts
    End Function

    ' Runs the layout's command and gives the labels of the ends it left where they were.
    Private Shared Function RunAndListUnmoved(ByVal layout As CompactPeacockLayout) As String
        Dim before = Positions()
        Assert.Empty(ClosingDialogs(AddressOf CType(layout, Ii2SyncCommand).DoCommand))
        Dim after = Positions()
        Return String.Join(" ", before.Keys.Where(Function(label) before(label) = after(label)))
    End Function

    <Fact> Sub DrawsLinkedEndsTogether()
        Dim layout = Load()
        Assert.Equal("", RunAndListUnmoved(layout))
        ' Every link, 800 units long or more before, is now under 3 inches (240 units) long.
        For Each link In Host.App.CurrentChart.Links(ChartItemSelectionMask.ChartItemsAll).Cast(Of LNLink)()
            Assert.InRange(Math.Sqrt((link.End1.X - link.End2.X) ^ 2 + (link.End1.Y - link.End2.Y) ^ 2), 1, 240)
        Next
    End Sub

    ' Only the ends the constraint fixes keep their places: the selected Hub, every unselected end,
    ' or the ends whose flag is set (Cat; Eve's is cleared).
    <Theory>
    <InlineData(ConstraintOptions.FixSelected, "", True, "Hub")>
    <InlineData(ConstraintOptions.FixUnselected, "", False, "Ann Bob Cat Dan Eve")>
    <InlineData(ConstraintOptions.EntityAttribute, "Pinned", True, "Cat")>
    Sub OnlyTheFixedEndsStay(ByVal constraint As ConstraintOptions, ByVal attribute As String, ByVal animate As Boolean, ByVal unmoved As String)
        Dim layout = Load()
        layout.ConstraintOption = constraint
        layout.ConstraintAttribute = attribute
        layout.AnimationFlag = animate
        Assert.Equal(unmoved, RunAndListUnmoved(layout))
    End Sub

    <Fact> Sub AnimationEndsWhereTheStaticLayoutDraws()
        Dim results As New List(Of String)
        For Each animate In {False, True}
            Dim layout = Load()
            layout.AnimationFlag = animate
            RunAndListUnmoved(layout)
            results.Add(String.Join(" ", Positions().Values))
        Next
        Assert.Equal(results(0), results(1))
    End Sub

    ' Escape aborts the layout's computation (the plug-in polls for the key; here the computation
    ' is aborted directly): what it shows then leaves every end where it was.
    <Fact> Sub AbortedLayoutMovesNothing()
        Dim layout = Load()
        Dim before = Positions()
        Dim engine As New ForceDirectedLayoutEngine(layout.Chart, New ForceDirectedLayoutSettings())
        engine.Abort()
        engine.ComputeAsync()
        Assert.True(Threading.SpinWait.SpinUntil(Function() engine.State = ComputationState.Aborted, 10000))
        engine.DisplayResults()
        Assert.Equal(before, Positions())
    End Sub

    ' Shows the layout's pages as the host does, edits the page's controls (found by name) and
    ' presses OK.
    Private Shared Sub EditPage(ByVal layout As CompactPeacockLayout, ByVal edit As Action(Of Func(Of String, Control)))
        ClosingDialogs(Sub() Host.ShowPages(layout),
            Sub(f)
                edit(Function(name) f.Controls.Find(name, True).Single())
                CType(f.AcceptButton, Button).PerformClick()
            End Sub)
    End Sub

    Private Shared Sub Choose(ByVal combo As Control, ByVal text As String)
        Dim box = CType(combo, i2.Windows.Forms.ComboBox)
        box.SelectedItem = box.Items.Cast(Of i2.Windows.Forms.ComboBoxItem)().Single(Function(i) i.Text = text)
    End Sub

    <Fact> Sub PageAppliesTheSettingsWhichPersist()
        Dim layout = Load()
        Dim flags As String = Nothing
        Dim validWithout, validWith As Boolean
        EditPage(layout, Sub(find)
                             find("txtSeparation").Text = "2"
                             CType(find("chkAnimatedLayout"), CheckBox).Checked = False
                             Choose(find("cboConstraintOption"), "Entity Attribute")
                             ' The chart's flag attributes are offered; one must be picked.
                             Dim attributes = CType(find("cboConstraintAttribute"), i2.Windows.Forms.ComboBox)
                             flags = String.Join(" ", attributes.Items.Cast(Of i2.Windows.Forms.ComboBoxItem)().Select(Function(i) i.Text).OrderBy(Function(t) t))
                             validWithout = attributes.Validator.Valid
                             Choose(attributes, "Pinned")
                             validWith = attributes.Validator.Valid
                         End Sub)
        Assert.Equal("Pinned Seen", flags)
        Assert.False(validWithout)
        Assert.True(validWith)
        Dim settings = "CompactPeacockTest" & Guid.NewGuid().ToString("N")
        Host.SaveSettings(layout, settings)
        Dim restored = CType(Host.Create("PolyLine.CompactPeacockLayout.7"), CompactPeacockLayout)
        Host.RestoreSettings(restored, settings)
        IO.File.Delete(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "HostExample", settings & ".settings"))
        For Each l In {layout, restored}
            Assert.Equal("2 False EntityAttribute Pinned", String.Join(" ", l.TargetSeparation, l.AnimationFlag, l.ConstraintOption, l.ConstraintAttribute))
        Next
    End Sub

    ' A separation must be above 0 and below 100 inches; else the layout keeps its own.
    <Theory>
    <InlineData("99.5", 99.5)>
    <InlineData("100", 1.0)>
    <InlineData("0", 1.0)>
    Sub PageTakesSeparationsAbove0Below100Inches(ByVal text As String, ByVal expected As Double)
        Dim layout = Load()
        EditPage(layout, Sub(find) find("txtSeparation").Text = text)
        Assert.Equal(expected, layout.TargetSeparation)
    End Sub
End Class

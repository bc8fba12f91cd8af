Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.Linq
Imports HostExample
Imports i2.Notebook.Layouts.Hierarchy
Imports Interop.cyriRo
Imports Xunit

' The Hierarchy layout as the host example makes and drives it, on imported XML charts. Ends are
' listed as "Label X,Y" in chart order.
Public Class HierarchyLayoutTests

    Public Sub New()
        ' Inches for the separations, whatever the machine's culture.
        Host.App.Connector.Locale = 1033
    End Sub

    ' A new current chart holding the XML chart, and the layout made for it.
    Private Shared Function Load(ByVal chartFile As String) As HierarchyLayout
        Host.App.Charts.Add("")
        Host.Import(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Charts", chartFile), AppDomain.CurrentDomain.BaseDirectory)
        Return CType(Host.Create("HArchy.HierarchyLayout.7"), HierarchyLayout)
    End Function

    Private Shared Function Ends() As IEnumerable(Of LNEnd)
        Return Host.App.CurrentChart.Ends(ChartItemSelectionMask.ChartItemsAll).Cast(Of LNEnd)()
    End Function

    Private Shared Function Positions() As String
        Return String.Join(" ", Ends().Select(Function(e) e.Label & " " & e.X & "," & e.Y))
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

    Private Shared Sub Run(ByVal layout As HierarchyLayout)
        Assert.Empty(ClosingDialogs(AddressOf CType(layout, Ii2SyncCommand).DoCommand))
    End Sub

    <Fact> Sub RootsFromAnAttribute()
        ' Ann carries the flag "Head", so the tree hangs from Ann and Bob sits below Boss.
        Dim layout = Load("organisation.xml")
        layout.Root = RootChoose.rcRootAttribute
        layout.RootAttribute = "Head"
        Run(layout)
        Assert.Equal("Boss 180,220 Ann 100,300 Bob 260,220 Cat 180,300 Dan 180,380 Loner 900,900", Positions())
    End Sub

    ' Boss is selected: the tree hangs from Boss, levels one inch apart and siblings half an inch
    ' apart; Loner is left alone.
    <Theory>
    <InlineData(True, "Boss 400,50 Ann 480,10 Bob 480,90 Cat 560,-30 Dan 560,50 Loner 900,900")>
    <InlineData(False, "Boss 400,50 Ann 360,130 Bob 440,130 Cat 320,210 Dan 400,210 Loner 900,900")>
    Sub RootsFromTheSelectionHorizontallyAndVertically(ByVal horizontally As Boolean, ByVal expected As String)
        Dim layout = Load("organisation.xml")
        layout.LayoutHorizontally = horizontally
        Run(layout)
        Assert.Equal(expected, Positions())
    End Sub

    <Theory>
    <InlineData(1, "440,50 440,10|440,50 440,90|520,10 520,-30|520,10 520,50")>
    <InlineData(0, "|||")>
    Sub AddedCorners(ByVal addCorners As Byte, ByVal expected As String)
        Dim layout = Load("organisation.xml")
        layout.AddCorners = addCorners
        Run(layout)
        Dim links = Host.App.CurrentChart.Links(ChartItemSelectionMask.ChartItemsAll).Cast(Of LNLink)()
        Assert.Equal(expected, String.Join("|", links.Select(Function(l) String.Join(" ",
            Enumerable.Range(0, l.CornerCount).Select(Function(i) l.Corner(i).X & "," & l.Corner(i).Y)))))
    End Sub

    <Theory>
    <InlineData(RootChoose.rcRootSelection, "", True, True)>
    <InlineData(RootChoose.rcRootSelection, "", False, False)>
    <InlineData(RootChoose.rcRootAttribute, "Head", False, True)>
    <InlineData(RootChoose.rcRootAttribute, "Nobody", False, False)>
    Sub MenuEnabledOnlyWhenItCanRun(ByVal root As RootChoose, ByVal attribute As String, ByVal bossSelected As Boolean, ByVal enabled As Boolean)
        Dim layout = Load("organisation.xml")
        layout.Root = root
        layout.RootAttribute = attribute
        Ends().First().Selected = bossSelected
        Assert.Equal(enabled, CType(layout, Ii2MenuState).EnabledState)
    End Sub

    <Fact> Sub CoordinateOutOfRangeMovesNothing()
        ' Boss stands so far right that his reports' X would overflow: the user is told and every
        ' end stays where it was.
        Dim layout = Load("faraway.xml")
        Dim before = Positions()
        Dim dialogs = ClosingDialogs(AddressOf CType(layout, Ii2SyncCommand).DoCommand)
        Assert.Single(dialogs)
        Assert.Equal(before, Positions())
    End Sub

    ' Shows the layout's pages as the host does, edits the page's controls (found by name) and
    ' presses OK.
    Private Shared Sub EditPage(ByVal layout As HierarchyLayout, ByVal edit As Action(Of Func(Of String, Control)))
        ClosingDialogs(Sub() Host.ShowPages(layout),
            Sub(f)
                edit(Function(name) f.Controls.Find(name, True).Single())
                CType(f.AcceptButton, Button).PerformClick()
            End Sub)
    End Sub

    <Fact> Sub PageAppliesTheSettingsWhichPersist()
        Dim layout = Load("organisation.xml")
        EditPage(layout, Sub(find)
                             find("txtHorizontalSep").Text = "2"
                             find("txtVerticalSep").Text = "1.5"
                             CType(find("chkLayoutHorizontally"), CheckBox).Checked = False
                             CType(find("chkAddCorners"), CheckBox).Checked = False
                             CType(find("optRootAttribute"), RadioButton).PerformClick()
                             Dim combo = CType(find("cboRootAttribute"), i2.Windows.Forms.ComboBox)
                             combo.SelectedItem = combo.Items.Cast(Of i2.Windows.Forms.ComboBoxItem)().Single(Function(i) i.Text = "Head")
                         End Sub)
        Dim settings = "HierarchyTest" & Guid.NewGuid().ToString("N")
        Host.SaveSettings(layout, settings)
        Dim restored = CType(Host.Create("HArchy.HierarchyLayout.7"), HierarchyLayout)
        Host.RestoreSettings(restored, settings)
        IO.File.Delete(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "HostExample", settings & ".settings"))
        For Each l In {layout, restored}
            Assert.Equal("2 1.5 False 0 rcRootAttribute Head", String.Join(" ", l.HorizontalSep, l.VerticalSep, l.LayoutHorizontally, l.AddCorners, l.Root, l.RootAttribute))
        Next
    End Sub

    ' A separation must be below 100 inches; else the layout keeps its own.
    <Theory>
    <InlineData("99.5", 99.5)>
    <InlineData("100", 1.0)>
    Sub PageTakesSeparationsBelow100Inches(ByVal text As String, ByVal expected As Double)
        Dim layout = Load("organisation.xml")
        EditPage(layout, Sub(find) find("txtVerticalSep").Text = text)
        Assert.Equal(expected, layout.VerticalSep)
    End Sub

    <Fact> Sub HelpAndMenuTexts()
        Dim layout = Load("organisation.xml")
        Dim ui = CType(layout, Ii2CommandUI)
        Assert.Equal("Hierarchy|Hierarchy Layout|Rearrange the Chart Using Hierarchy Layout|Hierarchy Chart Layout",
            String.Join("|", CType(layout, Ii2Component).Name, ui.MenuText, ui.StatusText, ui.TooltipText))
        Assert.NotNull(ui.Picture)
        Dim trace As New IO.StringWriter
        Dim listener As New TextWriterTraceListener(trace)
        System.Diagnostics.Trace.Listeners.Add(listener)
        Try
            Assert.Empty(ClosingDialogs(Sub()
                                            ui.CallHelpOn()
                                            layout.PropertySheetHelp()
                                        End Sub))
        Finally
            System.Diagnostics.Trace.Listeners.Remove(listener)
        End Try
        ' The host is asked for the toolbar button's topic in the help file and for the sheet's topic.
        Assert.Matches("anbcs\.hlp 7009 .*\n.* 2500 ", trace.ToString())
    End Sub
End Class

Imports System.Windows.Forms
Imports HostExample
Imports i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums
Imports Interop.cyriRo
Imports Xunit

Public Class PageTests

    Private Shared Sub Enter(sheet As Form, name As String, value As String)
        Dim control = Named(sheet, name)
        If TypeOf control Is ComboBox Then CType(control, ComboBox).SelectedIndex = CInt(value) Else control.Text = value
    End Sub

    ''' <summary>The page shows the layout's setting; an edit applied reaches the layout and is saved and restored
    ''' with the layout's settings.</summary>
    <Theory>
    <InlineData("Temporal.OrderedLayout.7", "txtSeparateItemsBy", "0.2", "0.5", "ItemSeparation")>
    <InlineData("Temporal.ProportionalLayout.7", "txtWidthSpecifyWidth", "1.1", "3", "SpecifiedWidth")>
    <InlineData("Temporal.GroupedByTimeLayout.7", "txtGroupItemsWithin", "1", "3", "GroupItemsWithin")>
    <InlineData("Temporal.ThemeLayout.7", "txtDistance", "0.59", "0.8", "Separation")>
    <InlineData("Temporal.PrintLayout.7", "cboAlign", "None", "2", "PrintAlign")>
    <InlineData("Temporal.PrintLayout.7", "cboBoundaries", "Both", "0", "PrintBoundaries")>
    <InlineData("Temporal.PrintLayout.7", "cboOverlapping", "None", "2", "PrintOverlapping")>
    Sub PageShowsAppliesAndPersistsASetting(progId As String, control As String, shown As String, value As String, setting As String)
        Timeline(0, 1, 2)
        Dim plugin = Host.Create(progId)
        Dim seen As String = Nothing
        InSheet(plugin, Sub(sheet) seen = Named(sheet, control).Text,
                        Sub(sheet) Enter(sheet, control, value),
                        Sub(sheet) Click(sheet, "Apply"))
        Assert.Equal(shown, seen)
        Assert.Equal(CDbl(value), CDbl(CallByName(plugin, setting, CallType.Get)))
        Dim key = progId & ".PageTest"
        Host.SaveSettings(plugin, key)
        Dim restored = Host.Create(progId)
        Host.RestoreSettings(restored, key)
        IO.File.Delete(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "HostExample", key & ".settings"))
        Assert.Equal(CDbl(value), CDbl(CallByName(restored, setting, CallType.Get)))
    End Sub

    ''' <summary>An edit marks the page changed; once applied, the page has nothing left to apply.</summary>
    <Theory>
    <InlineData("Temporal.OrderedLayout.7", "txtSeparateItemsBy", "0.5")>
    <InlineData("Temporal.ProportionalLayout.7", "txtWidthSpecifyWidth", "3")>
    <InlineData("Temporal.GroupedByTimeLayout.7", "txtGroupItemsWithin", "3")>
    <InlineData("Temporal.ThemeLayout.7", "txtDistance", "0.8")>
    <InlineData("Temporal.PrintLayout.7", "cboAlign", "2")>
    Sub PageIsCleanOnceApplied(progId As String, control As String, value As String)
        Timeline(0, 1, 2)
        Dim plugin = Host.Create(progId)
        Dim dirty As New List(Of Boolean)
        Dim page As Func(Of Form, Ii2PropertyPage) = Function(sheet) Controls(sheet).OfType(Of Ii2PropertyPage).Single()
        InSheet(plugin, Sub(sheet) Enter(sheet, control, value),
                        Sub(sheet) dirty.Add(page(sheet).IsPageDirty),
                        Sub(sheet) Click(sheet, "Apply"),
                        Sub(sheet) dirty.Add(page(sheet).IsPageDirty))
        Assert.Equal({True, False}, dirty)
    End Sub

    ''' <summary>The Theme page applies with the distance it shows at first: the order option chosen reaches the layout.
    ''' (A distance refused would keep the sheet from closing; one it takes is entered before it closes.)</summary>
    <Fact>
    Sub ThemePageAppliesTheOrderOptionWithTheDefaultDistance()
        Timeline(0, 1, 2)
        Dim plugin = Host.Create("Temporal.ThemeLayout.7")
        InSheet(plugin, Sub(sheet) CType(Named(sheet, "optThemeOrderReverse"), RadioButton).Checked = True,
                        Sub(sheet) Click(sheet, "Apply"),
                        Sub(sheet) Enter(sheet, "txtDistance", "1"))
        Assert.Equal(i2tlThemeOrderEnum.i2tlThemeOrderReverse, CType(plugin.OrderOption, i2tlThemeOrderEnum))
    End Sub

    ''' <summary>Input the layout cannot take (not a number, out of range, items of a group further apart than
    ''' the groups) is refused on Apply and the layout keeps its setting.</summary>
    <Theory>
    <InlineData("Temporal.OrderedLayout.7", "txtSeparateItemsBy", "abc", "ItemSeparation", "")>
    <InlineData("Temporal.OrderedLayout.7", "txtSeparateItemsBy", "5000", "ItemSeparation", "")>
    <InlineData("Temporal.GroupedByTimeLayout.7", "txtSeparateItemsBy", "3", "GroupedItemsSeparation", "Separation between groups must be more")>
    Sub PageRefusesInvalidInput(progId As String, control As String, value As String, setting As String, message As String)
        Timeline(0, 1, 2)
        Dim plugin = Host.Create(progId)
        Dim before = CallByName(plugin, setting, CallType.Get)
        Dim valid As String = Nothing
        Dim said = InSheet(plugin, Sub(sheet) valid = Named(sheet, control).Text,
                                   Sub(sheet) Enter(sheet, control, value),
                                   Sub(sheet) Click(sheet, "Apply"),
                                   Sub(sheet) Enter(sheet, control, valid))
        Assert.Equal(before, CallByName(plugin, setting, CallType.Get))
        If message = "" Then Assert.Empty(said) Else Assert.Contains(message, Assert.Single(said))
    End Sub

End Class

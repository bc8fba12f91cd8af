Imports HostExample
Imports Interop.cyriRo
Imports Xunit

''' <summary>
''' Checks each temporal layout's command texts and help topics as the host example creates and
''' queries the plug-in.
''' </summary>
Public Class CommandTests

    ''' <summary>Each layout offers its menu text, tooltip and icon, and its help topic in the help file and on its
    ''' property sheet.</summary>
    <Theory>
    <InlineData("Temporal.OrderedLayout.7", "Ordered Layout", 7005, 2100)>
    <InlineData("Temporal.ProportionalLayout.7", "Proportional Layout", 7006, 2200)>
    <InlineData("Temporal.ThemeLayout.7", "Theme Line Layout", 7007, 2300)>
    <InlineData("Temporal.GroupedByTimeLayout.7", "Grouped by Time Layout", 7008, 2400)>
    <InlineData("Temporal.PrintLayout.7", "Print Layout", 7009, 2500)>
    Sub LayoutOffersItsCommandAndHelp(progId As String, menuText As String, topic As Integer, sheetTopic As Integer)
        ' Timeline sets up the current chart, and the plug-in is created after it.
        Timeline(0)
        Dim plugin = Host.Create(progId)
        Dim ui = CType(plugin, Ii2CommandUI)
        Assert.Equal(menuText, ui.MenuText)
        ' For these layouts the component name equals the menu text.
        Assert.Equal(menuText, CType(plugin, Ii2Component).Name)
        Assert.EndsWith("Chart Layout", ui.TooltipText)
        Assert.NotNull(ui.Picture)
        Dim asked As New IO.StringWriter
        Using listener As New TextWriterTraceListener(asked)
            Trace.Listeners.Add(listener)
            ui.CallHelpOn()
            ' PropertySheetHelp is called by name, late-bound, on the plug-in object.
            CallByName(plugin, "PropertySheetHelp", CallType.Method)
            Trace.Listeners.Remove(listener)
        End Using
        ' The space after the topic makes it match as a whole number, so 7005 does not match
        ' 70050.
        Assert.Matches("Help: .*anbcs\.hlp " & topic & " ", asked.ToString())
        ' The help file name here may be any text without spaces, as long as the sheet topic
        ' follows it.
        Assert.Matches("Help: [^ ]* " & sheetTopic & " ", asked.ToString())
    End Sub

End Class

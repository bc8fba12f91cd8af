Imports System.Diagnostics
Imports System.Linq
Imports i2.Notebook.Layouts.Planar
Imports Interop.cyriRo
Imports Xunit

' The settings pages as the host shows them, the menu texts, icons and help of both layouts.
Public Class PageTests

    ''' <summary>
    ''' EditPage finds each control by name anywhere on the page, applies the edits and presses OK.
    ''' The loop then checks the edited layout and a new layout restored from its saved settings, so
    ''' one assertion covers both the page and the save round trip.
    ''' </summary>
    <Fact> Sub RankPageAppliesTheSettingsWhichPersist()
        Dim layout = Load("tree.xml", "PolyLine.RankLayout.7")
        EditPage(layout, Sub(find)
                             ' The text is read in inches because Load sets the connector's locale
                             ' to 1033.
                             find("txtSeparation").Text = "2"
                             CType(find("chkAnimatedLayout"), CheckBox).Checked = False
                             ' Top to bottom turns to right to left: the left button then stands for Bottom.
                             CType(find("cmdRotate"), Button).PerformClick()
                             CType(find("optLeft"), RadioButton).PerformClick()
                             ' In the expected values this button becomes the Implicit root.
                             CType(find("optRootLink"), RadioButton).PerformClick()
                         End Sub)
        ' SavedAndRestored saves under a unique name and deletes the settings file itself, so this
        ' test leaves nothing behind.
        For Each l In {layout, SavedAndRestored(layout, "PolyLine.RankLayout.7")}
            ' Load returns Object, so these members are late-bound. The casts to the public enums
            ' make String.Join print names such as RightToLeft rather than numbers.
            Assert.Equal("2 False RightToLeft Bottom Implicit", String.Join(" ", l.Separation, l.Animate, CType(l.orientation, PublicEnums.LayoutOrientation), CType(l.justification, PublicEnums.LayerJustification), CType(l.root, PublicEnums.RootEntity)))
        Next
    End Sub

    <Fact> Sub PlanarPageAppliesTheSettingsWhichPersist()
        Dim layout = Load("tree.xml", "PolyLine.PlanarLayout.7")
        ' The Planar page gets the same handling as the Rank page. It also has boundary controls,
        ' which the Rank check does not read.
        EditPage(layout, Sub(find)
                             find("txtSeparation").Text = "0.5"
                             CType(find("chkAnimatedLayout"), CheckBox).Checked = False
                             ' Two turns: bottom to top, where the top button stands for Bottom.
                             CType(find("cmdRotate"), Button).PerformClick()
                             CType(find("cmdRotate"), Button).PerformClick()
                             CType(find("optTop"), RadioButton).PerformClick()
                             CType(find("optBoundaryAutomatic"), RadioButton).PerformClick()
                             CType(find("chkAlternateBoundary"), CheckBox).Checked = True
                         End Sub)
        For Each l In {layout, SavedAndRestored(layout, "PolyLine.PlanarLayout.7")}
            ' Boundary and AlternateBoundary appear only in this expected string, because only the
            ' Planar layout has them.
            Assert.Equal("0.5 False BottomToTop Bottom Automatic True", String.Join(" ", l.Separation, l.Animate, CType(l.orientation, PublicEnums.LayoutOrientation), CType(l.justification, PublicEnums.LayerJustification), CType(l.boundary, PublicEnums.OuterBoundary), l.AlternateBoundary))
        Next
    End Sub

    ' A separation must be above 0 and below 100 inches; else the layout keeps its own.
    <Theory>
    <InlineData("PolyLine.RankLayout.7", "99.5", 99.5)>
    <InlineData("PolyLine.RankLayout.7", "100", 1.0)>
    <InlineData("PolyLine.PlanarLayout.7", "0", 1.0)>
    <InlineData("PolyLine.PlanarLayout.7", "99.5", 99.5)>
    Sub PagesTakeSeparationsBelow100Inches(ByVal progId As String, ByVal text As String, ByVal expected As Double)
        ' Each limit is tried on one layout: 100 is tried on Rank and 0 on Planar. The value 99.5
        ' must be taken by both.
        Dim layout = Load("tree.xml", progId)
        EditPage(layout, Sub(find) find("txtSeparation").Text = text)
        ' Separation is read late-bound here, because Load gives back an Object.
        Assert.Equal(expected, layout.Separation)
    End Sub

    ''' <summary>
    ''' Each row's texts are the component name, menu, status and tooltip texts joined by bars. Its
    ''' topics pattern spans two traced lines, the toolbar topic and then the sheet topic.
    ''' </summary>
    <Theory>
    <InlineData("PolyLine.PlanarLayout.7", "Planar|Minimize Crossed Links Layout|Rearrange the Chart Using Minimize Crossed Links Layout|Minimize Crossed Links Layout", "7010 .*\n.* 6000 ")>
    <InlineData("PolyLine.RankLayout.7", "Rank|Organisation Layout|Rearrange the Chart Using Organisation Layout|Organisation Layout", "7011 .*\n.* 6100 ")>
    Sub HelpAndMenuTexts(ByVal progId As String, ByVal texts As String, ByVal helpTopics As String)
        Dim layout = Load("tree.xml", progId)
        Dim ui = CType(layout, Ii2CommandUI)
        Assert.Equal(texts, String.Join("|", CType(layout, Ii2Component).Name, ui.MenuText, ui.StatusText, ui.TooltipText))
        Assert.NotNull(ui.Picture)
        Dim trace As New IO.StringWriter
        Dim listener As New TextWriterTraceListener(trace)
        ' Help requests are checked through the Trace output this listener collects.
        System.Diagnostics.Trace.Listeners.Add(listener)
        Try
            ' Neither help call may open a modal window. The timer would close any such window,
            ' and its text would make this assertion fail.
            Assert.Empty(ClosingDialogs(Sub()
                                            ui.CallHelpOn()
                                            ' PropertySheetHelp is reached through
                                            ' IPlanarInterface, which both layouts are cast to.
                                            CType(layout, IPlanarInterface).PropertySheetHelp()
                                        End Sub))
        Finally
            ' The listener is removed in Finally, so a failed call cannot leave later tests
            ' writing into this StringWriter.
            System.Diagnostics.Trace.Listeners.Remove(listener)
        End Try
        ' The host is asked for the toolbar button's topic in the help file and for the sheet's topic.
        Assert.Matches("anbcs\.hlp " & helpTopics, trace.ToString())
    End Sub
End Class

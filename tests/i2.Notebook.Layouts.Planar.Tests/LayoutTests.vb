Imports System.Linq
Imports HostExample
Imports i2.Notebook.Layouts.Planar
Imports Xunit

' The Organisation (Rank) and Minimize Crossed Links (Planar) layouts run on imported charts.
Public Class LayoutTests

    ' Automatic roots at the entity of most links (Ann), Selection at the selected one (Boss),
    ' Implicit lets links run from tail to arrowhead (to Boss). Each orientation turns the ranks.
    <Theory>
    <InlineData(PublicEnums.RootEntity.Automatic, PublicEnums.LayoutOrientation.TopToBottom, "Ann|Dan Cat Boss|Bob")>
    <InlineData(PublicEnums.RootEntity.Selection, PublicEnums.LayoutOrientation.BottomToTop, "Dan Cat|Ann Bob|Boss")>
    <InlineData(PublicEnums.RootEntity.Implicit, PublicEnums.LayoutOrientation.LeftToRight, "Cat Dan|Bob Ann|Boss")>
    <InlineData(PublicEnums.RootEntity.Selection, PublicEnums.LayoutOrientation.RightToLeft, "Cat Dan|Bob Ann|Boss")>
    Sub RankLayoutRanksFromTheRoots(ByVal root As PublicEnums.RootEntity, ByVal orientation As PublicEnums.LayoutOrientation, ByVal expected As String)
        Dim layout = CType(Load("tree.xml", "PolyLine.RankLayout.7"), RankLayout)
        layout.root = root
        layout.orientation = orientation
        Run(layout)
        Assert.Equal(expected, Ranks(orientation Mod 2 = 0))
    End Sub

    ' With no entity selected the Selection root falls back to the automatic one.
    <Fact> Sub RankLayoutWithNothingSelectedRootsAutomatically()
        Dim layout = CType(Load("crossing.xml", "PolyLine.RankLayout.7"), RankLayout)
        layout.root = PublicEnums.RootEntity.Automatic
        Run(layout)
        Dim automatic = Positions()
        layout = CType(Load("crossing.xml", "PolyLine.RankLayout.7"), RankLayout)
        layout.root = PublicEnums.RootEntity.Selection
        Run(layout)
        Assert.Equal(automatic, Positions())
    End Sub

    ' The diagonals of A, B, C, D cross; after the layout no link crosses another, and the three
    ' components stand side by side, 80 pixels apart, from the top.
    <Fact> Sub PlanarLayoutUncrossesLinksAndSetsComponentsSideBySide()
        Dim layout = CType(Load("crossing.xml", "PolyLine.PlanarLayout.7"), PlanarLayout)
        layout.boundary = PublicEnums.OuterBoundary.Automatic
        Assert.Equal(1, Crossings())
        Run(layout)
        Assert.Equal(0, Crossings())
        Assert.Equal("D G H|B F|C E|A", Ranks())
        Assert.EndsWith("E 304,240 F 304,128 G 304,16 H 416,16", Positions())
    End Sub

    ' The selected link A-B bounds the drawing: A, its first end, goes on top, and the alternate
    ' boundary takes the face on B-D's side of A-B instead of B-C's.
    <Theory>
    <InlineData(False, "A G H|D F|B E|C")>
    <InlineData(True, "A G H|C F|B E|D")>
    Sub PlanarLayoutBoundsTheDrawingWithTheSelectedLink(ByVal alternate As Boolean, ByVal expected As String)
        Dim layout = CType(Load("crossing.xml", "PolyLine.PlanarLayout.7"), PlanarLayout)
        layout.AlternateBoundary = alternate
        Run(layout)
        Assert.Equal(0, Crossings())
        Assert.Equal(expected, Ranks())
    End Sub

    ' The tree's ranks run in the layout's direction; Cat (a larger circle) and Dan share the last.
    ' Top stands them on the rank's line, Middle centres them on it, Bottom hangs them from it,
    ' before the drawing is turned; so their centres part (two groups in the ranks) but for Middle.
    <Theory>
    <InlineData(PublicEnums.LayoutOrientation.TopToBottom, PublicEnums.LayerJustification.Top, "Bob|Boss|Ann|Cat|Dan end")>
    <InlineData(PublicEnums.LayoutOrientation.BottomToTop, PublicEnums.LayerJustification.Middle, "Cat Dan|Ann|Boss|Bob middle")>
    <InlineData(PublicEnums.LayoutOrientation.LeftToRight, PublicEnums.LayerJustification.Bottom, "Bob|Boss|Ann|Dan|Cat start")>
    <InlineData(PublicEnums.LayoutOrientation.RightToLeft, PublicEnums.LayerJustification.Top, "Dan|Cat|Ann|Boss|Bob start")>
    Sub PlanarLayoutOrientationAndJustification(ByVal orientation As PublicEnums.LayoutOrientation, ByVal justification As PublicEnums.LayerJustification, ByVal expected As String)
        Dim layout = CType(Load("tree.xml", "PolyLine.PlanarLayout.7"), PlanarLayout)
        layout.orientation = orientation
        layout.justification = justification
        Run(layout)
        Dim across = orientation Mod 2 = 0
        Assert.Equal(expected, Ranks(across) & " " & Aligned("Cat", "Dan", across))
    End Sub

    ' The animation ends where the layout written straight to the chart does.
    <Theory>
    <InlineData("PolyLine.PlanarLayout.7")>
    <InlineData("PolyLine.RankLayout.7")>
    Sub AnimationEndsWhereTheStaticLayoutDoes(ByVal progId As String)
        Dim layout = Load("tree.xml", progId)
        layout.Animate = False
        Run(layout)
        Dim direct = Positions()
        layout = Load("tree.xml", progId)
        Assert.True(layout.Animate)
        Run(layout)
        Assert.Equal(direct, Positions())
    End Sub

    ' On an empty chart both layouts end without a word.
    <Theory>
    <InlineData("PolyLine.PlanarLayout.7")>
    <InlineData("PolyLine.RankLayout.7")>
    Sub EmptyChartIsLeftAsItIs(ByVal progId As String)
        Host.App.Charts.Add("")
        Run(Host.Create(progId))
        Assert.Empty(Ends())
    End Sub
End Class

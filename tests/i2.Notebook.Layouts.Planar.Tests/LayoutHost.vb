Imports System.Collections.Generic
Imports System.Linq
Imports HostExample
Imports Interop.cyriRo
Imports Xunit

' The layouts as the host example makes and drives them, on imported XML charts.
Public Module LayoutHost

    ' A new current chart holding the XML chart, and the plug-in made for it.
    Public Function Load(ByVal chartFile As String, ByVal progId As String) As Object
        ' Inches for the separations, whatever the machine's culture.
        Host.App.Connector.Locale = 1033
        Host.App.Charts.Add("")
        Host.Import(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Charts", chartFile), AppDomain.CurrentDomain.BaseDirectory)
        Return Host.Create(progId)
    End Function

    Public Function Ends() As IEnumerable(Of LNEnd)
        Return Host.App.CurrentChart.Ends(ChartItemSelectionMask.ChartItemsAll).Cast(Of LNEnd)()
    End Function

    Public Function EndAt(ByVal label As String) As LNEnd
        Return Ends().Single(Function(e) e.Label = label)
    End Function

    ' The ends' labels, rank by rank along the layout's direction ("Boss|Ann Bob"): grouped by Y
    ' (by X when across), each rank in the other co-ordinate's order.
    Public Function Ranks(Optional ByVal across As Boolean = False) As String
        Dim along = Function(e As LNEnd) If(across, e.X, e.Y)
        Dim other = Function(e As LNEnd) If(across, e.Y, e.X)
        Return String.Join("|", Ends().GroupBy(along).OrderBy(Function(g) g.Key).Select(
            Function(g) String.Join(" ", g.OrderBy(other).Select(Function(e) e.Label))))
    End Function

    Public Function Positions() As String
        Return String.Join(" ", Ends().Select(Function(e) e.Label & " " & e.X & "," & e.Y))
    End Function

    ' Which side of the ends a and b lines up along the layout's direction: "start" (top or left),
    ' "middle" or "end".
    Public Function Aligned(ByVal a As String, ByVal b As String, ByVal across As Boolean) As String
        Dim ext = Function(label As String)
                      Dim l, t, w, h As Integer
                      EndAt(label).GetExtent(l, t, w, h)
                      Return If(across, {l, l + w / 2, l + w}, {t, t + h / 2, t + h})
                  End Function
        Dim ea = ext(a), eb = ext(b)
        Return String.Join(" ", {"start", "middle", "end"}.Where(Function(n, i) ea(i) = eb(i)))
    End Function

    ' Pairs of straight pieces of different links (through their corners) that cross away from
    ' their ends.
    Public Function Crossings() As Integer
        Dim pieces As New List(Of (LNLink, Point, Point))
        For Each link As LNLink In Host.App.CurrentChart.Links(ChartItemSelectionMask.ChartItemsAll, 0)
            Dim points As New List(Of Point) From {New Point(link.End1.X, link.End1.Y)}
            For i = 0 To link.CornerCount - 1 : points.Add(New Point(link.Corner(i).X, link.Corner(i).Y)) : Next
            points.Add(New Point(link.End2.X, link.End2.Y))
            For i = 0 To points.Count - 2 : pieces.Add((link, points(i), points(i + 1))) : Next
        Next
        Dim side = Function(a As Point, b As Point, c As Point) Math.Sign((b.X - a.X) * (c.Y - a.Y) - (b.Y - a.Y) * (c.X - a.X))
        Return Aggregate p In pieces, q In pieces Where p.Item1 IsNot q.Item1 AndAlso
            side(p.Item2, p.Item3, q.Item2) * side(p.Item2, p.Item3, q.Item3) < 0 AndAlso
            side(q.Item2, q.Item3, p.Item2) * side(q.Item2, q.Item3, p.Item3) < 0 Into Count() \ 2
    End Function

    ' Runs the action while a timer closes each modal window it opens; gives those windows' texts.
    Public Function ClosingDialogs(ByVal action As Action, Optional ByVal onDialog As Action(Of Form) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(w) w.Modal).ToList()
                                           texts.Add(f.Text & ": " & String.Join(" ", f.Controls.Find("lblErrorName", True).Select(Function(c) c.Text)))
                                           If onDialog Is Nothing Then f.Close() Else onDialog(f)
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return texts
    End Function

    Public Sub Run(ByVal layout As Object)
        Assert.Empty(ClosingDialogs(AddressOf CType(layout, Ii2SyncCommand).DoCommand))
    End Sub

    ' Shows the layout's pages as the host does, edits the page's controls (found by name) and
    ' presses OK.
    Public Sub EditPage(ByVal layout As Object, ByVal edit As Action(Of Func(Of String, Control)))
        ClosingDialogs(Sub() Host.ShowPages(layout),
            Sub(f)
                edit(Function(name) f.Controls.Find(name, True).Single())
                CType(f.AcceptButton, Button).PerformClick()
            End Sub)
    End Sub

    ' Saves the layout's settings as the host does and restores them into a new layout.
    Public Function SavedAndRestored(ByVal layout As Object, ByVal progId As String) As Object
        Dim settings = "PlanarTest" & Guid.NewGuid().ToString("N")
        Host.SaveSettings(layout, settings)
        Dim restored = Host.Create(progId)
        Host.RestoreSettings(restored, settings)
        IO.File.Delete(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "HostExample", settings & ".settings"))
        Return restored
    End Function
End Module

Imports i2.Notebook.GraphPack
Imports Xunit

' Graph algorithms of i2.Notebook.GraphPack on small graphs built in its own types.
Public Class GraphPackTests

    ''' <summary>
    ''' xUnit makes a new instance for each test, so the graph manager is initialised again before
    ''' every test in this class.
    ''' </summary>
    Public Sub New()
        GmpSingletons.TheGraphManager().Initialise()
    End Sub

    ' Nodes 1..n and the given pairs as edges; both directions of each pair when AsMap.
    Friend Shared Function Build(ByVal n As Integer, ByVal pairs As String, Optional ByVal AsMap As Boolean = False) As GmpGraph
        ' Nodes are created with data 1 to n, and each is kept at list index i - 1, so a pair such
        ' as "2-5" joins nodes(1) and nodes(4).
        Dim g As New GmpGraph
        Dim nodes As New List(Of GmpNode)
        For i = 1 To n : nodes.Add(g.CreateNode(i)) : Next
        For Each p In pairs.Split(" "c)
            Dim ends = p.Split("-"c)
            ' A number outside 1..n gives an index error from the list, and text that is not a
            ' number fails in CInt.
            Dim u = nodes(CInt(ends(0)) - 1), v = nodes(CInt(ends(1)) - 1)
            g.CreateEdge(u, v)
            ' The reverse edge is created straight after the forward one, so Build(2, "1-2", True)
            ' has exactly two edges: 1->2 first and 2->1 last.
            If AsMap Then g.CreateEdge(v, u)
        Next
        Return g
    End Function

    ''' <summary>
    ''' Gives the fixed test graphs: complete graphs K4 and K5, the cube, K3,3, a binary tree, a
    ''' six-cycle, a wheel with hub 1 and an eight-node planar graph.
    ''' </summary>
    Friend Shared Function Named(ByVal name As String, Optional ByVal AsMap As Boolean = False) As GmpGraph
        Select Case name
            Case "K4" : Return Build(4, "1-2 1-3 1-4 2-3 2-4 3-4", AsMap)
            Case "K5" : Return Build(5, "1-2 1-3 1-4 1-5 2-3 2-4 2-5 3-4 3-5 4-5", AsMap)
            Case "Cube" : Return Build(8, "1-2 2-3 3-4 4-1 5-6 6-7 7-8 8-5 1-5 2-6 3-7 4-8", AsMap)
            Case "K33" : Return Build(6, "1-4 1-5 1-6 2-4 2-5 2-6 3-4 3-5 3-6", AsMap)
            Case "Tree" : Return Build(7, "1-2 1-3 2-4 2-5 3-6 3-7", AsMap)
            Case "Cycle" : Return Build(6, "1-2 2-3 3-4 4-5 5-6 6-1", AsMap)
            Case "Wheel" : Return Build(6, "1-2 1-3 1-4 1-5 1-6 2-3 3-4 4-5 5-6 6-2", AsMap)
            Case "Planar8" : Return Build(8, "2-5 5-3 2-7 2-6 3-6 1-2 6-4 1-3 7-1 5-8 1-6", AsMap)
        End Select
        ' Only a name with no matching case reaches this line, because every case returns.
        Throw New ArgumentException(name)
    End Function

    <Theory>
    <InlineData("K4", True)>
    <InlineData("Wheel", True)>
    <InlineData("Cycle", True)>
    <InlineData("K5", False)>
    <InlineData("K33", False)>
    Sub PlanarityTest(ByVal name As String, ByVal planar As Boolean)
        ' PlanarHT2 takes a biconnected map, as the block embedder hands it.
        Dim gm = GmpSingletons.TheGraphManager()
        ' PlanarHT is called on the plain graph first, and PlanarHT2 is then called on the map
        ' form of the same graph.
        Assert.Equal(planar, gm.PlanarHT(Named(name)))
        Dim map = Named(name, True)
        ' MakeMap must run before PlanarHT2, which expects a map.
        gm.MakeMap(map)
        Assert.Equal(planar, gm.PlanarHT2(map))
    End Sub

    <Theory>
    <InlineData("K4")>
    <InlineData("Wheel")>
    Sub EmbeddingMakesThePlanarMapOfGenusZero(ByVal name As String)
        Dim gm = GmpSingletons.TheGraphManager()
        Dim g = Named(name, True)
        gm.MakeMap(g)
        ' The rotation left by MakeMap is not planar for these graphs, so the genus starts above
        ' zero. Embedding with PlanarHT(g, True) must bring it down to 0.
        Assert.True(gm.Genus(g) > 0)
        Assert.True(gm.PlanarHT(g, True))
        Assert.True(gm.IsPlanarMap(g))
        Assert.Equal(0, gm.Genus(g))
    End Sub

    <Fact> Sub EmbeddingAGraphThatIsNoMapRaisesTheRegisteredErrorWithItsCallers()
        ' Embedding needs a map, and here K4 is passed without MakeMap. The exception's Source
        ' holds the chain of callers, joined by semicolons.
        Dim ex = Assert.ThrowsAny(Of Exception)(Sub() GmpSingletons.TheGraphManager().PlanarHT(Named("K4"), True))
        Assert.Equal("Graph is not a map", ex.Message)
        Assert.Equal("MPlanarHT;MPlanarHT.PlanarHT;GmpGraphManager.PlanarHT", ex.Source)
    End Sub

    <Fact> Sub ANonPlanarRotationHasHigherGenus()
        Dim gm = GmpSingletons.TheGraphManager()
        Dim g = Named("K33", True)
        gm.MakeMap(g)
        ' K3,3 has no planar embedding, so any rotation MakeMap picks has genus above zero.
        Assert.True(gm.Genus(g) > 0)
        Assert.False(gm.IsPlanarMap(g))
    End Sub

    <Theory>
    <InlineData("Tree", True, False, 6)>
    <InlineData("Cycle", True, True, 1)>
    <InlineData("Wheel", True, True, 1)>
    Sub Connectivity(ByVal name As String, ByVal connected As Boolean, ByVal biconnected As Boolean, ByVal blocks As Integer)
        Dim gm = GmpSingletons.TheGraphManager()
        Dim g = Named(name)
        Assert.Equal(connected, gm.IsConnected(g))
        Assert.Equal(biconnected, gm.IsBiConnected(g))
        ' Every edge of the seven-node tree is a block of its own, giving 6 blocks. The cycle and
        ' the wheel are each a single block.
        Assert.Equal(blocks, gm.BiConnectedComponents(g, New GmpEdgeMap, New GmpNodeList))
    End Sub

    <Fact> Sub EulerTourTakesInTheLoopsBeyondAPassOfTheStartNode()
        ' The first loop from node 1 comes back through node 1 before the triangle at node 4.
        Dim g = Build(7, "1-2 2-3 3-1 1-4 4-5 5-1 4-6 6-7 7-4")
        ' The graph has 9 edges, so a full tour must return 9 items, including the triangle at
        ' node 4.
        Assert.Equal(9, GmpSingletons.TheGraphManager().EulerTour(g).Count)
    End Sub

    <Fact> Sub KuratowskiSubgraphOfK5GivesEveryNodeDegreeFour()
        Dim nodes As New GmpNodeList, edges As New GmpEdgeList, degree As New GmpNodeMap
        ' K5 is itself its Kuratowski subgraph: all 5 nodes remain, each joined to the other 4.
        Assert.True(GmpSingletons.TheGraphManager().Kuratowski(Named("K5"), nodes, edges, degree))
        Assert.Equal(5, nodes.Count)
        For Each n As GmpNode In nodes : Assert.Equal(4, CInt(degree(n))) : Next
    End Sub

    <Fact> Sub DeletingAnEdgeLeavesItsPartnerWithoutReversal()
        Dim g = Build(2, "1-2", True)
        Dim e = g.Edges.First, partner = g.Edges.Last
        ' Once the two edges are paired, deleting either one must clear the Reversal of the other.
        g.SetReversal(e, partner)
        g.DeleteEdge(e)
        Assert.Null(partner.Reversal)
    End Sub

    <Fact> Sub OrderInReverseRunsDownTheMap()
        Dim graphs As New GmpGraphList, rank As New GmpGraphMap
        For i = 1 To 3
            Dim g = Build(2, "1-2")
            graphs.InsertLast(g) : rank(g) = i
        Next
        ' The True argument sorts in reverse, so graphs inserted with ranks 1, 2, 3 come out 3, 2,
        ' 1.
        graphs.Order(rank, True)
        Assert.Equal({3, 2, 1}, graphs.Cast(Of GmpGraph).Select(Function(g) CInt(rank(g))))
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Sub TheMinimumHandsItsPriorityToAnUnassignedVariable(ByVal Remove As Boolean)
        Dim heap As New GmpHeap, priority As Object = Nothing
        ' Inserting "b" first checks that the minimum is found by priority rather than by
        ' insertion order.
        heap.Insert("b", 2.0) : heap.Insert("a", 1.0)
        Assert.Equal("a", If(Remove, heap.RemoveMin(priority), heap.FindMin(priority)))
        Assert.Equal(1.0, priority)
    End Sub

    <Fact> Sub TranslateFillsPlaceholdersFromAnArgumentArray()
        ' The error manager hands an error's parameters over as one array.
        Dim t As New i2Translator With {.Enabled = False}
        ' A single string array inside the argument array fills %s and %S in order.
        Assert.Equal("a and b", t.Translate("%s and %S", New Object() {New String() {"a", "b"}}))
    End Sub
End Class

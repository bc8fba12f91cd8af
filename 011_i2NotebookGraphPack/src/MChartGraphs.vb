Option Strict Off
Option Explicit On

Friend Module MChartGraphs
	
    'UPGRADE_NOTE: DefInt A-Z statement was removed. Variables were explicitly declared as type Short. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFBC90-1A21-4480-8AED-FD72750EF5B0"'
	
	Private Const strCOMPONENT_NAME As String = "MChartGraphs"

    Public Function MakeChartGraphs( _
            ByRef Chart As Interop.cyriRo.LNChart, _
            Optional ByRef ConnectedComponents As Boolean = True, _
            Optional ByRef SelectionOnly As Boolean = False _
            ) As GmpGraphList
        'UPGRADE_NOTE: On Error GoTo statement was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        On Error GoTo ErrorHandler

        Dim TheMap As New GmpMap

        Dim objLNEnd As Interop.cyriRo.LNEnd
        Dim objLNEndList As New GmpList

        Dim ShowMask As Interop.cyriRo.ChartItemSelectionMask
        ' The mask is zero when the chart shows all items; IsShownOnChart applies the same flag to
        ' ends reached through connections.
        ShowMask = IIf(Chart.ShowAllFlag, 0, Interop.cyriRo.ChartItemSelectionMask.cisHiddenEnd)

        For Each objLNEnd In Chart.Ends(ShowMask, 0)
            If Not SelectionOnly OrElse objLNEnd.Selected Then
                ' AvoidNode and IgnoreNode ends are both left out; only AddNode ends can seed a
                ' graph.
                Select Case HowToHandleNode(objLNEnd)
                    Case MChartNodeHandler.HandleNodeEnum.AddNode
                        objLNEndList.InsertLast((objLNEnd))
                End Select
            End If
        Next objLNEnd

        ' Seeds are taken in end id order, so the same chart yields the same graph order and node
        ' creation order.
        objLNEndList.Sort(AddressOf MSortHelper.CompareChartEndsById, False)

        Dim TheGraphList As New GmpGraphList

        ' An empty chart or empty selection gives an empty list, not a list holding one empty
        ' graph.
        If objLNEndList.Count = 0 Then
            Return TheGraphList
        End If

        If ConnectedComponents Then
            Dim objListItem As GmpListItem
            For Each objListItem In objLNEndList
                If MGlobals.CheckForUserAbort Then GoTo UserAborted
                objLNEnd = objListItem.Data
                ' objEndMap is shared by all seeds, so an end reached from an earlier seed is
                ' never seeded again and belongs to exactly one graph.
                If Not TheMap.Contains(objLNEnd) Then
                    Dim TheGraph As New GmpGraph
                    TheGraph.GraphProp = Chart
                    MakeChartComponent(TheGraph, objLNEnd, TheMap, SelectionOnly)
                    TheGraphList.InsertLast((TheGraph))
                End If
            Next objListItem
        Else
            '--- Add nodes in list- or graph-ordering
            Dim TheGraph As GmpGraph
            TheGraph = New GmpGraph
            TheGraph.GraphProp = Chart
            Dim objListItem As GmpListItem
            For Each objListItem In objLNEndList
                If MGlobals.CheckForUserAbort Then GoTo UserAborted
                objLNEnd = objListItem.Data
                If Not TheMap.Contains(objLNEnd) Then
                    MakeChartComponent(TheGraph, objLNEnd, TheMap, SelectionOnly)
                End If
            Next objListItem

            TheGraphList.InsertLast((TheGraph))
        End If

        TheGraphList.Sort(Nothing, True)
        Return TheGraphList

' On user abort every graph built so far is dropped, so the caller sees the same empty list as for
' an empty chart.
UserAborted:
        TheGraphList.Clear()
        Return TheGraphList

ErrorHandler:
        MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "MakeChartGraphs", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)

    End Function 'MakeChartGraphs


    '    Subroutine to make a graph where nodes represent link
    '    chart entities and links represent link connections.
    '    In the id assignment of the graph's edges will be according
    '    to the order in which the connections were found.

    Private Sub MakeChartComponent( _
            ByRef objGraph As GmpGraph, _
            ByRef objSeedEnd As Interop.cyriRo.LNEnd, _
            ByRef objEndMap As GmpMap, _
            ByRef SelectionOnly As Boolean _
            )
        'UPGRADE_NOTE: On Error GoTo statement was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        On Error GoTo ErrorHandler

        ' Each connection is met from both of its ends during the search; this per-component map
        ' lets it become only one edge.
        Dim TheMap As New GmpMap

        Dim TheStack As New GmpNodeStack
        Dim TheSeedNode As GmpNode = objGraph.CreateNode(objSeedEnd)
        objEndMap(objSeedEnd) = TheSeedNode
        TheStack.Push(TheSeedNode)
        Dim objLNChart As Interop.cyriRo.LNChart
        objLNChart = objSeedEnd.Chart

        '    Stack based search for component of the working graph

        Dim objCurrentNode, objTargetNode As GmpNode
        Dim objCurrentEnd, objTargetEnd As Interop.cyriRo.LNEnd
        Dim objNewEdge As GmpEdge
        ' Stack search: nodes are created in discovery order from the seed, not in end id order.
        Do While TheStack.Count > 0
            objCurrentNode = TheStack.Pop()
            objCurrentEnd = objGraph(objCurrentNode)
            Dim objLNConnection As Interop.cyriRo.LNConnection
            For Each objLNConnection In objCurrentEnd.Connections
                ' For a connection whose ends are the same end, the target is the current end
                ' itself, which is already in objEndMap, so no new node is pushed.
                objTargetEnd = IIf(objCurrentEnd Is objLNConnection.End1, objLNConnection.End2, objLNConnection.End1)
                If Not TheMap.Contains(objLNConnection) Then
                    '-- Do not include connection if it was filtered away due to selection
                    If Not SelectionOnly OrElse objTargetEnd.Selected Then
                        ' Ends reached through connections pass the same visibility and AddNode
                        ' tests as seed ends.
                        If IsShownOnChart(objTargetEnd, objLNChart) AndAlso HowToHandleNode(objTargetEnd) = MChartNodeHandler.HandleNodeEnum.AddNode Then
                            ' A connection is marked only once it is accepted, so a connection
                            ' rejected by the selection or node tests leaves no edge.
                            TheMap(objLNConnection) = True
                            ' An end already in objEndMap gets its existing node, so a connection
                            ' that closes a cycle adds an edge but no duplicate node.
                            If objEndMap.Contains(objTargetEnd) Then
                                objTargetNode = objEndMap(objTargetEnd)
                            Else
                                objTargetNode = objGraph.CreateNode(objTargetEnd)
                                objEndMap(objTargetEnd) = objTargetNode
                                ' Only newly created nodes are pushed, so each end's connections
                                ' are scanned once.
                                TheStack.Push(objTargetNode)
                            End If
                            ' Both ends are in objEndMap by now, which MakeChartEdge needs to look
                            ' up its two nodes.
                            objNewEdge = MakeChartEdge(objLNConnection, objEndMap, objGraph)
                        End If
                    End If
                End If
            Next objLNConnection
        Loop

        Return

ErrorHandler:
        MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "MakeChartComponent", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Sub


    Private Function IsShownOnChart( _
            ByRef objLNEnd As Interop.cyriRo.LNEnd, _
            ByRef objLNChart As Interop.cyriRo.LNChart _
            ) As Boolean
        'UPGRADE_NOTE: On Error GoTo statement was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        On Error GoTo ErrorHandler

        ' With ShowAllFlag set every end counts as shown, whatever its Shown value.
        Return IIf(objLNChart.ShowAllFlag, True, objLNEnd.Shown)
ErrorHandler:
        MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "IsShownOnChart", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Function 'IsShownOnChart


    '    Make an edge that is determined by the connection of link chart
    '         ends.

    Private Function MakeChartEdge( _
            ByRef objLNConnection As Interop.cyriRo.LNConnection, _
            ByRef objEndMap As GmpMap, _
            ByRef objGraph As GmpGraph _
            ) As GmpEdge
        'UPGRADE_NOTE: On Error GoTo statement was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        On Error GoTo ErrorHandler

        Dim objEnd1, objEnd2 As Interop.cyriRo.LNEnd
        Dim objNode1, objNode2 As GmpNode
        Dim objNewEdge As GmpEdge

        objEnd1 = objLNConnection.End1
        objNode1 = objEndMap(objEnd1)
        objEnd2 = objLNConnection.End2
        objNode2 = objEndMap(objEnd2)
        ' The edge always runs End1 to End2 of the connection, whichever side the search came
        ' from.
        objNewEdge = objGraph.CreateEdge(objNode1, objNode2, (objLNConnection))

        Return objNewEdge

ErrorHandler:
        MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "MakeChartEdge", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Function 'MakeChartEdge

    ' MakeChartMaps
    '
    '    Subroutine to make 2-maps on a link chart.

    Public Function MakeChartMaps( _
            ByRef Chart As Interop.cyriRo.LNChart, _
            Optional ByRef ConnectedComponents As Boolean = True _
            ) As GmpGraphList
        'UPGRADE_NOTE: On Error GoTo statement was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        On Error GoTo ErrorHandler

        ' Maps are always built from the whole chart; selection is not applied here.
        Dim TheSkeletons As GmpGraphList = MakeChartGraphs(Chart, ConnectedComponents, False)

        'UPGRADE_NOTE: Object TheGraph may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        Dim TheGraph As GmpGraph

        'UPGRADE_NOTE: Object TheEdgeList may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        Dim TheEdgeList As GmpEdgeList
        Dim objEdge, objReversalEdge As GmpEdge
        'UPGRADE_NOTE: Object objLNConnection may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        Dim objLNConnection As Interop.cyriRo.LNConnection

        For Each TheGraph In TheSkeletons
            TheEdgeList = TheGraph.Edges.List
            ' Only the original edges may be visited here; a reversal edge visited here would get
            ' a reversal of its own.
            For Each objEdge In TheEdgeList
                objLNConnection = TheGraph.EdgeProp(objEdge)
                ' The reversal keeps the same connection, so EdgeProp gives the connection for
                ' both directions of the pair.
                objReversalEdge = TheGraph.CreateEdge(objEdge.Target, objEdge.Source, (objLNConnection))
                TheGraph.SetReversal(objEdge, objReversalEdge)
            Next objEdge
        Next TheGraph

        Return TheSkeletons

ErrorHandler:
        MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "MakeChartMaps", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)

    End Function 'MakeChartMaps


    Public Function MakeChartEmbedding(ByRef Graph As GmpGraph) As Boolean
        'UPGRADE_NOTE: On Error GoTo statement was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        On Error GoTo ErrorHandler

        '    Calculate the rotational values for a chart map.
        '    Leave node relative coordinates unmodified.
        Dim DXMap, DYMap As New GmpEdgeMap
        Dim DX, DY As Integer

        '    Get edge rotational values relative to its source
        'UPGRADE_NOTE: Object objEdge may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        Dim objEdge As GmpEdge
        'UPGRADE_NOTE: Object objLNConnection may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        Dim objLNConnection As Interop.cyriRo.LNConnection
        'UPGRADE_NOTE: Object objLNCorner may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        Dim objLNCorner As Interop.cyriRo.LNCorner
        Dim objLNEnd1, objLNEnd2 As Interop.cyriRo.LNEnd
        Dim objNode1, objNode2 As GmpNode
        ' Each edge gets the vector from its source end to the first point on the way to its
        ' target: the nearest corner if the connection has corners, else the target end.
        For Each objEdge In Graph.Edges
            objLNConnection = Graph.EdgeProp(objEdge)
            objNode1 = objEdge.Source
            objLNEnd1 = Graph(objNode1)
            objNode2 = objEdge.Target
            objLNEnd2 = Graph(objNode2)
            If objLNConnection Is Nothing Then
                DX = objLNEnd2.X
                DY = objLNEnd2.Y
            ElseIf objLNConnection.CornerCount = 0 Then
                DX = objLNEnd2.X
                DY = objLNEnd2.Y
            Else
                ' Corners run from End1 to End2, so leaving End1 uses the first corner and leaving
                ' End2 the last; with corners c0, c1, c2 and source End2, c2 is used.
                If (objLNEnd1 Is objLNConnection.End1) Then
                    objLNCorner = objLNConnection.Corner(0)
                Else
                    objLNCorner = objLNConnection.Corner(objLNConnection.CornerCount - 1)
                End If
                DX = objLNCorner.X
                DY = objLNCorner.Y
            End If
            ' Example: source end at (100, 50) and corner at (130, 10) give DX 30 and DY -40.
            DXMap(objEdge) = DX - objLNEnd1.X
            DYMap(objEdge) = DY - objLNEnd1.Y
        Next objEdge

        ' Node coordinates are left unchanged; only the edge order around each node comes from
        ' these vectors.
        Return MMaps.SortEdges(Graph, DXMap, DYMap)

ErrorHandler:
        MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "MakeChartEmbedding", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Function 'MakeChartEmbedding


    Public Function IsSelectedNode(ByRef Node As GmpNode) As Boolean
        'UPGRADE_NOTE: On Error GoTo statement was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        On Error GoTo ErrorHandler

        Dim objLNEnd As Interop.cyriRo.LNEnd = Node.Graph(Node)
        ' A node with no chart end is never selected.
        If objLNEnd Is Nothing Then Return False
        Return objLNEnd.Selected

ErrorHandler:
        MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "IsSelectedNode", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)

    End Function 'IsSelectedNode

    Public Function FindSelectedNode(ByRef Graph As GmpGraph) As GmpNode
        'UPGRADE_NOTE: On Error GoTo statement was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        On Error GoTo ErrorHandler

        Dim objNode As GmpNode
        For Each objNode In Graph.Nodes
            If IsSelectedNode(objNode) Then Return objNode
        Next objNode
        Return Nothing

ErrorHandler:
        MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "FindSelectedNode", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)

    End Function 'FindSelectedNode


    Public Function IsSelectedEdge(ByRef Edge As GmpEdge) As Boolean
        'UPGRADE_NOTE: On Error GoTo statement was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        On Error GoTo ErrorHandler

        Dim objLNConnection As Interop.cyriRo.LNConnection = Edge.Graph.EdgeProp(Edge)
        ' An edge is selected when any link on its connection is selected; an edge with no
        ' connection is not.
        If Not objLNConnection Is Nothing Then
            Dim objLNLink As Interop.cyriRo.LNLink
            For Each objLNLink In objLNConnection.Links
                If objLNLink.Selected Then Return True
            Next objLNLink
        End If

        Return False

ErrorHandler:
        MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "IsSelectedEdge", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)

    End Function 'IsSelectedEdge

    Public Function FindSelectedEdge(ByRef Graph As GmpGraph) As GmpEdge
        'UPGRADE_NOTE: On Error GoTo statement was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        On Error GoTo ErrorHandler

        Dim objEdge, objResultEdge As GmpEdge
        Dim objLNConnection As Interop.cyriRo.LNConnection = Nothing
        Dim LinkId, ResultId As Integer
        objResultEdge = Nothing
        For Each objEdge In Graph.Edges
            ' Of the selected edges the one whose connection has the lowest link id wins; on a tie
            ' the first one met is kept, so an edge and its reversal resolve by edge order.
            If IsSelectedEdge(objEdge) Then
                If objResultEdge Is Nothing Then
                    objResultEdge = objEdge
                    objLNConnection = Graph.EdgeProp(objEdge)
                    ResultId = FindMinLinkIdOnConnection(objLNConnection)
                Else
                    objLNConnection = Graph.EdgeProp(objEdge)
                    LinkId = FindMinLinkIdOnConnection(objLNConnection)
                    If LinkId < ResultId Then
                        objResultEdge = objEdge
                        ResultId = LinkId
                    End If
                End If
            End If
        Next objEdge

        ' Nothing when no edge is selected.
        Return objResultEdge

ErrorHandler:
        MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "FindSelectedEdge", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)

    End Function 'FindSelectedEdge


    Private Function FindMinLinkIdOnConnection(ByRef objLNConnection As Interop.cyriRo.LNConnection) As Integer
        'UPGRADE_NOTE: On Error GoTo statement was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        On Error GoTo ErrorHandler

        Dim MinId As Integer = -1
        Dim LinkId As Integer
        Dim objLNLink As Interop.cyriRo.LNLink
        For Each objLNLink In objLNConnection.Links
            LinkId = objLNLink.Id
            ' The start value of -1 is also the result for a connection with no links.
            If MinId = -1 Then
                MinId = LinkId
            ElseIf LinkId < MinId Then
                MinId = LinkId
            End If
        Next objLNLink

        Return MinId

ErrorHandler:
        MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "FindMinLinkIdOnConnection", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Function 'FindMinLinkIdOnConnection


    '    Decide the direction of an edge from the arrow styles of the
    '    links on its connection.

    Public Function ChartEdgeDirection(ByRef Edge As GmpEdge) As Boolean
        'UPGRADE_NOTE: On Error GoTo statement was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        On Error GoTo ErrorHandler

        Dim Count1, Count2 As Integer
        Dim objGraph As GmpGraph = Edge.Graph
        Dim objLNConnection As Interop.cyriRo.LNConnection = objGraph.EdgeProp(Edge)
        Dim objLNEnd1 As Interop.cyriRo.LNEnd = objLNConnection.End1
        Dim objLNEnd2 As Interop.cyriRo.LNEnd = objLNConnection.End2
        Count1 = 0
        Count2 = 0
        Dim objLNLink As Interop.cyriRo.LNLink
        Dim objLNLinkStyle As Interop.cyriRo.LNLinkStyle
        Dim objTargetEnd As Interop.cyriRo.LNEnd
        For Each objLNLink In objLNConnection.Links
            objLNLinkStyle = objLNLink.Style
            ' ArrowOnHead points at the link's End2, which is counted against whichever connection
            ' end it matches, as a link may run opposite to its connection.
            If objLNLinkStyle.ArrowStyle = Interop.cyriRo.ArrowStyle.ArrowOnHead Then
                If objLNLink.End2 Is objLNEnd2 Then
                    Count2 += 1
                Else
                    Count1 += 1
                End If
            ElseIf objLNLinkStyle.ArrowStyle = Interop.cyriRo.ArrowStyle.ArrowOnTail Then
                ' ArrowOnTail points at the link's End1.
                If objLNLink.End1 Is objLNEnd1 Then
                    Count1 += 1
                Else
                    Count2 += 1
                End If
            ElseIf objLNLinkStyle.ArrowStyle = Interop.cyriRo.ArrowStyle.ArrowOnBoth Then
                ' Arrows on both ends raise both counts and leave the difference unchanged.
                Count1 += 1
                Count2 += 1
            End If
        Next objLNLink

        objTargetEnd = objGraph(Edge.Target)
        ' True when the edge target is the end with more arrowheads; with Count1 2 and Count2 1
        ' only a target of End1 gives True.
        If Count1 > Count2 Then
            Return objLNEnd1 Is objTargetEnd
        ElseIf Count1 < Count2 Then
            Return objLNEnd2 Is objTargetEnd
        Else
            ' A tie, including no arrows at all, favours End2, the connection's own End1 to End2
            ' order.
            Return objLNEnd2 Is objTargetEnd
        End If

ErrorHandler:
        MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "ChartEdgeDirection", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Function 'ChartEdgeDirection

End Module

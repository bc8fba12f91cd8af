'-----------------------------------------------------------------------

' File         : GmpGraphManager.bas
' Description  : The main interface to graph pack component
' Module       : GraphPack

'-----------------------------------------------------------------------

' Component name

Public Class GmpGraphManager
    ''' <summary>
    ''' Passed to SaveError as the component name in every error handler below, so every error saved
    ''' through this class carries this class name.
    ''' </summary>
    Private Const strCOMPONENT_NAME As String = "GmpGraphManager"
    ''' <summary>
    ''' Passed to RegisterError for every code in Initialise, so all 65 codes of GmpGraphErrors are
    ''' registered under this single project name.
    ''' </summary>
    Private Const strPROJECT_NAME As String = "GraphPack"

    '-----------------------------------------------------------------------

    Public Sub Initialise()
        ' Initialise gets the error manager once and registers a message for each member of
        ' GmpGraphErrors inside one With block. The calls run in the same order as the enum, from
        ' 5001 to 5065. A member added to the enum needs a matching RegisterError call here, or
        ' the two lists fall out of step.
        Dim ErrorManager As i2ErrorManager
        ErrorManager = TheErrorManager()
        With ErrorManager
            ' Codes come in groups by element kind. Graph, edge, face, block and artic each get
            ' the same six messages: already present in list, not present in list, cannot
            ' self-join lists, not present in map, inconsistent value types in map, and cannot
            ' compare values in map.
            .RegisterError(GmpGraphErrors.ERR_GRAPH_ALREADY_PRESENT_IN_GRAPH_LIST, strPROJECT_NAME, _
                "Graph already present in graph list")
            .RegisterError(GmpGraphErrors.ERR_GRAPH_NOT_PRESENT_IN_GRAPH_LIST, strPROJECT_NAME, _
                "Graph not present in graph list")
            .RegisterError(GmpGraphErrors.ERR_CANNOT_SELF_JOIN_GRAPH_LISTS, strPROJECT_NAME, _
                "Cannot self-join graph lists")
            .RegisterError(GmpGraphErrors.ERR_GRAPH_NOT_PRESENT_IN_GRAPH_MAP, strPROJECT_NAME, _
                "Graph not present in graph map")
            .RegisterError(GmpGraphErrors.ERR_INCONSISTENT_VALUE_TYPES_IN_GRAPH_MAP, strPROJECT_NAME, _
                "Inconsistent value types in graph map")
            .RegisterError(GmpGraphErrors.ERR_CANNOT_COMPARE_VALUES_IN_GRAPH_MAP, strPROJECT_NAME, _
                "Cannot compare values in graph map")
            ' The node group has eight codes rather than six, because the two node-heap messages
            ' follow its six list and map messages. For example, the edge group therefore starts
            ' at 5015 instead of 5013.
            .RegisterError(GmpGraphErrors.ERR_NODE_ALREADY_PRESENT_IN_NODE_LIST, strPROJECT_NAME, _
                "Node already present in node list")
            .RegisterError(GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_LIST, strPROJECT_NAME, _
                "Node not present in node list")
            .RegisterError(GmpGraphErrors.ERR_CANNOT_SELF_JOIN_NODE_LISTS, strPROJECT_NAME, _
                "Cannot self-join node lists")
            .RegisterError(GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_MAP, strPROJECT_NAME, _
                "Node not present in node map")
            .RegisterError(GmpGraphErrors.ERR_INCONSISTENT_VALUE_TYPES_IN_NODE_MAP, strPROJECT_NAME, _
                "Inconsistent value types in node map")
            .RegisterError(GmpGraphErrors.ERR_CANNOT_COMPARE_VALUES_IN_NODE_MAP, strPROJECT_NAME, _
                "Cannot compare values in node map")
            ' The heap codes 5013 and 5014 sit inside the node group, so every later code is two
            ' higher than a plain six-per-kind layout would give.
            .RegisterError(GmpGraphErrors.ERR_EMPTY_NODE_HEAP, strPROJECT_NAME, _
                "Empty node heap")
            .RegisterError(GmpGraphErrors.ERR_NODE_NOT_PRESENT_IN_NODE_HEAP, strPROJECT_NAME, _
                "Node not present in node heap")
            .RegisterError(GmpGraphErrors.ERR_EDGE_ALREADY_PRESENT_IN_EDGE_LIST, strPROJECT_NAME, _
                "Edge already present in edge list")
            .RegisterError(GmpGraphErrors.ERR_EDGE_NOT_PRESENT_IN_EDGE_LIST, strPROJECT_NAME, _
                "Edge not present in edge list")
            .RegisterError(GmpGraphErrors.ERR_CANNOT_SELF_JOIN_EDGE_LISTS, strPROJECT_NAME, _
                "Cannot self-join edge lists")
            .RegisterError(GmpGraphErrors.ERR_EDGE_NOT_PRESENT_IN_EDGE_MAP, strPROJECT_NAME, _
                "Edge not present in edge map")
            .RegisterError(GmpGraphErrors.ERR_INCONSISTENT_VALUE_TYPES_IN_EDGE_MAP, strPROJECT_NAME, _
                "Inconsistent value types in edge map")
            .RegisterError(GmpGraphErrors.ERR_CANNOT_COMPARE_VALUES_IN_EDGE_MAP, strPROJECT_NAME, _
                "Cannot compare values in edge map")
            .RegisterError(GmpGraphErrors.ERR_FACE_ALREADY_PRESENT_IN_FACE_LIST, strPROJECT_NAME, _
                "Face already present in face list")
            .RegisterError(GmpGraphErrors.ERR_FACE_NOT_PRESENT_IN_FACE_LIST, strPROJECT_NAME, _
                "Face not present in face list")
            .RegisterError(GmpGraphErrors.ERR_CANNOT_SELF_JOIN_FACE_LISTS, strPROJECT_NAME, _
                "Cannot self-join face lists")
            .RegisterError(GmpGraphErrors.ERR_FACE_NOT_PRESENT_IN_FACE_MAP, strPROJECT_NAME, _
                "Face not present in face map")
            .RegisterError(GmpGraphErrors.ERR_INCONSISTENT_VALUE_TYPES_IN_FACE_MAP, strPROJECT_NAME, _
                "Inconsistent value types in face map")
            .RegisterError(GmpGraphErrors.ERR_CANNOT_COMPARE_VALUES_IN_FACE_MAP, strPROJECT_NAME, _
                "Cannot compare values in face map")
            .RegisterError(GmpGraphErrors.ERR_BLOCK_ALREADY_PRESENT_IN_BLOCK_LIST, strPROJECT_NAME, _
                "Block already present in block list")
            .RegisterError(GmpGraphErrors.ERR_BLOCK_NOT_PRESENT_IN_BLOCK_LIST, strPROJECT_NAME, _
                "Block not present in block list")
            .RegisterError(GmpGraphErrors.ERR_CANNOT_SELF_JOIN_BLOCK_LISTS, strPROJECT_NAME, _
                "Cannot self-join block lists")
            .RegisterError(GmpGraphErrors.ERR_BLOCK_NOT_PRESENT_IN_BLOCK_MAP, strPROJECT_NAME, _
                "Block not present in block map")
            .RegisterError(GmpGraphErrors.ERR_INCONSISTENT_VALUE_TYPES_IN_BLOCK_MAP, strPROJECT_NAME, _
                "Inconsistent value types in block map")
            .RegisterError(GmpGraphErrors.ERR_CANNOT_COMPARE_VALUES_IN_BLOCK_MAP, strPROJECT_NAME, _
                "Cannot compare values in block map")
            .RegisterError(GmpGraphErrors.ERR_ARTIC_ALREADY_PRESENT_IN_ARTIC_LIST, strPROJECT_NAME, _
                "Artic already present in artic list")
            .RegisterError(GmpGraphErrors.ERR_ARTIC_NOT_PRESENT_IN_ARTIC_LIST, strPROJECT_NAME, _
                "Artic not present in artic list")
            .RegisterError(GmpGraphErrors.ERR_CANNOT_SELF_JOIN_ARTIC_LISTS, strPROJECT_NAME, _
                "Cannot self-join artic lists")
            .RegisterError(GmpGraphErrors.ERR_ARTIC_NOT_PRESENT_IN_ARTIC_MAP, strPROJECT_NAME, _
                "Artic not present in artic map")
            .RegisterError(GmpGraphErrors.ERR_INCONSISTENT_VALUE_TYPES_IN_ARTIC_MAP, strPROJECT_NAME, _
                "Inconsistent value types in artic map")
            .RegisterError(GmpGraphErrors.ERR_CANNOT_COMPARE_VALUES_IN_ARTIC_MAP, strPROJECT_NAME, _
                "Cannot compare values in artic map")
            ' From 5039 to 5053 the codes describe graph-level conditions (self-loops, reversals,
            ' maps, paths, faces, connectivity, hiding and restoring) rather than membership in a
            ' typed collection.
            .RegisterError(GmpGraphErrors.ERR_CANNOT_CREATE_SELF_LOOP_IN_UNDIRECTED_GRAPH, strPROJECT_NAME, _
                "Cannot create self-loop in undirected graph")
            .RegisterError(GmpGraphErrors.ERR_CANNOT_SET_REVERSALS_IN_UNDIRECTED_GRAPH, strPROJECT_NAME, _
                "Cannot set reversals in undirected graph")
            .RegisterError(GmpGraphErrors.ERR_INCONSISTENT_REVERSAL_EDGES, strPROJECT_NAME, _
                "Inconsistent reversal edges")
            .RegisterError(GmpGraphErrors.ERR_GRAPH_IS_NOT_A_MAP, strPROJECT_NAME, _
                "Graph is not a map")
            .RegisterError(GmpGraphErrors.ERR_COINCIDENT_ST_NODES, strPROJECT_NAME, _
                "Coincident st-nodes")
            .RegisterError(GmpGraphErrors.ERR_INVALID_PATH_SPECIFICATION, strPROJECT_NAME, _
                "Invalid path specification")
            .RegisterError(GmpGraphErrors.ERR_INVALID_SPLIT_EDGES, strPROJECT_NAME, _
                "Invalid split edges")
            .RegisterError(GmpGraphErrors.ERR_NO_FACE_DATA, strPROJECT_NAME, _
                "No face data")
            .RegisterError(GmpGraphErrors.ERR_GRAPH_IS_NOT_CONNECTED, strPROJECT_NAME, _
                "Graph is not connected")
            .RegisterError(GmpGraphErrors.ERR_INVALID_ODD_DEGREE_NODE, strPROJECT_NAME, _
                "Invalid odd degree node")
            .RegisterError(GmpGraphErrors.ERR_CANNOT_HIDE_NODE, strPROJECT_NAME, _
                "Cannot hide node")
            .RegisterError(GmpGraphErrors.ERR_CANNOT_RESTORE_NODE, strPROJECT_NAME, _
                "Cannot restore node")
            .RegisterError(GmpGraphErrors.ERR_CANNOT_HIDE_EDGE, strPROJECT_NAME, _
                "Cannot hide edge")
            .RegisterError(GmpGraphErrors.ERR_CANNOT_RESTORE_EDGE, strPROJECT_NAME, _
                "Cannot restore edge")
            .RegisterError(GmpGraphErrors.ERR_NON_PLANAR_SPQR_TREE, strPROJECT_NAME, _
                "Non-Planar SPQR-tree")
            ' Codes 5054 to 5063 cover lists, heaps and maps with no element kind. They repeat the
            ' wording of the typed groups without the kind name, and add list position and heap
            ' priority messages.
            .RegisterError(GmpGraphErrors.ERR_INCONSISTENT_VALUE_TYPES_IN_LIST, strPROJECT_NAME, _
                "Inconsistent value types in list")
            .RegisterError(GmpGraphErrors.ERR_CANNOT_COMPARE_VALUES_IN_LIST, strPROJECT_NAME, _
                "Cannot compare values in list")
            .RegisterError(GmpGraphErrors.ERR_CANNOT_SELF_JOIN_LISTS, strPROJECT_NAME, _
                "Cannot self-join lists")
            .RegisterError(GmpGraphErrors.ERR_INVALID_LIST_POSITION, strPROJECT_NAME, _
                "Invalid list position")
            .RegisterError(GmpGraphErrors.ERR_EMPTY_LIST, strPROJECT_NAME, _
                "Empty list")
            .RegisterError(GmpGraphErrors.ERR_HEAP_PRIORITY_TOO_LARGE, strPROJECT_NAME, _
                "Heap priority too large")
            .RegisterError(GmpGraphErrors.ERR_EMPTY_HEAP, strPROJECT_NAME, _
                "Empty heap")
            .RegisterError(GmpGraphErrors.ERR_KEY_NOT_PRESENT_IN_MAP, strPROJECT_NAME, _
                "Key not present in map")
            .RegisterError(GmpGraphErrors.ERR_INCONSISTENT_VALUE_TYPES_IN_MAP, strPROJECT_NAME, _
                "Inconsistent value types in map")
            .RegisterError(GmpGraphErrors.ERR_CANNOT_COMPARE_VALUES_IN_MAP, strPROJECT_NAME, _
                "Cannot compare values in map")
            ' The last two codes, 5064 and 5065, belong to no collection or graph condition and
            ' are registered the same way as the rest.
            .RegisterError(GmpGraphErrors.ERR_NOT_IMPLEMENTED, strPROJECT_NAME, _
                "Not Implemented")
            .RegisterError(GmpGraphErrors.ERR_BAD_KARMA, strPROJECT_NAME, _
                "Back in 'Nam we used to call this kinda thing...Bad Karma")

        End With
        ' Clears the local variable once the With block has ended; the registrations were already
        ' made on the object that TheErrorManager returned.
        ErrorManager = Nothing
    End Sub

    '-----------------------------------------------------------------------

    ' Graph properties

    '-----------------------------------------------------------------------

    Public Function IsConnected(ByRef Graph As GmpGraph) As Boolean
        ' Every public method from here on has the same shape. On Error GoTo sends any run-time
        ' error raised during the delegated call to ErrLabel. There the error is saved under this
        ' class name and the method name, then handed to ReRaiseSavedErr.
        On Error GoTo ErrLabel

        ' Passes the caller's graph reference to MComponents.IsConnected and returns its Boolean
        ' unchanged; this wrapper adds no logic of its own.
        IsConnected = MComponents.IsConnected(Graph)

        ' Exit Function stops the normal path from running on into the handler lines under
        ' ErrLabel; without it, every successful call would also save and re-raise.
        Exit Function
ErrLabel:
        ' The method name string is written out literally and must match the method, so the saved
        ' error names the right entry point. It needs changing by hand if the method is renamed.
        ' Both calls pass False, as in every handler in this class.
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsConnected", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    '-----------------------------------------------------------------------

    Public Function ConnectedComponents(ByRef Graph As GmpGraph, ByRef CompNum As GmpNodeMap) As Integer
        On Error GoTo ErrLabel

        ' CompNum is a node map passed by reference, so the callee works on the caller's own map
        ' object. The Integer result is returned as is.
        ConnectedComponents = MComponents.ConnectedComponents(Graph, CompNum)

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ConnectedComponents", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    '-----------------------------------------------------------------------

    Public Sub MakeConnected(ByRef Graph As GmpGraph, ByRef NewEdges As GmpEdgeList)
        On Error GoTo ErrLabel

        ' Both the graph and the caller's NewEdges list go to MComponents.MakeConnected by
        ' reference. This Sub returns nothing itself, so any outcome reaches the caller only
        ' through those two arguments.
        MComponents.MakeConnected(Graph, NewEdges)

        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeConnected", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Sub

    '-----------------------------------------------------------------------

    Public Function IsBiConnected(ByRef Graph As GmpGraph) As Boolean
        On Error GoTo ErrLabel

        ' Same delegation as IsConnected, but to MComponents.IsBiConnected; the Boolean comes back
        ' unchanged.
        IsBiConnected = MComponents.IsBiConnected(Graph)

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsBiConnected", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    '-----------------------------------------------------------------------

    Public Function BiConnectedComponents(ByRef Graph As GmpGraph, ByRef CompNum As GmpEdgeMap, _
                                        Optional ByRef Artics As GmpNodeList = Nothing) As Integer
        On Error GoTo ErrLabel

        ' Artics is optional with a default of Nothing and is forwarded unchanged, so the callee
        ' alone decides what happens when no list is given. CompNum here is an edge map, not the
        ' node map used by ConnectedComponents.
        BiConnectedComponents = MComponents.BiConnectedComponents(Graph, CompNum, Artics)

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BiConnectedComponents", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    '-----------------------------------------------------------------------

    Public Sub MakeBiConnected(ByRef Graph As GmpGraph, ByRef NewEdges As GmpEdgeList)
        On Error GoTo ErrLabel

        ' Same shape as MakeConnected, calling MComponents.MakeBiConnected with the graph and
        ' NewEdges by reference.
        MComponents.MakeBiConnected(Graph, NewEdges)

        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeBiConnected", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Sub

    '-----------------------------------------------------------------------

    Public Function IsTriConnected(ByRef Graph As GmpGraph) As Boolean
        On Error GoTo ErrLabel

        ' Delegates to MComponents.IsTriConnected, the last of the connectivity calls routed to
        ' MComponents.
        IsTriConnected = MComponents.IsTriConnected(Graph)

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsTriConnected", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    '-----------------------------------------------------------------------

    Public Sub BiPolarOrder(ByRef Graph As GmpGraph, ByRef S As GmpNode, _
                            ByRef T As GmpNode, ByRef Order As GmpNodeMap)
        On Error GoTo ErrLabel

        ' Routed to MFunctions rather than MComponents, with the two end nodes S and T and the
        ' Order node map passed by reference. MFunctions also serves TopologicalOrder,
        ' MinimumSpanningTree, ShortestPath, IsSimple and MakeSimple.
        MFunctions.BiPolarOrder(Graph, S, T, Order)

        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BiPolarOrder", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Sub

    '-----------------------------------------------------------------------

    Public Function TopologicalOrder(ByRef Graph As GmpGraph, ByRef Order As GmpNodeMap) As Boolean
        On Error GoTo ErrLabel

        ' Order is passed by reference to MFunctions.TopologicalOrder, and the Boolean it returns
        ' is passed back unchanged.
        TopologicalOrder = MFunctions.TopologicalOrder(Graph, Order)

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TopologicalOrder", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    '-----------------------------------------------------------------------

    Public Function MinimumSpanningTree(ByRef Graph As GmpGraph, ByVal CompareEdges As CustomCompare) As GmpEdgeList
        On Error GoTo ErrLabel

        ' CompareEdges is taken ByVal as a CustomCompare and handed on. The returned GmpEdgeList
        ' comes straight from MFunctions.MinimumSpanningTree.
        MinimumSpanningTree = MFunctions.MinimumSpanningTree(Graph, CompareEdges)

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MinimumSpanningTree", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    '-----------------------------------------------------------------------

    Public Sub ShortestPath(ByRef Graph As GmpGraph, ByRef Source As GmpNode, _
                            ByRef Cost As GmpEdgeMap, ByRef Dist As GmpNodeMap, ByRef Pred As GmpNodeMap)
        On Error GoTo ErrLabel

        ' Source, Cost, Dist and Pred are all forwarded by reference. This Sub sets nothing
        ' itself, so results reach the caller only through what the callee does with those
        ' arguments.
        MFunctions.ShortestPath(Graph, Source, Cost, Dist, Pred)

        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ShortestPath", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Sub

    '-----------------------------------------------------------------------

    Public Function Kuratowski(ByRef Graph As GmpGraph, ByRef Nodes As GmpNodeList, _
                    ByRef Edges As GmpEdgeList, ByRef Degree As GmpNodeMap) As Boolean
        On Error GoTo ErrLabel

        ' Kuratowski and both PlanarHT entry points are routed to MPlanarHT. Nodes, Edges and
        ' Degree are forwarded by reference, and the Boolean result is returned unchanged.
        Kuratowski = MPlanarHT.Kuratowski(Graph, Nodes, Edges, Degree)

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Kuratowski", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    '-----------------------------------------------------------------------

    Public Function PlanarHT(ByRef Graph As GmpGraph, Optional ByRef Embed As Boolean = False, _
                             Optional ByRef Path As GmpEdgeList = Nothing) As Boolean
        On Error GoTo ErrLabel

        ' Embed is an Optional ByRef with a default of False. When the caller omits it, VB passes
        ' a temporary holding False, so a change the callee makes to it cannot be seen. Path
        ' defaults to Nothing and is forwarded as is.
        PlanarHT = MPlanarHT.PlanarHT(Graph, Embed, Path)

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PlanarHT", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    '-----------------------------------------------------------------------

    ' Challenge this one...

    Public Function PlanarHT2(ByRef Graph As GmpGraph, Optional ByRef Embed As Boolean = False, _
                              Optional ByRef Path As GmpEdgeList = Nothing) As Boolean
        On Error GoTo ErrLabel

        ' Takes exactly the same parameters as PlanarHT and differs only in calling
        ' MPlanarHT.PlanarHT2. Its handler saves the name "PlanarHT2", so errors from the two
        ' entry points can be told apart.
        PlanarHT2 = MPlanarHT.PlanarHT2(Graph, Embed, Path)

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PlanarHT2", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    '-----------------------------------------------------------------------

    ' Maps

    '-----------------------------------------------------------------------

    Public Function IsMap(ByRef Graph As GmpGraph) As Boolean
        On Error GoTo ErrLabel

        ' Every method in the maps section delegates to MMaps. IsMap returns the callee's Boolean
        ' unchanged.
        IsMap = MMaps.IsMap(Graph)

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsMap", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    '-----------------------------------------------------------------------

    Public Function MakeMap(ByRef Graph As GmpGraph) As Boolean
        On Error GoTo ErrLabel

        ' MakeMap returns a Boolean from MMaps.MakeMap. MakeMap2, below, is a Sub that takes an
        ' extra NewEdges list instead.
        MakeMap = MMaps.MakeMap(Graph)

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeMap", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    '-----------------------------------------------------------------------

    Public Sub MakeMap2(ByRef Graph As GmpGraph, ByRef NewEdges As GmpEdgeList)
        On Error GoTo ErrLabel

        ' NewEdges is passed by reference along with the graph. MakeMap2 returns nothing, so the
        ' list and the graph are the only way results come back.
        MMaps.MakeMap2(Graph, NewEdges)

        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeMap2", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Sub

    '-----------------------------------------------------------------------

    Public Sub TriangulateMap(ByRef Graph As GmpGraph, ByRef NewEdges As GmpEdgeList)
        On Error GoTo ErrLabel

        ' Forwards the graph and the caller's NewEdges list to MMaps.TriangulateMap by reference.
        MMaps.TriangulateMap(Graph, NewEdges)

        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TriangulateMap", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Sub

    '-----------------------------------------------------------------------

    Public Sub TriangulateMap2(ByRef Graph As GmpGraph, ByRef OuterEdge As GmpEdge, ByRef NewEdges As GmpEdgeList)
        On Error GoTo ErrLabel

        ' Differs from TriangulateMap only in also forwarding OuterEdge by reference to
        ' MMaps.TriangulateMap2.
        MMaps.TriangulateMap2(Graph, OuterEdge, NewEdges)

        Exit Sub
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TriangulateMap2", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Sub

    '-----------------------------------------------------------------------

    Public Function Genus(ByRef Graph As GmpGraph) As Integer
        On Error GoTo ErrLabel

        ' Returns the Integer from MMaps.Genus unchanged.
        Genus = MMaps.Genus(Graph)

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Genus", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    '-----------------------------------------------------------------------

    Public Function IsPlanarMap(ByRef Graph As GmpGraph) As Boolean
        On Error GoTo ErrLabel

        ' Returns the Boolean from MMaps.IsPlanarMap unchanged.
        IsPlanarMap = MMaps.IsPlanarMap(Graph)

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsPlanarMap", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    '-----------------------------------------------------------------------

    Public Function SortEdges(ByRef Graph As GmpGraph, ByRef Dx As GmpEdgeMap, ByRef Dy As GmpEdgeMap) As Boolean
        On Error GoTo ErrLabel

        ' Forwards two edge maps, Dx and Dy, by reference and returns the callee's Boolean.
        SortEdges = MMaps.SortEdges(Graph, Dx, Dy)

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SortEdges", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function


    ''' <summary>
    ''' Has the same result type as SortEdges but takes two node maps, cx and cy, instead of edge
    ''' maps, and calls MMaps.SortEdges2. Its errors are saved under the name "SortEdges2".
    ''' </summary>
    Public Function SortEdges2(ByRef Graph As GmpGraph, ByRef cx As GmpNodeMap, ByRef cy As GmpNodeMap) As Boolean
        On Error GoTo ErrLabel

        SortEdges2 = MMaps.SortEdges2(Graph, cx, cy)

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SortEdges2", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    '-----------------------------------------------------------------------

    Public Function MakeDualMap(ByRef Map As GmpGraph, _
                                Optional ByRef ComputeDualFaces As Boolean = False) As GmpGraph
        On Error GoTo ErrLabel

        ' The input graph is named Map here and passed by reference. ComputeDualFaces is an
        ' Optional ByRef that defaults to False, so an omitted argument is passed as a temporary.
        ' The GmpGraph returned comes directly from MMaps.MakeDualMap.
        MakeDualMap = MMaps.MakeDualMap(Map, ComputeDualFaces)

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeDualMap", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    '-----------------------------------------------------------------------

    Public Function IsSimple(ByRef Graph As GmpGraph, _
                             Optional ByRef Edges As GmpEdgeList = Nothing) As Boolean
        On Error GoTo ErrLabel

        ' Edges defaults to Nothing and is forwarded unchanged to MFunctions.IsSimple, which
        ' decides how a missing list is treated.
        IsSimple = MFunctions.IsSimple(Graph, Edges)

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsSimple", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    '-----------------------------------------------------------------------

    Public Function MakeSimple(ByRef Graph As GmpGraph, _
                               Optional ByRef Edges As GmpEdgeList = Nothing) As Boolean
        On Error GoTo ErrLabel

        ' Takes the same parameters as IsSimple and forwards them to MFunctions.MakeSimple,
        ' returning its Boolean.
        MakeSimple = MFunctions.MakeSimple(Graph, Edges)

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeSimple", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    '-----------------------------------------------------------------------

    Public Function EulerTour(ByVal Graph As GmpGraph, Optional ByVal StartNode As GmpNode = Nothing) As GmpEdgeList
        On Error GoTo ErrLabel

        ' Graph and StartNode are ByVal here, unlike the ByRef parameters of the other wrappers. A
        ' reassignment of either one further down cannot replace the caller's variables. StartNode
        ' defaults to Nothing and is forwarded as is.
        EulerTour = MEulerTour.EulerTour(Graph, StartNode)

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EulerTour", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    '-----------------------------------------------------------------------

    Public Function CompleteGraph(ByRef N As Integer) As GmpGraph
        On Error GoTo ErrLabel

        ' N is declared ByRef and forwarded to MGenerators.CompleteGraph. The new GmpGraph it
        ' returns is passed back unchanged.
        CompleteGraph = MGenerators.CompleteGraph(N)

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CompleteGraph", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    '-----------------------------------------------------------------------

    Public Function CompleteBipartiteGraph(ByRef N As Integer, ByRef M As Integer) As GmpGraph
        On Error GoTo ErrLabel

        ' Forwards both sizes, N and M, by reference to MGenerators.CompleteBipartiteGraph and
        ' returns the resulting graph.
        CompleteBipartiteGraph = MGenerators.CompleteBipartiteGraph(N, M)

        Exit Function
ErrLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CompleteBipartiteGraph", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    ''' <summary>
    ''' Values run consecutively from 5001 to 5065 in the same order as the RegisterError calls in
    ''' Initialise. Appending a new member at 5066 leaves every existing code unchanged.
    ''' </summary>
    Public Enum GmpGraphErrors
        ERR_GRAPH_ALREADY_PRESENT_IN_GRAPH_LIST = 5001
        ERR_GRAPH_NOT_PRESENT_IN_GRAPH_LIST = 5002
        ERR_CANNOT_SELF_JOIN_GRAPH_LISTS = 5003
        ERR_GRAPH_NOT_PRESENT_IN_GRAPH_MAP = 5004
        ERR_INCONSISTENT_VALUE_TYPES_IN_GRAPH_MAP = 5005
        ERR_CANNOT_COMPARE_VALUES_IN_GRAPH_MAP = 5006
        ERR_NODE_ALREADY_PRESENT_IN_NODE_LIST = 5007
        ERR_NODE_NOT_PRESENT_IN_NODE_LIST = 5008
        ERR_CANNOT_SELF_JOIN_NODE_LISTS = 5009
        ERR_NODE_NOT_PRESENT_IN_NODE_MAP = 5010
        ERR_INCONSISTENT_VALUE_TYPES_IN_NODE_MAP = 5011
        ERR_CANNOT_COMPARE_VALUES_IN_NODE_MAP = 5012
        ''' <summary>
        ''' These two heap codes sit inside the node group, which shifts every later group up by
        ''' two.
        ''' </summary>
        ERR_EMPTY_NODE_HEAP = 5013
        ERR_NODE_NOT_PRESENT_IN_NODE_HEAP = 5014
        ERR_EDGE_ALREADY_PRESENT_IN_EDGE_LIST = 5015
        ERR_EDGE_NOT_PRESENT_IN_EDGE_LIST = 5016
        ERR_CANNOT_SELF_JOIN_EDGE_LISTS = 5017
        ERR_EDGE_NOT_PRESENT_IN_EDGE_MAP = 5018
        ERR_INCONSISTENT_VALUE_TYPES_IN_EDGE_MAP = 5019
        ERR_CANNOT_COMPARE_VALUES_IN_EDGE_MAP = 5020
        ERR_FACE_ALREADY_PRESENT_IN_FACE_LIST = 5021
        ERR_FACE_NOT_PRESENT_IN_FACE_LIST = 5022
        ERR_CANNOT_SELF_JOIN_FACE_LISTS = 5023
        ERR_FACE_NOT_PRESENT_IN_FACE_MAP = 5024
        ERR_INCONSISTENT_VALUE_TYPES_IN_FACE_MAP = 5025
        ERR_CANNOT_COMPARE_VALUES_IN_FACE_MAP = 5026
        ERR_BLOCK_ALREADY_PRESENT_IN_BLOCK_LIST = 5027
        ERR_BLOCK_NOT_PRESENT_IN_BLOCK_LIST = 5028
        ERR_CANNOT_SELF_JOIN_BLOCK_LISTS = 5029
        ERR_BLOCK_NOT_PRESENT_IN_BLOCK_MAP = 5030
        ERR_INCONSISTENT_VALUE_TYPES_IN_BLOCK_MAP = 5031
        ERR_CANNOT_COMPARE_VALUES_IN_BLOCK_MAP = 5032
        ERR_ARTIC_ALREADY_PRESENT_IN_ARTIC_LIST = 5033
        ERR_ARTIC_NOT_PRESENT_IN_ARTIC_LIST = 5034
        ERR_CANNOT_SELF_JOIN_ARTIC_LISTS = 5035
        ERR_ARTIC_NOT_PRESENT_IN_ARTIC_MAP = 5036
        ERR_INCONSISTENT_VALUE_TYPES_IN_ARTIC_MAP = 5037
        ERR_CANNOT_COMPARE_VALUES_IN_ARTIC_MAP = 5038
        ''' <summary>
        ''' Codes from 5039 to 5053 are graph-level conditions, not tied to a typed collection.
        ''' </summary>
        ERR_CANNOT_CREATE_SELF_LOOP_IN_UNDIRECTED_GRAPH = 5039
        ERR_CANNOT_SET_REVERSALS_IN_UNDIRECTED_GRAPH = 5040
        ERR_INCONSISTENT_REVERSAL_EDGES = 5041
        ERR_GRAPH_IS_NOT_A_MAP = 5042
        ERR_COINCIDENT_ST_NODES = 5043
        ERR_INVALID_PATH_SPECIFICATION = 5044
        ERR_INVALID_SPLIT_EDGES = 5045
        ERR_NO_FACE_DATA = 5046
        ERR_GRAPH_IS_NOT_CONNECTED = 5047
        ERR_INVALID_ODD_DEGREE_NODE = 5048
        ERR_CANNOT_HIDE_NODE = 5049
        ERR_CANNOT_RESTORE_NODE = 5050
        ERR_CANNOT_HIDE_EDGE = 5051
        ERR_CANNOT_RESTORE_EDGE = 5052
        ERR_NON_PLANAR_SPQR_TREE = 5053
        ''' <summary>
        ''' Codes from 5054 to 5063 are the kind-free list, heap and map codes.
        ''' </summary>
        ERR_INCONSISTENT_VALUE_TYPES_IN_LIST = 5054
        ERR_CANNOT_COMPARE_VALUES_IN_LIST = 5055
        ERR_CANNOT_SELF_JOIN_LISTS = 5056
        ERR_INVALID_LIST_POSITION = 5057
        ERR_EMPTY_LIST = 5058
        ERR_HEAP_PRIORITY_TOO_LARGE = 5059
        ERR_EMPTY_HEAP = 5060
        ERR_KEY_NOT_PRESENT_IN_MAP = 5061
        ERR_INCONSISTENT_VALUE_TYPES_IN_MAP = 5062
        ERR_CANNOT_COMPARE_VALUES_IN_MAP = 5063
        ''' <summary>
        ''' The final two codes are general ones, registered last in Initialise.
        ''' </summary>
        ERR_NOT_IMPLEMENTED = 5064
        ERR_BAD_KARMA = 5065
    End Enum

    ''' <summary>
    ''' Provides two positions, Before = 0 and After = 1.
    ''' </summary>
    Public Enum GmpListPos
        Before = 0
        After = 1
    End Enum

End Class

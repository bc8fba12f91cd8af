''' <summary>
''' Lays out a graph in layers, taking each node's layer and its first order within the layer from
''' an upward planar embedding of the graph, then reducing crossings and assigning coordinates.
''' DoLayout stores the graph and layout in fields that every later step reads, and places graphs of
''' at most two nodes directly. Otherwise it runs the steps in a fixed order: DoBuildPlanarHierarchy
''' (temporary map with reversal edges, block embedding, pruning of non-planar edges, upward
''' embedding, ranking and initial order), a user-abort check, DoCrossingReduction and
''' DoPositionAssignment. The spacing, orientation, base edge and compare settings are read during
''' DoLayout, so they take effect only when set before that call.
''' </summary>
Public Class GdpPlanarRankLayout
    Implements _IGdpLayoutModule

    ''' <summary>
    ''' Sent to the error manager with each routine's name so that a saved error records which
    ''' routine raised it.
    ''' </summary>
    Private Const strCOMPONENT_NAME As String = "GdpPlanarRankLayout"

    ''' <summary>
    ''' Set at the start of DoLayout and read by the private steps, so those steps only have a graph
    ''' to work on during a DoLayout call.
    ''' </summary>
    Private mobjTheGraph As i2.Notebook.GraphPack.GmpGraph
    ''' <summary>
    ''' Receives the node positions, written either by DoSmallLayout or by the hierarchy layout in
    ''' DoPositionAssignment.
    ''' </summary>
    Private mobjTheLayout As GdpLayout
    ''' <summary>
    ''' Edge of the original graph; DoMakeTemporaryMap looks up its copy in the temporary graph, and
    ''' that copy is what the block embedder receives.
    ''' </summary>
    Private mobjTheBaseEdge As i2.Notebook.GraphPack.GmpEdge
    ''' <summary>
    ''' Passed unchanged to the block embedder, alongside the base edge.
    ''' </summary>
    Private mblnTheBaseFlip As Boolean

    ''' <summary>
    ''' When True, the hierarchy's graph copy is built from the whole graph and the middle nodes of
    ''' non-planar edge chains get initial positions. When False, the original edges behind the
    ''' non-planar edges are passed to the graph copy's Initialise.
    ''' </summary>
    Private mblnEmbedNonPlanar As Boolean
    Private mblnCurvedEdges As Boolean
    ''' <summary>
    ''' Handed to each new block embedder; Nothing until SetCompareNodesFn is called.
    ''' </summary>
    Private mobjCompareNodes As i2.Notebook.GraphPack.CustomCompare

    ''' <summary>
    ''' Gap between layers in the hierarchy layout, also used between the two nodes of a vertical
    ''' two-node layout.
    ''' </summary>
    Private mdblLayerSeparation As Double
    ''' <summary>
    ''' Passed to the hierarchy layout, and also used as the gap between the two nodes of a
    ''' horizontal two-node layout.
    ''' </summary>
    Private mdblNodeSeparation As Double
    Private menmOrientation As GdpPublicEnums.GdpHierarchyOrientation
    Private menmJustification As GdpPublicEnums.GdpLayerJustification


    ''' <summary>
    ''' Defaults: non-planar edges embedded, straight edges, 80 for both separations, top-to-bottom
    ''' orientation with middle justification.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        On Error GoTo TheError

        mobjTheGraph = Nothing
        mobjTheLayout = Nothing
        mobjTheBaseEdge = Nothing
        mblnTheBaseFlip = False

        mblnEmbedNonPlanar = True
        mblnCurvedEdges = False
        mobjCompareNodes = Nothing

        mdblLayerSeparation = 80
        mdblNodeSeparation = 80
        menmOrientation = GdpPublicEnums.GdpHierarchyOrientation.TopToBottom
        menmJustification = GdpPublicEnums.GdpLayerJustification.Middle

        Exit Sub

' Every routine in this class uses this handler pattern: save the error under the routine's name,
' then re-raise it so the caller still sees the failure.
TheError:
        ' call the global error handler.
        ' pass the Function name where the error was raised.
        TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "Class_Initialize", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub


    Public Sub New()
        MyBase.New()
        ' Runs the defaults as part of construction.
        Class_Initialize_Renamed()
    End Sub


    Private Sub Class_Terminate_Renamed()
        On Error GoTo TheError

        mobjTheGraph = Nothing
        mobjTheLayout = Nothing
        mobjTheBaseEdge = Nothing

        Exit Sub

' Unlike the other handlers, this one displays the saved error instead of re-raising it.
TheError:
        ' call the global error handler.
        ' pass the Function name where the error was raised.
        TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "Class_Terminate", False)
        TheErrorManager.DisplaySavedErrAsException()
    End Sub

    Private Sub _IGdpLayoutModule_DoLayout(ByRef Graph As i2.Notebook.GraphPack.GmpGraph, ByRef Layout As GdpLayout) Implements _IGdpLayoutModule.DoLayout
        On Error GoTo TheError

        ' Forwards to the public DoLayout and drops its Boolean result, so interface callers get
        ' no success flag; errors still reach them through the re-raise.
        Me.DoLayout(Graph, Layout)

        Exit Sub
TheError:
        ' call the global error handler.
        ' pass the Function name where the error was raised.
        TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "IGdpLayoutModule_DoLayout", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public ReadOnly Property Graph() As i2.Notebook.GraphPack.GmpGraph
        Get
            On Error GoTo TheError

            ' Holds the graph from the most recent DoLayout call, or Nothing before the first
            ' call.
            Graph = mobjTheGraph

            Exit Property
TheError:
            ' call the global error handler.
            ' pass the Function name where the error was raised.
            TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "Graph(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property Layout() As GdpLayout
        Get
            On Error GoTo TheError

            Layout = mobjTheLayout

            Exit Property
TheError:
            ' call the global error handler.
            ' pass the Function name where the error was raised.
            TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "Layout(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    ''' <summary>
    ''' If this is not an edge of the graph later passed to DoLayout, no copy matches it and the
    ''' block embedder receives Nothing as its base edge.
    ''' </summary>
    Public Property BaseEdge() As i2.Notebook.GraphPack.GmpEdge
        Get
            On Error GoTo TheError

            BaseEdge = mobjTheBaseEdge

            Exit Property
TheError:
            ' call the global error handler.
            ' pass the Function name where the error was raised.
            TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "BaseEdge(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As i2.Notebook.GraphPack.GmpEdge)
            On Error GoTo TheError

            mobjTheBaseEdge = Value

            Exit Property
TheError:
            ' call the global error handler.
            ' pass the Function name where the error was raised.
            TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "BaseEdge(Set)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public Property BaseFlip() As Boolean
        Get
            On Error GoTo TheError

            ' Read through Me.BaseFlip in DoBlockEmbed at layout time.
            BaseFlip = mblnTheBaseFlip

            Exit Property
TheError:
            ' call the global error handler.
            ' pass the Function name where the error was raised.
            TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "BaseFlip(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo TheError

            mblnTheBaseFlip = Value

            Exit Property
TheError:
            ' call the global error handler.
            ' pass the Function name where the error was raised.
            TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "BaseFlip(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public Property LayerSeparation() As Double
        Get
            On Error GoTo TheError

            ' Copied into the hierarchy layout; in DoSmallLayout it is the gap used for
            ' top-to-bottom and bottom-to-top orientations.
            LayerSeparation = mdblLayerSeparation

            Exit Property
TheError:
            ' call the global error handler.
            ' pass the Function name where the error was raised.
            TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "LayerSeparation(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Double)
            On Error GoTo TheError

            mdblLayerSeparation = Value

            Exit Property
TheError:
            ' call the global error handler.
            ' pass the Function name where the error was raised.
            TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "LayerSeparation(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public Property NodeSeparation() As Double
        Get
            On Error GoTo TheError

            ' Copied into the hierarchy layout; in DoSmallLayout it is the gap used for
            ' left-to-right and right-to-left orientations.
            NodeSeparation = mdblNodeSeparation

            Exit Property
TheError:
            ' call the global error handler.
            ' pass the Function name where the error was raised.
            TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "NodeSeparation(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Double)
            On Error GoTo TheError

            mdblNodeSeparation = Value

            Exit Property
TheError:
            ' call the global error handler.
            ' pass the Function name where the error was raised.
            TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "NodeSeparation(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public Property Orientation() As GdpPublicEnums.GdpHierarchyOrientation
        Get
            On Error GoTo TheError

            ' Besides being passed to the hierarchy layout, it decides in DoSmallLayout which axis
            ' the second node moves along and whether the result is reflected.
            Orientation = menmOrientation

            Exit Property
TheError:
            ' call the global error handler.
            ' pass the Function name where the error was raised.
            TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "Orientation(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As GdpPublicEnums.GdpHierarchyOrientation)
            On Error GoTo TheError

            menmOrientation = Value

            Exit Property
TheError:
            ' call the global error handler.
            ' pass the Function name where the error was raised.
            TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "Orientation(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public Property Justification() As GdpPublicEnums.GdpLayerJustification
        Get
            On Error GoTo TheError

            Justification = menmJustification

            Exit Property
TheError:
            ' call the global error handler.
            ' pass the Function name where the error was raised.
            TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "Justification(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As GdpPublicEnums.GdpLayerJustification)
            On Error GoTo TheError

            menmJustification = Value

            Exit Property
TheError:
            ' call the global error handler.
            ' pass the Function name where the error was raised.
            TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "Justification(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public Property EmbedNonPlanar() As Boolean
        Get
            On Error GoTo TheError

            ' Read by DoLayerAssignment and DoInitialOrderAssignment during the same DoLayout run,
            ' so both steps see the same setting.
            EmbedNonPlanar = mblnEmbedNonPlanar

            Exit Property
TheError:
            ' call the global error handler.
            ' pass the Function name where the error was raised.
            TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "EmbedNonPlanar(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo TheError

            mblnEmbedNonPlanar = Value

            Exit Property
TheError:
            ' call the global error handler.
            ' pass the Function name where the error was raised.
            TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "EmbedNonPlanar(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public Property CurvedEdges() As Boolean
        Get
            On Error GoTo TheError

            ' Only passed to the hierarchy layout; DoSmallLayout ignores it and just removes all
            ' bends.
            CurvedEdges = mblnCurvedEdges

            Exit Property
TheError:
            ' call the global error handler.
            ' pass the Function name where the error was raised.
            TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "CurvedEdges(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo TheError

            mblnCurvedEdges = Value

            Exit Property
TheError:
            ' call the global error handler.
            ' pass the Function name where the error was raised.
            TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "CurvedEdges(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    ' Use this property to change the way in which nodes are compared for graph layout purposes
    Public ReadOnly Property CompareNodesFn() As i2.Notebook.GraphPack.CustomCompare
        Get
            On Error GoTo TheError

            CompareNodesFn = mobjCompareNodes

            Exit Property
TheError:
            ' call the global error handler.
            ' pass the Function name where the error was raised.
            TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "CompareNodesFn(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property
    ' Use this method to change the way in which nodes are compared for graph layout purposes
    Public Sub SetCompareNodesFn(ByRef CompareNodesFn As i2.Notebook.GraphPack.CustomCompare)
        On Error GoTo TheError

        ' Takes effect on the next DoLayout, when DoBlockEmbed hands it to a newly created
        ' embedder.
        mobjCompareNodes = CompareNodesFn

        Exit Sub
TheError:
        ' call the global error handler.
        ' pass the Function name where the error was raised.
        TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "SetCompareNodesFn", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub


    ''' <summary>
    ''' Each ElseIf branch runs only when the step before it succeeded, so a failed step leaves the
    ''' result False and DoPositionAssignment is skipped. The result is True only after a small
    ''' layout or after positions have been assigned.
    ''' </summary>
    Public Function DoLayout(ByRef Graph As i2.Notebook.GraphPack.GmpGraph, ByRef Layout As GdpLayout) As Boolean
        On Error GoTo TheError

        DoLayout = False

        mobjTheGraph = Graph
        mobjTheLayout = Layout

        Dim objLayerHierarchy As GdpHierarchy
        objLayerHierarchy = Nothing

        ' Graphs with two nodes or fewer are placed directly and never get a hierarchy, which is
        ' why this path returns before the cleanup below.
        If Me.DoSmallLayout() Then
            DoLayout = True
            Exit Function
        ElseIf Me.DoBuildPlanarHierarchy(objLayerHierarchy) = False Then
        ElseIf MGlobals.CheckForUserAbort() Then
            'Do nothing
        ElseIf Me.DoCrossingReduction(objLayerHierarchy) = False Then
        Else
            ' Reached only when the hierarchy was built, the user did not abort and crossing
            ' reduction reported success.
            Me.DoPositionAssignment(objLayerHierarchy)
            DoLayout = True
        End If

        ' Runs after success and after any failure once a hierarchy exists, so the hierarchy built
        ' for this call never outlives it.
        If objLayerHierarchy IsNot Nothing Then
            objLayerHierarchy.Clear()
        End If

        Exit Function
TheError:
        ' call the global error handler.
        ' pass the Function name where the error was raised.
        TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "DoLayout", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' On success the ByRef hierarchy holds the layers and initial order; on failure it is left as
    ''' passed in. The temporary planar embedding is cleared in both cases, because nothing after
    ''' this routine reads it.
    ''' </summary>
    Private Function DoBuildPlanarHierarchy(ByRef objHierarchy As GdpHierarchy) As Boolean
        On Error GoTo TheError

        Dim objPlanarEmbedding As i2.Notebook.GraphPack.GmpGraph
        Dim objEdgeST As i2.Notebook.GraphPack.GmpEdge
        Dim objNonPlanarEdges As i2.Notebook.GraphPack.GmpEdgeList

        objPlanarEmbedding = Nothing
        objEdgeST = Nothing
        objNonPlanarEdges = Nothing
        DoBuildPlanarHierarchy = False

        If Me.DoUpwardBlockEmbed(objEdgeST, objNonPlanarEdges, objPlanarEmbedding) = False Then
        Else
            ' Layer assignment must come first: the initial order reads the ranks, graph copy and
            ' copy chains of the hierarchy it returns.
            objHierarchy = Me.DoLayerAssignment(objPlanarEmbedding, objEdgeST, objNonPlanarEdges)
            Me.DoInitialOrderAssignment(objPlanarEmbedding, objEdgeST, objNonPlanarEdges, objHierarchy)
            DoBuildPlanarHierarchy = True
        End If

        ' Cleared whether or not embedding succeeded, because DoUpwardBlockEmbed hands back the
        ' temporary graph even when block embedding fails.
        If objPlanarEmbedding Is Nothing = False Then
            objPlanarEmbedding.Clear()
        End If

        Exit Function
TheError:
        ' call the global error handler.
        ' pass the Function name where the error was raised.
        TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "DoBuildPlanarHierarchy", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Fills three ByRef outputs: the st edge, the hidden non-planar edges and the temporary
    ''' embedded graph. It returns False only when block embedding fails, and objGraph already holds
    ''' the temporary graph at that point so the caller can still clear it.
    ''' </summary>
    Private Function DoUpwardBlockEmbed(ByRef objEdgeST As i2.Notebook.GraphPack.GmpEdge, ByRef objNonPlanarEdges As i2.Notebook.GraphPack.GmpEdgeList, ByRef objGraph As i2.Notebook.GraphPack.GmpGraph) As Boolean
        On Error GoTo TheError

        Dim objBaseEdge As i2.Notebook.GraphPack.GmpEdge
        Dim objOuterEdge As i2.Notebook.GraphPack.GmpEdge
        Dim objAngleSpecs As i2.Notebook.GraphPack.GmpEdgeMap
        Dim objNonPlanarAll As i2.Notebook.GraphPack.GmpEdgeList

        objOuterEdge = Nothing
        objAngleSpecs = Nothing
        objNonPlanarAll = Nothing

        DoUpwardBlockEmbed = False
        objGraph = Nothing

        ' Also sets objBaseEdge to the temporary copy of the configured base edge, or to Nothing
        ' if there is none.
        objGraph = Me.DoMakeTemporaryMap(objBaseEdge)

        If Me.DoBlockEmbed(objGraph, objBaseEdge, objOuterEdge, objAngleSpecs, objNonPlanarAll) = False Then
            Exit Function
        End If

        ' The non-planar edges are hidden here so that the upward embedding that follows works on
        ' the planar part of the graph.
        objNonPlanarEdges = Me.DoPruneNonPlanarEdges(objGraph, objNonPlanarAll)

        Me.DoUpwardEmbed(objGraph, objOuterEdge, objAngleSpecs, objEdgeST)

        DoUpwardBlockEmbed = True

        Exit Function
TheError:
        ' call the global error handler.
        ' pass the Function name where the error was raised.
        TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "DoUpwardBlockEmbed", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Copies the graph and gives each copied edge a reverse twin, joined to it by SetReversal and
    ''' carrying the same original edge as its property. A graph with 3 edges therefore yields a map
    ''' with 6 edges in three reversal pairs. The copy of mobjTheBaseEdge is returned through
    ''' objBaseEdge.
    ''' </summary>
    Private Function DoMakeTemporaryMap(ByRef objBaseEdge As i2.Notebook.GraphPack.GmpEdge) As i2.Notebook.GraphPack.GmpGraph
        On Error GoTo TheError

        Dim objTheGraph As i2.Notebook.GraphPack.GmpGraph
        Dim objEdges As i2.Notebook.GraphPack.GmpEdgeList
        Dim objEdge As i2.Notebook.GraphPack.GmpEdge
        Dim objRevEdge As i2.Notebook.GraphPack.GmpEdge
        Dim objOldEdge As i2.Notebook.GraphPack.GmpEdge

        objBaseEdge = Nothing
        objTheGraph = mobjTheGraph.Copy()
        ' The list is taken before any reversal is created, so the loop works on the copied edges
        ' rather than on twins it adds itself.
        objEdges = objTheGraph.Edges.List()
        For Each objEdge In objEdges
            objOldEdge = objTheGraph.EdgeProp(objEdge)
            objRevEdge = objTheGraph.CreateEdge(objEdge.Target, objEdge.Source, objOldEdge)
            objTheGraph.SetReversal(objEdge, objRevEdge)
            ' The copied edge's property is compared with the original base edge, so a match
            ' identifies that edge's copy; if nothing matches, objBaseEdge stays Nothing.
            If objOldEdge Is mobjTheBaseEdge Then
                objBaseEdge = objEdge
            End If
        Next objEdge

        DoMakeTemporaryMap = objTheGraph

        Exit Function
TheError:
        ' call the global error handler.
        ' pass the Function name where the error was raised.
        TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "DoMakeTemporaryMap", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' On success it fills the non-planar (excluded) edges, the outer edge and the angle specs from
    ''' the embedder. On failure it returns False and leaves those outputs as they were.
    ''' </summary>
    Private Function DoBlockEmbed(ByRef objGraph As i2.Notebook.GraphPack.GmpGraph, ByRef objBaseEdge As i2.Notebook.GraphPack.GmpEdge, ByRef objOuterEdge As i2.Notebook.GraphPack.GmpEdge, ByRef objAngleSpecs As i2.Notebook.GraphPack.GmpEdgeMap, ByRef objNonPlanarEdges As i2.Notebook.GraphPack.GmpEdgeList) As Boolean
        On Error GoTo TheError

        Dim objBlockEmbedder As GdpBlockEmbedder
        DoBlockEmbed = False

        objBlockEmbedder = New GdpBlockEmbedder

        objBlockEmbedder.SetCompareNodesFn(mobjCompareNodes, False)

        If objBlockEmbedder.DoBlockEmbedding(objGraph, objBaseEdge, Me.BaseFlip) = False Then
            Exit Function
        End If

        objNonPlanarEdges = objBlockEmbedder.ExclusionEdges
        objOuterEdge = objBlockEmbedder.OuterEdge
        objAngleSpecs = objBlockEmbedder.AngleSpecs

        DoBlockEmbed = True

        Exit Function
TheError:
        ' call the global error handler.
        ' pass the Function name where the error was raised.
        TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "DoBlockEmbed", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Walks the excluded edges two at a time and expects each edge and its reversal twin to sit
    ''' next to each other, in either order. From each pair it keeps and hides the twin that runs
    ''' the same way as the original edge, and deletes the other. Example: [e, rev e, rev f, f]
    ''' gives [e, f], with rev e and rev f deleted.
    ''' </summary>
    Private Function DoPruneNonPlanarEdges(ByRef objGraph As i2.Notebook.GraphPack.GmpGraph, ByRef objAllNonPlanarEdges As i2.Notebook.GraphPack.GmpEdgeList) As i2.Notebook.GraphPack.GmpEdgeList
        On Error GoTo TheError

        Dim objNonPlanarEdges As i2.Notebook.GraphPack.GmpEdgeList
        Dim objOrigEdge As i2.Notebook.GraphPack.GmpEdge
        Dim objRevEdge As i2.Notebook.GraphPack.GmpEdge
        Dim objHideEdge As i2.Notebook.GraphPack.GmpEdge

        objNonPlanarEdges = New i2.Notebook.GraphPack.GmpEdgeList
        objHideEdge = objAllNonPlanarEdges.First
        Do Until objHideEdge Is Nothing
            Dim objSrcNode As i2.Notebook.GraphPack.GmpNode
            Dim objPropEdge As i2.Notebook.GraphPack.GmpEdge
            objSrcNode = objGraph.NodeProp(objHideEdge.Source)

            objPropEdge = objGraph.EdgeProp(objHideEdge)

            ' The source's node property is its original node, so a match means this twin runs in
            ' the original edge's direction.
            If objSrcNode Is objPropEdge.Source Then
                objNonPlanarEdges.InsertLast(objHideEdge)
                objGraph.HideEdge(objHideEdge)
                ' Both successors are read before the deletion, so the walk never steps from an
                ' edge that has just been removed.
                objRevEdge = objAllNonPlanarEdges.Succ(objHideEdge)
                objHideEdge = objAllNonPlanarEdges.Succ(objRevEdge)
                objGraph.DeleteEdge(objRevEdge)
            Else
                ' This twin is reversed, so the forward twin is the next item; that one is kept
                ' and hidden, and this one is deleted.
                objOrigEdge = objHideEdge
                objHideEdge = objAllNonPlanarEdges.Succ(objHideEdge)
                objNonPlanarEdges.InsertLast(objHideEdge)
                objGraph.HideEdge(objHideEdge)
                objHideEdge = objAllNonPlanarEdges.Succ(objHideEdge)
                objGraph.DeleteEdge(objOrigEdge)
            End If
        Loop

        DoPruneNonPlanarEdges = objNonPlanarEdges

        Exit Function
TheError:
        ' call the global error handler.
        ' pass the Function name where the error was raised.
        TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "DoPruneNonPlanarEdges", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Labels angles, picks a large outer edge, builds the above tables and extends the graph with
    ''' the edge list from Do_Upward_ST_Digraph, whose first edge becomes objEdgeST. It then numbers
    ''' edges by a depth-first walk from the st source, deletes the edges in the low above table and
    ''' reorders the edges by those numbers.
    ''' </summary>
    Private Sub DoUpwardEmbed(ByRef objGraph As i2.Notebook.GraphPack.GmpGraph, ByRef objOuterEdge As i2.Notebook.GraphPack.GmpEdge, ByRef objAngleSpecs As i2.Notebook.GraphPack.GmpEdgeMap, ByRef objEdgeST As i2.Notebook.GraphPack.GmpEdge)
        On Error GoTo TheError

        Dim objAngleLabels As i2.Notebook.GraphPack.GmpEdgeMap
        Dim objLargeOuterEdge As i2.Notebook.GraphPack.GmpEdge
        Dim objAboveTable As i2.Notebook.GraphPack.GmpNodeMap
        Dim objAboveLoTable As i2.Notebook.GraphPack.GmpNodeMap
        Dim objNodeOrder As i2.Notebook.GraphPack.GmpEdgeList
        Dim objVisited As i2.Notebook.GraphPack.GmpNodeMap
        Dim objEdge As i2.Notebook.GraphPack.GmpEdge
        Dim objEdgeOrder As i2.Notebook.GraphPack.GmpEdgeMap
        Dim objNode As i2.Notebook.GraphPack.GmpNode
        ' Starts at 0, so the first edge the depth-first walk meets gets order 1.
        Dim lngOrderNum As Integer

        objAboveTable = Nothing
        objAboveLoTable = Nothing

        objAngleLabels = DoOptimalUpwardLabel(objGraph, objOuterEdge, objAngleSpecs)

        objLargeOuterEdge = Me.SelectLargeOuterEdge(objOuterEdge, objAngleLabels)

        Call DoOptimalUpwardEmbed(objGraph, objLargeOuterEdge, objAngleLabels, objAboveTable, objAboveLoTable)

        objNodeOrder = Do_Upward_ST_Digraph(objGraph, objAngleLabels, objAboveTable, objAboveLoTable)

        ' Clearing the property marks these edges as having no original edge; DoCalculateRanks and
        ' DoInitialOrderAssignment both use a Nothing property to tell them apart.
        For Each objEdge In objNodeOrder
            objGraph.EdgeProp(objEdge) = Nothing
        Next objEdge

        ' The end nodes of the st edge lose their properties, so DoLayerAssignment skips them when
        ' it maps ranks back to original nodes.
        objEdgeST = objNodeOrder.First

        objGraph.NodeProp(objEdgeST.Source) = Nothing
        objGraph.NodeProp(objEdgeST.Target) = Nothing

        ' Every node starts unvisited, so the walk can reach each node once from the st source.
        objVisited = New i2.Notebook.GraphPack.GmpNodeMap
        objVisited.InitGraph(objGraph, False)

        objEdgeOrder = New i2.Notebook.GraphPack.GmpEdgeMap

        '' just (re-)orders the edges as needed for upward planar
        Me.DoUpwardEmbedDfs(objEdgeST.Source, objGraph, objAboveTable, objVisited, objEdgeOrder, lngOrderNum)

        ' These deletions happen only after the walk, which reads only the above table.
        For Each objNode In objAboveLoTable
            objGraph.DeleteEdges(objAboveLoTable(objNode))
        Next objNode

        ' Applies the numbers from the depth-first walk as the new edge order.
        objGraph.OrderEdges(objEdgeOrder, False)

        Exit Sub
TheError:
        ' call the global error handler.
        ' pass the Function name where the error was raised.
        TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "DoUpwardEmbed", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Walks the outer face cycle once, starting and ending at objOuterEdge. Among edges labelled
    ''' Large it returns the one whose source has the highest out-degree, keeping the earlier edge
    ''' on a tie, and returns Nothing if no edge is Large. Example: Large edges met with source
    ''' out-degrees 2, 3, 3 give the first edge with 3.
    ''' </summary>
    Private Function SelectLargeOuterEdge(ByRef objOuterEdge As i2.Notebook.GraphPack.GmpEdge, ByRef objAngleLabels As i2.Notebook.GraphPack.GmpEdgeMap) As i2.Notebook.GraphPack.GmpEdge
        On Error GoTo TheError

        Dim objLargeOuterEdge As i2.Notebook.GraphPack.GmpEdge
        Dim objEdge As i2.Notebook.GraphPack.GmpEdge
        objLargeOuterEdge = Nothing

        objEdge = objOuterEdge
        Do
            If objAngleLabels(objEdge) = GdpPublicEnums.GdpAngleLabel.Large Then
                If objLargeOuterEdge Is Nothing Then
                    objLargeOuterEdge = objEdge
                ElseIf objEdge.Source.OutDegree > objLargeOuterEdge.Source.OutDegree Then
                    objLargeOuterEdge = objEdge
                End If
            End If
            objEdge = objEdge.FaceCycleSucc

        Loop Until objEdge Is objOuterEdge

        SelectLargeOuterEdge = objLargeOuterEdge

        Exit Function
TheError:
        ' call the global error handler.
        ' pass the Function name where the error was raised.
        TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "SelectLargeOuterEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Depth-first walk over the above table that numbers each edge as it is met. The counter is
    ''' shared ByRef, so numbering continues across recursive calls. Example: A has above edges to B
    ''' and C, and B has one to C; A→B gets 1, B→C gets 2, and A→C gets 3 with no second visit to C.
    ''' </summary>
    Private Sub DoUpwardEmbedDfs(ByRef objNodeA As i2.Notebook.GraphPack.GmpNode, ByRef objGraph As i2.Notebook.GraphPack.GmpGraph, ByRef objAboveTable As i2.Notebook.GraphPack.GmpNodeMap, ByRef objVisited As i2.Notebook.GraphPack.GmpNodeMap, ByRef objEdgeOrder As i2.Notebook.GraphPack.GmpEdgeMap, ByRef lngOrderNum As Integer)
        On Error GoTo TheError

        Dim objAboveEdges As i2.Notebook.GraphPack.GmpEdgeList
        Dim objEdge As i2.Notebook.GraphPack.GmpEdge
        Dim objNodeB As i2.Notebook.GraphPack.GmpNode

        objVisited(objNodeA) = True

        objAboveEdges = objAboveTable(objNodeA)
        For Each objEdge In objAboveEdges
            lngOrderNum = lngOrderNum + 1
            objEdgeOrder(objEdge) = lngOrderNum
            objNodeB = objEdge.Target
            ' Every above edge of the current node gets a number, but the walk only descends into
            ' targets not yet visited, so each node's edges are numbered once.
            If Not objVisited(objNodeB) Then
                Me.DoUpwardEmbedDfs(objNodeB, objGraph, objAboveTable, objVisited, objEdgeOrder, lngOrderNum)
            End If
        Next objEdge

        Exit Sub
TheError:
        ' call the global error handler.
        ' pass the Function name where the error was raised.
        TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "DoUpwardEmbedDfs", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Ranks the embedded graph and restores the non-planar edges, re-ranking if any of them had to
    ''' be turned round. It then maps the ranks onto original nodes and builds the hierarchy over a
    ''' graph copy of the original graph. Before returning, the non-planar edges are hidden again in
    ''' the embedding.
    ''' </summary>
    Private Function DoLayerAssignment(ByRef objGraph As i2.Notebook.GraphPack.GmpGraph, ByRef objEdgeST As i2.Notebook.GraphPack.GmpEdge, ByRef objNonPlanarEdges As i2.Notebook.GraphPack.GmpEdgeList) As GdpHierarchy
        On Error GoTo TheError

        Dim objNodeRanks As i2.Notebook.GraphPack.GmpNodeMap
        Dim objNewRanks As i2.Notebook.GraphPack.GmpNodeMap

        objNodeRanks = Me.DoCalculateRanks(objGraph, objEdgeST)

        ' If any restored edge was reversed or joined two nodes of equal rank, the ranks are
        ' recomputed over the changed edges.
        If Me.DoRestoreNonPlanarEdges(objGraph, objNodeRanks, objNonPlanarEdges) Then
            objNodeRanks = Me.DoCalculateRanks(objGraph, objEdgeST)
        End If

        Dim objNode As i2.Notebook.GraphPack.GmpNode
        Dim objPlanarNode As i2.Notebook.GraphPack.GmpNode
        Dim objTheLayers As GdpHierarchy

        objNewRanks = New i2.Notebook.GraphPack.GmpNodeMap
        ' Each rank is shifted down by one, so rank 1 becomes layer 0. Nodes whose property is
        ' Nothing, such as the st edge's end nodes, have no original node and get no rank here.
        For Each objNode In objNodeRanks
            objPlanarNode = objGraph.NodeProp(objNode)
            If Not objPlanarNode Is Nothing Then
                objNewRanks(objPlanarNode) = objNodeRanks(objNode) - 1
            End If
        Next objNode

        Dim objGraphCopy As GdpGraphCopy
        objGraphCopy = New GdpGraphCopy

        ' Chooses what Initialise receives as its second argument: Nothing when non-planar edges
        ' are embedded, otherwise the list of their original edges.
        If Me.mblnEmbedNonPlanar Then
            objGraphCopy.Initialise(mobjTheGraph, Nothing)
        Else
            Dim objPlanarNonPlanarEdges As i2.Notebook.GraphPack.GmpEdgeList
            Dim objReverseEdge As i2.Notebook.GraphPack.GmpEdge
            Dim objOldEdge As i2.Notebook.GraphPack.GmpEdge

            objPlanarNonPlanarEdges = New i2.Notebook.GraphPack.GmpEdgeList
            For Each objReverseEdge In objNonPlanarEdges

                ' The property of an edge in the embedding is the original edge it was copied
                ' from.
                objOldEdge = objGraph.EdgeProp(objReverseEdge)

                objPlanarNonPlanarEdges.InsertLast(objOldEdge)
            Next objReverseEdge

            objGraphCopy.Initialise(mobjTheGraph, objPlanarNonPlanarEdges)
        End If

        objTheLayers = New GdpHierarchy
        objTheLayers.Initialise(objGraphCopy, objNewRanks)

        ' Hide non-planar edges IN THE PLANAR EMBEDDING
        objGraph.HideEdges(objNonPlanarEdges)

        DoLayerAssignment = objTheLayers

        Exit Function
TheError:
        ' call the global error handler.
        ' pass the Function name where the error was raised.
        TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "DoLayerAssignment", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Restores the hidden non-planar edges and turns round those that run against the current
    ''' ranks. An edge from a higher rank to a lower one is always reversed. Edges between nodes of
    ''' equal rank are passed through greedy cycle removal, and the edges it returns are reversed
    ''' too. Returns True when ranks need recomputing.
    ''' </summary>
    Private Function DoRestoreNonPlanarEdges(ByRef objGraph As i2.Notebook.GraphPack.GmpGraph, ByRef objNodeRanks As i2.Notebook.GraphPack.GmpNodeMap, ByRef objNonPlanarEdges As i2.Notebook.GraphPack.GmpEdgeList) As Boolean
        On Error GoTo TheError

        objGraph.RestoreEdges(objNonPlanarEdges)

        Dim objCycleEdges As i2.Notebook.GraphPack.GmpEdgeList
        Dim objInvertEdges As i2.Notebook.GraphPack.GmpEdgeList
        Dim objEdge As i2.Notebook.GraphPack.GmpEdge
        Dim objTheGraph As i2.Notebook.GraphPack.GmpGraph
        Dim objPlanarEdges As i2.Notebook.GraphPack.GmpEdgeList
        Dim objSrc As Integer
        Dim objTgt As Integer
        Dim objNode As i2.Notebook.GraphPack.GmpNode
        Dim objCopyNodeMap As i2.Notebook.GraphPack.GmpNodeMap
        Dim objCopy1 As i2.Notebook.GraphPack.GmpNode
        Dim objCopy2 As i2.Notebook.GraphPack.GmpNode
        Dim objCopyEdge As i2.Notebook.GraphPack.GmpEdge

        objCycleEdges = New i2.Notebook.GraphPack.GmpEdgeList
        objInvertEdges = New i2.Notebook.GraphPack.GmpEdgeList

        ' Example: with ranks u=5 and v=3, u→v is reversed; u→w with both at rank 4 goes to the
        ' equal-rank list; an edge from rank 2 to rank 4 is left as it is.
        For Each objEdge In objNonPlanarEdges
            objSrc = objNodeRanks(objEdge.Source)
            objTgt = objNodeRanks(objEdge.Target)

            If objSrc > objTgt Then
                objCycleEdges.InsertLast(objEdge)
            ElseIf objSrc = objTgt Then
                objInvertEdges.InsertLast(objEdge)
            End If
        Next objEdge

        If objInvertEdges.Count > 0 Then
            ' A small graph of just the equal-rank edges, whose edge properties point back to the
            ' embedding's edges.
            objTheGraph = New i2.Notebook.GraphPack.GmpGraph()
            objCopyNodeMap = New i2.Notebook.GraphPack.GmpNodeMap

            For Each objEdge In objInvertEdges
                objNode = objEdge.Source
                ' The node map gives each endpoint a single copy even when several equal-rank
                ' edges share it, so edges meet at shared nodes in the small graph.
                If objCopyNodeMap.Contains(objNode) Then
                    objCopy1 = objCopyNodeMap(objNode)
                Else
                    objCopy1 = objTheGraph.CreateNode(objNode)
                    objCopyNodeMap(objNode) = objCopy1
                End If
                objNode = objEdge.Target
                If objCopyNodeMap.Contains(objNode) Then
                    objCopy2 = objCopyNodeMap(objNode)
                Else
                    objCopy2 = objTheGraph.CreateNode(objNode)
                    objCopyNodeMap(objNode) = objCopy2
                End If
                objCopyEdge = objTheGraph.CreateEdge(objCopy1, objCopy2, objEdge)
            Next objEdge

            Dim objGreedyCycle As GdpGreedyCycleRemoval
            objGreedyCycle = New GdpGreedyCycleRemoval()
            objPlanarEdges = objGreedyCycle.DoCycleRemoval(objTheGraph)

            ' The edges returned by cycle removal are mapped back through their properties and
            ' reversed together with the backward edges.
            For Each objCopyEdge In objPlanarEdges
                objEdge = objTheGraph.EdgeProp(objCopyEdge)
                objCycleEdges.InsertLast(objEdge)
            Next objCopyEdge
            objTheGraph.Clear()
        End If

        objGraph.ReverseEdges(objCycleEdges)

        ' True when any edge was reversed or any equal-rank edge was found, even if cycle removal
        ' returned none, so DoLayerAssignment re-ranks in either case.
        DoRestoreNonPlanarEdges = ((objCycleEdges.Count > 0) Or (objInvertEdges.Count > 0))

        Exit Function
TheError:
        ' call the global error handler.
        ' pass the Function name where the error was raised.
        TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "DoRestoreNonPlanarEdges", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Ranks the embedded graph with a new ranker set for balanced ranks on an acyclic graph. Only
    ''' edges with no original edge get a value of their own: 1 for the st edge and 0 for every
    ''' other added edge. Edges copied from the original graph keep the ranker's own setting.
    ''' </summary>
    Private Function DoCalculateRanks(ByRef objGraph As i2.Notebook.GraphPack.GmpGraph, ByRef objEdgeST As i2.Notebook.GraphPack.GmpEdge) As i2.Notebook.GraphPack.GmpNodeMap
        On Error GoTo TheError

        Dim objNodeRanker As GdpOptNodeRanking
        Dim objEdge As i2.Notebook.GraphPack.GmpEdge
        Dim objEdgeMarker As i2.Notebook.GraphPack.GmpEdge
        Dim objNodeRanks As i2.Notebook.GraphPack.GmpNodeMap

        objNodeRanker = New GdpOptNodeRanking
        objNodeRanker.BalanceRanks = True
        objNodeRanker.IsAcyclic = True

        For Each objEdge In objGraph.Edges
            objEdgeMarker = objGraph.EdgeProp(objEdge)
            If objEdgeMarker Is Nothing Then
                If objEdge Is objEdgeST Then
                    objNodeRanker(objEdge) = 1
                Else
                    objNodeRanker(objEdge) = 0
                End If
            End If
        Next objEdge

        objNodeRanks = objNodeRanker.DoRankAssignment(objGraph)

        DoCalculateRanks = objNodeRanks

        Exit Function
TheError:
        ' call the global error handler.
        ' pass the Function name where the error was raised.
        TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "DoCalculateRanks", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Gives the hierarchy nodes their first in-layer positions by visiting the embedding's edges
    ''' in their current order and numbering nodes per rank as they are met. Example: chain A→d→B
    ''' with ranks 0, 1, 2 puts each node at position 1 of its layer; a later edge A→C with C on
    ''' rank 1 puts C at position 2. Nodes placed from planar edges are locked.
    ''' </summary>
    Private Sub DoInitialOrderAssignment(ByRef objGraph As i2.Notebook.GraphPack.GmpGraph, ByRef objEdgeST As i2.Notebook.GraphPack.GmpEdge, ByRef objNonPlanarEdges As i2.Notebook.GraphPack.GmpEdgeList, ByRef objHierarchy As GdpHierarchy)
        On Error GoTo TheError

        Dim lngSpareArrayElement As Integer
        Dim lngTheMaxRank As Integer
        Dim lngNodeCount() As Integer
        Dim objCopyEdges As i2.Notebook.GraphPack.GmpEdgeList
        Dim objCopyEdge As i2.Notebook.GraphPack.GmpEdge
        Dim objGraphCopy As GdpGraphCopy
        Dim objPlanarEmbedding As i2.Notebook.GraphPack.GmpNodeMap
        Dim objEdge As i2.Notebook.GraphPack.GmpEdge
        Dim objNewEdge As i2.Notebook.GraphPack.GmpEdge
        Dim objOrigNode As i2.Notebook.GraphPack.GmpNode
        Dim objHierarchyNode As i2.Notebook.GraphPack.GmpNode
        Dim objTargetNode As i2.Notebook.GraphPack.GmpNode
        Dim objNode As i2.Notebook.GraphPack.GmpNode
        Dim lngNodeRank As Integer

        lngTheMaxRank = objHierarchy.MaxRank
        ' ReDim gives indices 0 to MaxRank, which covers layer 0 produced by the shift in
        ' DoLayerAssignment.
        ReDim lngNodeCount(lngTheMaxRank)
        For lngSpareArrayElement = 1 To lngTheMaxRank
            lngNodeCount(lngSpareArrayElement) = 0
        Next lngSpareArrayElement
        objPlanarEmbedding = New i2.Notebook.GraphPack.GmpNodeMap

        objGraphCopy = objHierarchy.GraphCopy
        For Each objEdge In objGraph.Edges
            objNewEdge = objGraph.EdgeProp(objEdge)

            ' Edges without a property were added by the upward embedding and have no copy chain,
            ' so they are skipped.
            If Not objNewEdge Is Nothing Then
                objCopyEdges = objGraphCopy.CopyChain(objNewEdge)

                objOrigNode = objCopyEdges.First.Source
                ' Chain end nodes are placed only the first time they are met, whereas every
                ' middle node of the chain is placed.
                If Not objPlanarEmbedding.Contains(objOrigNode) Then
                    lngNodeRank = objHierarchy.NodeRank(objOrigNode)
                    lngNodeCount(lngNodeRank) = lngNodeCount(lngNodeRank) + 1
                    objPlanarEmbedding(objOrigNode) = lngNodeCount(lngNodeRank)
                    objHierarchy.NodeLock(objOrigNode) = True
                End If

                objCopyEdge = objCopyEdges.First
                ' Stops before the last copy edge, so it places the targets of all but the last
                ' edge, which are the chain's middle nodes.
                Do Until objCopyEdge Is objCopyEdges.Last
                    objTargetNode = objCopyEdge.Target
                    lngNodeRank = objHierarchy.NodeRank(objTargetNode)
                    lngNodeCount(lngNodeRank) = lngNodeCount(lngNodeRank) + 1
                    objPlanarEmbedding(objTargetNode) = lngNodeCount(lngNodeRank)
                    objHierarchy.NodeLock(objTargetNode) = True
                    objCopyEdge = objCopyEdges.Succ(objCopyEdge)
                Loop
                objHierarchyNode = objCopyEdges.Last.Target
                If Not objPlanarEmbedding.Contains(objHierarchyNode) Then
                    lngNodeRank = objHierarchy.NodeRank(objHierarchyNode)
                    lngNodeCount(lngNodeRank) = lngNodeCount(lngNodeRank) + 1
                    objPlanarEmbedding(objHierarchyNode) = lngNodeCount(lngNodeRank)
                    objHierarchy.NodeLock(objHierarchyNode) = True
                End If
            End If
        Next objEdge

        ' The middle nodes of non-planar chains go after the planar nodes already on their layers
        ' and are not locked; the chain ends are not placed here.
        If mblnEmbedNonPlanar Then
            For Each objEdge In objNonPlanarEdges
                objNewEdge = objGraph.EdgeProp(objEdge)
                objCopyEdges = objGraphCopy.CopyChain(objNewEdge)
                objCopyEdge = objCopyEdges.First
                Do Until objCopyEdge Is objCopyEdges.Last
                    objNode = objCopyEdge.Target
                    lngNodeRank = objHierarchy.NodeRank(objNode)
                    lngNodeCount(lngNodeRank) = lngNodeCount(lngNodeRank) + 1
                    objPlanarEmbedding(objNode) = lngNodeCount(lngNodeRank)
                    objCopyEdge = objCopyEdges.Succ(objCopyEdge)
                Loop
            Next objEdge
        End If

        ' Applies the collected positions to the hierarchy in one call.
        objHierarchy.RestoreNodePos(objPlanarEmbedding)

        Exit Sub
TheError:
        ' call the global error handler.
        ' pass the Function name where the error was raised.
        TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "DoInitialOrderAssignment", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Runs Sugiyama ordering with the transpose heuristic on the hierarchy and returns its success
    ''' flag; the ordering is cleared whatever the result.
    ''' </summary>
    Private Function DoCrossingReduction(ByRef objHierarchy As GdpHierarchy) As Boolean
        On Error GoTo TheError

        Dim objOrdering As GdpSugiyamaOrdering

        objOrdering = New GdpSugiyamaOrdering()
        objOrdering.Initialise(objHierarchy)
        objOrdering.TransposeHeuristic = True

        DoCrossingReduction = objOrdering.DoOrderAssignment()
        objOrdering.Clear()

        Exit Function
TheError:
        ' call the global error handler.
        ' pass the Function name where the error was raised.
        TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "DoCrossingReduction", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Copies every spacing, orientation, justification and edge-style setting into the hierarchy
    ''' layout, which writes the final positions into mobjTheLayout.
    ''' </summary>
    Private Sub DoPositionAssignment(ByRef objHierarchy As GdpHierarchy)
        On Error GoTo TheError

        Dim objHierarchyLayout As New GdpOptHierarchyLayout
        objHierarchyLayout.LayerSeparation = mdblLayerSeparation
        objHierarchyLayout.NodeSeparation = mdblNodeSeparation
        objHierarchyLayout.Orientation = menmOrientation
        objHierarchyLayout.Justification = menmJustification
        objHierarchyLayout.CurvedEdges = mblnCurvedEdges
        objHierarchyLayout.DoLayout(objHierarchy, mobjTheLayout)

        Exit Sub
TheError:
        ' call the global error handler.
        ' pass the Function name where the error was raised.
        TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "DoPositionAssignment", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Handles graphs with two nodes or fewer and returns True for them. An empty graph returns
    ''' True with only its bends removed, and a single node is placed at the origin.
    ''' </summary>
    Private Function DoSmallLayout() As Boolean
        On Error GoTo TheError

        DoSmallLayout = False

        Dim objSrcNode As i2.Notebook.GraphPack.GmpNode
        Dim objTgtNode As i2.Notebook.GraphPack.GmpNode
        Dim objEdge As i2.Notebook.GraphPack.GmpEdge
        Dim objPoint As i2.Notebook.GraphPack.GmpPoint

        If mobjTheGraph.NodeCount <= 2 Then
            DoSmallLayout = True
            mobjTheLayout.RemoveAllBends()
            If mobjTheGraph.NodeCount = 1 Then
                objPoint = mobjTheLayout(mobjTheGraph.Nodes.First)
                objPoint.x = 0
                objPoint.y = 0
            ElseIf mobjTheGraph.NodeCount = 2 Then
                ' With two nodes, the first edge, if there is one, decides which node is the source.
                ' The source goes to the origin and the target one layer away.
                objEdge = mobjTheGraph.Edges.First
                ' With two nodes and no edge, the first node listed is the source and the loop
                ' finds the other node as the target.
                If objEdge Is Nothing Then
                    objSrcNode = mobjTheGraph.Nodes.First
                    For Each objTgtNode In mobjTheGraph.Nodes
                        If Not objTgtNode Is objSrcNode Then Exit For
                    Next objTgtNode
                Else
                    objSrcNode = objEdge.Source
                    objTgtNode = objEdge.Target
                End If
                ' The source is placed at the origin before the target's offset is worked out from
                ' the source's size.
                objPoint = mobjTheLayout(objSrcNode)
                objPoint.x = 0
                objPoint.y = 0
                objPoint = mobjTheLayout(objTgtNode)

                ' Example: top-to-bottom, with NodeHeight returning 20 for the source and 15 for
                ' the target and LayerSeparation at 80, puts the target at y = 20 + 80 + 15 = 115.
                If (menmOrientation = GdpPublicEnums.GdpHierarchyOrientation.TopToBottom) Or _
                 (menmOrientation = GdpPublicEnums.GdpHierarchyOrientation.BottomToTop) Then
                    objPoint.x = 0
                    objPoint.y = mobjTheLayout.NodeHeight(objSrcNode, 2) + _
                     mdblLayerSeparation + mobjTheLayout.NodeHeight(objTgtNode, 1)
                Else
                    objPoint.y = 0
                    objPoint.x = mobjTheLayout.NodeWidth(objSrcNode, 2) + _
                     mdblNodeSeparation + mobjTheLayout.NodeWidth(objTgtNode, 1)
                End If
                ' Both nodes are first placed along the positive axis, and these reflections turn
                ' the result round for bottom-to-top and right-to-left.
                If menmOrientation = GdpPublicEnums.GdpHierarchyOrientation.BottomToTop Then
                    mobjTheLayout.ReflectY()
                ElseIf menmOrientation = GdpPublicEnums.GdpHierarchyOrientation.RightToLeft Then
                    mobjTheLayout.ReflectX()
                End If
            End If
        End If

        Exit Function
TheError:
        ' call the global error handler.
        ' pass the Function name where the error was raised.
        TheErrorManager.SaveError((Err), strCOMPONENT_NAME, "DoSmallLayout", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

End Class

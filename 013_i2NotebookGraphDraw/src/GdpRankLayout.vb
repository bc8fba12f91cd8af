' Lays out a graph as a layered hierarchy behind the _IGdpLayoutModule interface. DoLayout stores
' the graph and layout object in fields. It then either places a graph of at most two nodes
' directly, or runs three stages in order: rank assignment into a GdpHierarchy, ordering of nodes
' within layers, and coordinate assignment into the layout. The hierarchy is handed by reference
' from stage to stage and cleared at the end on success, failure or cancel. Separation,
' orientation, justification and curved-edge settings get defaults at construction and are read
' only when a layout runs. A user abort between stages ends the layout with a False result, while
' errors are saved with TheErrorManager and re-raised.
Option Strict Off
Option Explicit On

''' <summary>
''' Layout module that ranks the graph into layers, orders each layer, then assigns positions.
''' Graphs of up to two nodes skip all three steps, except two nodes with no edge between them.
''' </summary>
Public Class GdpRankLayout
        Implements _IGdpLayoutModule
    
    ''' <summary>
    ''' Passed to TheErrorManager.SaveError by the error handlers, together with the member name, to
    ''' identify where an error arose.
    ''' </summary>
    Const strCOMPONENT_NAME As String = "GdpRankLayout"

    '//mobjGraph and mobjLayout are valid only during the process of DoLayout
    Private mobjGraph As i2.Notebook.GraphPack.GmpGraph
    ''' <summary>
    ''' Set from the arguments at the start of DoLayout and read by DoSmallLayout, DoLayerAssignment
    ''' and DoPositionAssignment instead of being passed to them as parameters.
    ''' </summary>
    Private mobjLayout As GdpLayout

    '//properties here apply directly to the corresponding properties in GdpHierarchyLayout
    Private mdblLayerSeparation As Double
    Private mdblNodeSeparation As Double
    Private menmOrientation As GdpPublicEnums.GdpHierarchyOrientation
    Private menmJustification As GdpPublicEnums.GdpLayerJustification
    Private mblnCurvedEdges As Boolean
    ''' <summary>
    ''' Nothing until SetCompareNodesFn stores a delegate; CompareNodesFn hands back whatever was
    ''' stored.
    ''' </summary>
    Private mpfnCompareNodes As i2.Notebook.GraphPack.CustomCompare


    'UPGRADE_NOTE: Class_Initialize was upgraded to Class_Initialize_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Private Sub Class_Initialize_Renamed()

        On Error GoTo ErrorHandler

        '//initialise default layout


        mobjGraph = Nothing
        mobjLayout = Nothing

        ' LayerSeparation is passed to position assignment and is also the vertical gap in the
        ' two-node case; NodeSeparation is the horizontal gap there.
        mdblLayerSeparation = 80
        mdblNodeSeparation = 80
        ' With TopToBottom, DoSmallLayout stacks two nodes vertically and applies no reflection.
        menmOrientation = GdpPublicEnums.GdpHierarchyOrientation.TopToBottom
        menmJustification = GdpPublicEnums.GdpLayerJustification.Middle
        ' Off by default, which also leaves the transpose heuristic of the crossing-minimisation
        ' pass off.
        mblnCurvedEdges = False

        mpfnCompareNodes = Nothing

        Exit Sub
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Sub

    Public Sub New()
        MyBase.New()
        ' Applies the defaults so the layout settings hold usable values before DoLayout is first
        ' called.
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Terminate_Renamed()

        On Error GoTo ErrorHandler

        '//clear references
        mobjGraph = Nothing
        mobjLayout = Nothing


        Exit Sub
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        TheErrorManager.DisplaySavedErrAsException()

    End Sub

    '//perform layout
    Private Sub _IGdpLayoutModule_DoLayout(ByRef Graph As i2.Notebook.GraphPack.GmpGraph, ByRef Layout As GdpLayout) Implements _IGdpLayoutModule.DoLayout

        On Error GoTo ErrorHandler

        ' The Boolean result of DoLayout is not passed back through the interface; errors still
        ' reach the caller through the re-raise in the handler.
        Call DoLayout(Graph, Layout)

        Exit Sub
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpLayoutModule_DoLayout", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Sub


    Public ReadOnly Property Graph() As i2.Notebook.GraphPack.GmpGraph
        Get
            On Error GoTo ErrorHandler

            ' Returns the graph stored by the most recent DoLayout call, or Nothing before the
            ' first one.
            Graph = mobjGraph

            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property


    Public ReadOnly Property Layout() As GdpLayout

        Get
            On Error GoTo ErrorHandler

            '//valid only during a call to DoLayout
            Layout = mobjLayout

            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Layout(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get

    End Property


    Public Property LayerSeparation() As Double
        Get
            'return layer separation
            On Error GoTo ErrorHandler

            LayerSeparation = mdblLayerSeparation

            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LayerSeparation(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Double)
            On Error GoTo ErrorHandler

            ' Stored as given and read only when a layout runs, so a change affects the next
            ' DoLayout.
            mdblLayerSeparation = Value

            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LayerSeparation(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public Property NodeSeparation() As Double
        Get
            On Error GoTo ErrorHandler

            NodeSeparation = mdblNodeSeparation

            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeSeparation(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Double)
            On Error GoTo ErrorHandler

            mdblNodeSeparation = Value

            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeSeparation(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set

    End Property

    Public Property Orientation() As GdpPublicEnums.GdpHierarchyOrientation
        Get
            'return orientation
            On Error GoTo ErrorHandler

            Orientation = menmOrientation

            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Orientation(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As GdpPublicEnums.GdpHierarchyOrientation)

            On Error GoTo ErrorHandler

            ' Besides going to position assignment, the orientation picks vertical or horizontal
            ' placement and the reflection in the two-node case.
            menmOrientation = Value

            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Orientation(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public Property Justification() As GdpPublicEnums.GdpLayerJustification
        Get
            'return layer justification
            On Error GoTo ErrorHandler

            Justification = menmJustification

            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Justification(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As GdpPublicEnums.GdpLayerJustification)
            On Error GoTo ErrorHandler

            menmJustification = Value

            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Justification(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public Property CurvedEdges() As Boolean
        Get
            'see if edges are routed around parent/nephew nodes
            On Error GoTo ErrorHandler

            CurvedEdges = mblnCurvedEdges

            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CurvedEdges(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Boolean)

            On Error GoTo ErrorHandler

            ' The same flag is passed to GdpOptHierarchyLayout and switches the transpose
            ' heuristic in DoOrderAssignment.
            mblnCurvedEdges = Value

            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CurvedEdges(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public ReadOnly Property CompareNodesFn() As i2.Notebook.GraphPack.CustomCompare
        Get
            On Error GoTo ErrorHandler

            CompareNodesFn = mpfnCompareNodes


            Exit Property
ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CompareNodesFn(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public Sub SetCompareNodesFn(ByRef lngCompareNodesFn As i2.Notebook.GraphPack.CustomCompare)
        On Error GoTo ErrorHandler


        ' Only the stored delegate is replaced; no layout is rerun.
        mpfnCompareNodes = lngCompareNodesFn

        Exit Sub
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SetCompareNodesFn", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Function DoLayout(ByRef Graph As i2.Notebook.GraphPack.GmpGraph, ByRef Layout As GdpLayout) As Boolean

        '//performs a layout on the graph
        '//returns TRUE iff successful

        '//permissible values for graph:
        '//- No nodes or edges: return
        '//- One node: all coordinates zeroed, reflected
        '//- Two nodes: node 1 at origin (node 2 at link length below or to right, for arrow visibility)
        '//- 3+ nodes: general layout

        On Error GoTo ErrorHandler

        Dim bOK As Boolean
        Dim objHierarchy As GdpHierarchy


        bOK = False
        ' Starts as Nothing so TidyUp can tell whether layer assignment got far enough to create a
        ' hierarchy.
        objHierarchy = Nothing

        '//decide whether this is a 'small' graph (<= 2 nodes)
        mobjGraph = Graph
        ' The helpers read these fields, so both must be set before DoSmallLayout and the stages
        ' run.
        mobjLayout = Layout
        ' True means at most two nodes were placed directly; two nodes without an edge return
        ' False and fall through to the general procedure.
        If DoSmallLayout = True Then
            '//handled OK
            bOK = True
            GoTo TidyUp
        End If

        '//3 or more nodes, or 2 unlinked nodes; perform general layout procedure
        '//layer assignment
        If DoLayerAssignment(objHierarchy) = False Then
            GoTo TidyUp
        End If

        '//check for cancel
        If CheckForUserAbort Then
            GoTo TidyUp
        End If

        '//order assignment
        If DoOrderAssignment(objHierarchy) = False Then
            GoTo TidyUp
        End If

        '//check for cancel
        If CheckForUserAbort Then
            GoTo TidyUp
        End If

        '//position assignment
        Call DoPositionAssignment(objHierarchy)

        '//success
        bOK = True


' Success, a failed stage and a cancel all arrive here, so the hierarchy built by
' DoLayerAssignment is cleared in each of these cases.
TidyUp:

        '//tidy up and return status
        If Not (objHierarchy Is Nothing) Then objHierarchy.Clear()

        '//return status
        DoLayout = bOK

        Exit Function
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoLayout", False)
        TheErrorManager.ReRaiseSavedErr(False)

        '//return status
        DoLayout = bOK

    End Function

    ''' <summary>
    ''' The hierarchy comes back ByRef so DoLayout can clear it, even when its Initialise call fails
    ''' below.
    ''' </summary>
    Private Function DoLayerAssignment(ByRef objHierarchy As GdpHierarchy) As Boolean

        On Error GoTo ErrorHandler

        Dim bOK As Boolean
        Dim objGraphCopy As GdpGraphCopy
        Dim objRanks As GraphPack.GmpNodeMap

        Dim objRankMgr As New i2.Notebook.GraphDraw.GdpOptNodeRanking


        bOK = False

        '//note that we must duplicate graph
        '//topsort needs to add extra edges, and feasible solution
        '//needs to swap edges, but neither is allowed to change supplied graph

        '//set parameters
        objRankMgr.BalanceRanks = True

        '//perform layer assignment
        objRanks = objRankMgr.DoRankAssignment(mobjGraph)

        '//check for abort
        If CheckForUserAbort() Then
            ' An abort leaves by Exit Function, giving the function's default result False.
            Exit Function
        End If

        '//transfer results of layer assignment to objHierarchy
        objGraphCopy = New GdpGraphCopy
        ' The ranks come from mobjGraph itself; GdpHierarchy.Initialise receives them together
        ' with this copy, which is built with Nothing as its second argument.
        objGraphCopy.Initialise(mobjGraph, Nothing)

        objHierarchy = New GdpHierarchy

        bOK = objHierarchy.Initialise(objGraphCopy, objRanks)

        ' A failed Initialise returns False with objHierarchy already assigned, which DoLayout
        ' then clears.
        If (bOK = False) Then
            GoTo TidyUp
        End If


        '//success
        Return True

TidyUp:

        Exit Function
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoLayerAssignment", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    ''' <summary>
    ''' Runs two orderers in sequence on the same hierarchy: a depth-first top-down pass first, then
    ''' a crossing-minimisation pass whose return value becomes this function's result.
    ''' </summary>
    Private Function DoOrderAssignment(ByRef objHierarchy As GdpHierarchy) As Boolean

        On Error GoTo ErrorHandler

        Dim objTopDownOrderer As New i2.Notebook.GraphDraw.GdpHierarchyOrdering
        Dim objMinCross As GdpSugiyamaOrdering

        Call objTopDownOrderer.Initialise(objHierarchy)
        objTopDownOrderer.DfsOrder = True
        objTopDownOrderer.TopDown = True
        objTopDownOrderer.DoOrderAssignment()

        '//minimise edge crossings
        objMinCross = New GdpSugiyamaOrdering

        Call objMinCross.Initialise(objHierarchy)
        ' The transpose heuristic follows CurvedEdges rather than a separate setting.
        objMinCross.TransposeHeuristic = mblnCurvedEdges

        DoOrderAssignment = objMinCross.DoOrderAssignment
        ' Clear runs only after the result has been taken from DoOrderAssignment.
        objMinCross.Clear()

        Exit Function
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoOrderAssignment", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    ''' <summary>
    ''' Copies the five layout settings into a fresh GdpOptHierarchyLayout, which receives the
    ''' hierarchy and mobjLayout; being a Sub it returns nothing, so DoLayout treats reaching its
    ''' end as success.
    ''' </summary>
    Private Sub DoPositionAssignment(ByRef objHierarchy As GdpHierarchy)

        On Error GoTo ErrorHandler

        Dim objOptLayout As GdpOptHierarchyLayout

        '//perform position assignment, transfer to mobjLayout
        objOptLayout = New GdpOptHierarchyLayout

        '//set properties
        objOptLayout.LayerSeparation = mdblLayerSeparation
        objOptLayout.NodeSeparation = mdblNodeSeparation
        objOptLayout.Orientation = menmOrientation
        objOptLayout.Justification = menmJustification
        objOptLayout.CurvedEdges = mblnCurvedEdges

        Call objOptLayout.DoLayout(objHierarchy, mobjLayout)

        Exit Sub
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoPositionAssignment", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Sub

    ''' <summary>
    ''' Zero nodes: bends removed, True returned, no point moved. One node: placed at the origin,
    ''' with no reflection. Two nodes: placed only when an edge exists.
    ''' </summary>
    Private Function DoSmallLayout() As Boolean

        Dim bHandled As Boolean
        Dim objFirstEdge As GraphPack.GmpEdge
        Dim objPoint As GraphPack.GmpPoint
        Dim objFirst As GraphPack.GmpNode
        Dim objSecond As GraphPack.GmpNode

        On Error GoTo ErrorHandler

        bHandled = False

        If (mobjGraph.NodeCount <= 2) Then
            bHandled = True
            ' Bends are removed before the edge check, so two unlinked nodes reach the general
            ' layout with their bends already cleared.
            mobjLayout.RemoveAllBends()

            If (mobjGraph.NodeCount = 1) Then

                '//set node to origin
                objPoint = mobjLayout.NodePoint(mobjGraph.Nodes.First)
                objPoint.x = 0
                objPoint.y = 0

            ElseIf (mobjGraph.NodeCount = 2) Then

                '//get nodes
                objFirstEdge = mobjGraph.Edges.First
                ' Without an edge there is no source and target to order, so False hands both
                ' nodes to the general layout.
                If objFirstEdge Is Nothing Then Return False
                ' The edge's source goes to the origin and its target after it, so edge direction,
                ' not node order, decides which node comes first.
                objFirst = objFirstEdge.Source
                objPoint = mobjLayout.NodePoint(objFirst)
                objPoint.x = 0
                objPoint.y = 0
                objSecond = objFirstEdge.Target
                objPoint = mobjLayout.NodePoint(objSecond)

                '//work out final coordinates
                If (menmOrientation = GdpPublicEnums.GdpHierarchyOrientation.TopToBottom) Or (menmOrientation = GdpPublicEnums.GdpHierarchyOrientation.BottomToTop) Then
                    objPoint.x = 0
                    ' Example: first node bottom height 10, LayerSeparation 80, second node top
                    ' height 15 gives y = 10 + 80 + 15 = 105.
                    objPoint.y = mobjLayout.NodeHeight(objFirst, GdpPublicEnums.GdpCoordinate.enmBottom) + mdblLayerSeparation + mobjLayout.NodeHeight(objSecond, GdpPublicEnums.GdpCoordinate.enmTop)
                Else
                    objPoint.y = 0
                    ' Example: first node right width 20, NodeSeparation 80, second node left
                    ' width 30 gives x = 20 + 80 + 30 = 130.
                    objPoint.x = mobjLayout.NodeWidth(objFirst, GdpPublicEnums.GdpCoordinate.enmRight) + mdblNodeSeparation + mobjLayout.NodeWidth(objSecond, GdpPublicEnums.GdpCoordinate.enmLeft)
                End If

                '//reflect (if required)
                If (menmOrientation = GdpPublicEnums.GdpHierarchyOrientation.BottomToTop) Then
                    ' The coordinates above are always built for TopToBottom or LeftToRight; the
                    ' two opposite orientations are reached by reflecting the whole layout
                    ' afterwards.
                    Call mobjLayout.ReflectY()
                ElseIf (menmOrientation = GdpPublicEnums.GdpHierarchyOrientation.RightToLeft) Then
                    Call mobjLayout.ReflectX()
                End If

            End If

        End If

        Return bHandled

' Errors are saved and re-raised; the Return below gives bHandled as it stood when the error
' occurred.
ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoSmallLayout", False)
        TheErrorManager.ReRaiseSavedErr(False)
        Return bHandled

    End Function

End Class

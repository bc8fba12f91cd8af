' Computes a force-directed spring layout: node positions are read from a GdpLayout, moved step by
' step under repulsion from a GdpClumpTree and spring pull along edges, then written back.
' DoLayout runs Initialise, which sizes the per-node arrays, and then DoLayout2, which runs the
' iteration; DoLayout2 depends on the graph, layout and arrays that Initialise stores. Each
' iteration sums forces into mdblNodeForce, moves every free node by its own temperature along the
' unit force direction, and adapts that temperature from how the new direction compares with the
' previous step. Nodes marked through FixedNode keep their layout position. Every member saves any
' error under its own name and re-raises it.
Option Explicit On

Imports i2.Notebook.GraphPack

Public Class GdpSpringLayout
    Implements _IGdpLayoutModule

    ''' <summary>
    ''' Component name passed to the error manager with each member name.
    ''' </summary>
    Private Const strCOMPONENT_NAME As String = "GdpSpringLayout"

    Private mobjGraph As GmpGraph
    Private mobjLayout As GdpLayout
    ''' <summary>
    ''' Ideal edge length; the temperature bounds and the spring factor are all derived from it.
    ''' </summary>
    Private mdblTargetLength As Double

    ''' <summary>
    ''' Fixed nodes persist across layouts, because allocating the workspace does not clear this
    ''' list.
    ''' </summary>
    Private mobjFixedNodes As GmpNodeList

    ''' <summary>
    ''' Edges that pull their ends together, with each reversal pair counted once.
    ''' </summary>
    Private mobjSpringEdges As GmpEdgeList

    ''' <summary>
    ''' Exists only while DoSpringLayout iterates, and supplies the repulsion forces.
    ''' </summary>
    Private mobjClumpTree As GdpClumpTree

    ''' <summary>
    ''' Derived from mdblTargetLength at the start of each run; mdblMaxTemperature is raised again
    ''' every iteration by UpdateNodes.
    ''' </summary>
    Private mdblTargetLengthSquared As Double
    Private mdblInitialTemperature As Double
    Private mdblMinTemperature As Double
    Private mdblMaxTemperature As Double

    ''' <summary>
    ''' Per-node arrays indexed by GmpNode.Index.
    ''' </summary>
    Private mblnNodeFixed() As Boolean
    Private mdblNodeTemp() As Double
    ''' <summary>
    ''' Position (n,1) holds X and (n,2) holds Y; column 0 is never used.
    ''' </summary>
    Private mdblNodePosition(,) As Double
    ''' <summary>
    ''' Holds the unit direction of the node's last step, which the next step's direction is
    ''' compared with.
    ''' </summary>
    Private mdblNodeImpulse(,) As Double
    ''' <summary>
    ''' Force accumulator: the clump tree fills it first and the spring forces are then added on
    ''' top.
    ''' </summary>
    Private mdblNodeForce(,) As Double
    Private mdblNodeRepX() As Double
    Private mdblNodeRepY() As Double

    Private Const PI As Double = 3.141592654
    Private Const TWO_PI As Double = 6.283185308

    ''' <summary>
    ''' cos(π/8), about 0.924, so a dot product above it means the two directions are within 22.5°
    ''' of each other.
    ''' </summary>
    Private mdblCriticalValue As Double

    ' *********************************************************************
    ' *  Implements...	IGdpLayoutModule
    ' *********************************************************************
    Private Sub _IGdpLayoutModule_DoLayout(ByRef Graph As i2.Notebook.GraphPack.GmpGraph, ByRef Layout As GdpLayout) Implements _IGdpLayoutModule.DoLayout
        ' Interface entry point, which simply delegates to the public DoLayout.
        On Error GoTo ErrLabel

        Call DoLayout(Graph, Layout)

        Exit Sub
ErrLabel:
        Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "IGdpLayoutModule_DoLayout", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    ' *********************************************************************
    ' *  Property...	Graph
    ' *********************************************************************
    Public ReadOnly Property Graph() As i2.Notebook.GraphPack.GmpGraph
        Get
            On Error GoTo ErrLabel

            Graph = mobjGraph

            Exit Property
ErrLabel:
            Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
            MGlobals.TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property

    ' *********************************************************************
    ' *  Property...	Layout
    ' *********************************************************************
    Public ReadOnly Property Layout() As GdpLayout
        Get
            On Error GoTo ErrLabel

            Layout = mobjLayout

            Exit Property
ErrLabel:
            Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Layout(Get)", False)
            MGlobals.TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property

    ' *********************************************************************
    ' *  Property...	TargetLength
    ' *********************************************************************
    Public Property TargetLength() As Double
        Get
            On Error GoTo ErrLabel

            TargetLength = mdblTargetLength

            Exit Property
ErrLabel:
            Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "TargetLength(Get)", False)
            MGlobals.TheErrorManager().ReRaiseSavedErr(False)
        End Get
        Set(ByVal vNewValue As Double)
            On Error GoTo ErrLabel

            mdblTargetLength = vNewValue

            Exit Property
ErrLabel:
            Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "TargetLength(Let)", False)
            MGlobals.TheErrorManager().ReRaiseSavedErr(False)
        End Set
    End Property

    ' *********************************************************************
    ' *  Property...	FixedNode
    ' *********************************************************************
    Public Property FixedNode(ByVal Node As i2.Notebook.GraphPack.GmpNode) As Boolean
        Get
            On Error GoTo ErrLabel

            ' Membership test on the persistent fixed-node list; it is read only when nodes are
            ' initialised at the start of DoLayout2.
            FixedNode = mobjFixedNodes.Contains(Node)

            Exit Property
ErrLabel:
            Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "FixedNode(Get)", False)
            MGlobals.TheErrorManager().ReRaiseSavedErr(False)
        End Get
        Set(ByVal vNewValue As Boolean)
            On Error GoTo ErrLabel

            ' Setting True twice adds the node only once, and setting False on a node that is not
            ' fixed does nothing.
            If (vNewValue And Not mobjFixedNodes.Contains(Node)) Then
                Call mobjFixedNodes.InsertLast(Node)
            ElseIf (Not vNewValue And mobjFixedNodes.Contains(Node)) Then
                Call mobjFixedNodes.Remove(Node)
            End If

            Exit Property
ErrLabel:
            Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "FixedNode(Let)", False)
            MGlobals.TheErrorManager().ReRaiseSavedErr(False)
        End Set
    End Property

    '*********************************************************************
    '*  Method...	Class_Initialize
    '*********************************************************************
    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrLabel

        mobjGraph = Nothing
        mobjLayout = Nothing
        ' Default target edge length, used unless TargetLength is set before the layout runs.
        mdblTargetLength = 80

        mobjFixedNodes = New GmpNodeList

        mobjSpringEdges = Nothing
        mobjClumpTree = Nothing

        ' Computed once here because UpdateNode compares against it for every node in every
        ' iteration.
        mdblCriticalValue = Math.Cos(PI / 8)

        Exit Sub
ErrLabel:
        Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    Public Sub New()
        Class_Initialize_Renamed()
    End Sub

    '*********************************************************************
    '*  Method...	Class_Terminate
    '*********************************************************************
    Private Sub Class_Terminate_Renamed()
        On Error GoTo ErrLabel

        mobjFixedNodes = Nothing
        mobjSpringEdges = Nothing
        mobjClumpTree = Nothing

        ' Also clears the graph and layout references and the per-node arrays.
        Call ReleaseWorkspace()

        Exit Sub
ErrLabel:
        Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        'Report all errors as exceptions.
        MGlobals.TheErrorManager().DisplaySavedErrAsException()
    End Sub

    '*********************************************************************
    '*  Workspace allocation.
    '*********************************************************************
    Private Sub AllocateWorkspace(ByRef objGraph As i2.Notebook.GraphPack.GmpGraph, ByRef objLayout As GdpLayout)
        On Error GoTo ErrLabel

        Dim lngIndex As Integer

        ' Drops any previous graph's arrays so that a second layout starts from clean state.
        Call ReleaseWorkspace()

        mobjGraph = objGraph
        mobjLayout = objLayout

        ' ReDim takes an upper bound, so each array gets NodeIndex + 1 rows, and every node's
        ' Index must not exceed NodeIndex.
        lngIndex = objGraph.NodeIndex
        ReDim mblnNodeFixed(lngIndex)

        ReDim mdblNodeTemp(lngIndex)

        ' A second dimension of 2 gives columns 0 to 2, of which only 1 (X) and 2 (Y) are used.
        ReDim mdblNodePosition(lngIndex, 2)

        ReDim mdblNodeImpulse(lngIndex, 2)
        ReDim mdblNodeForce(lngIndex, 2)

        Exit Sub
ErrLabel:
        Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "AllocateWorkspace", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    '*********************************************************************
    '*  Workspace release.
    '*********************************************************************
    Private Sub ReleaseWorkspace()
        On Error GoTo ErrLabel

        ' Does nothing before the first allocation, so calling it twice is harmless.
        If (Not mobjGraph Is Nothing) Then
            mobjGraph = Nothing
            mobjLayout = Nothing

            Erase mblnNodeFixed

            Erase mdblNodeTemp

            Erase mdblNodePosition

            Erase mdblNodeImpulse
            Erase mdblNodeForce
        End If

        Exit Sub
ErrLabel:
        Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "ReleaseWorkspace", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    '*********************************************************************
    '*  Computes a spring layout of a given graph.
    '*********************************************************************
    Public Sub DoLayout(ByRef Graph As i2.Notebook.GraphPack.GmpGraph, ByRef Layout As GdpLayout)
        On Error GoTo ErrLabel

        ' Order matters, because DoLayout2 reads the graph, layout and arrays that Initialise
        ' stores.
        Call Initialise(Graph, Layout)
        Call DoLayout2()

        Exit Sub
ErrLabel:
        Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "DoLayout", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    '*********************************************************************
    '*  Initializes the graph layout.
    '*********************************************************************
    Public Sub Initialise(ByRef Graph As i2.Notebook.GraphPack.GmpGraph, ByRef Layout As GdpLayout)
        On Error GoTo ErrLabel

        Call AllocateWorkspace(Graph, Layout)

        Exit Sub
ErrLabel:
        Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Initialise", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    '*********************************************************************
    '*  Computes a spring layout of a given graph.
    '*********************************************************************
    Public Sub DoLayout2()
        On Error GoTo ErrLabel

        ' Must follow Initialise; otherwise mobjGraph and the arrays are Nothing.
        Call DoSpringLayout()

        Exit Sub
ErrLabel:
        Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "DoLayout2", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    '*********************************************************************
    '*  Computes a spring layout of a given graph.
    '*********************************************************************
    Private Sub DoSpringLayout()
        On Error GoTo ErrLabel

        Dim lngMinIterations As Integer
        Dim lngMaxIterations As Integer

        Dim lngIteration As Integer
        Dim lngNode As Integer
        Dim objNode As GmpNode
        Dim blnFinished As Boolean
        Dim dblTemperature As Double

        ' At least 10 iterations run before convergence is checked; the loop's exit test allows up
        ' to 176.
        lngMinIterations = 10
        lngMaxIterations = 175

        ' With the default target of 80: minimum temperature 1.6, maximum 240, and starting
        ' temperature 8 for each free node.
        mdblTargetLengthSquared = mdblTargetLength * mdblTargetLength

        mdblMinTemperature = 0.02 * mdblTargetLength
        mdblMaxTemperature = 3 * mdblTargetLength

        mdblInitialTemperature = 0.1 * mdblTargetLength

        dblTemperature = 0

        ' Nodes come first so that positions, the fixed flags and the temperatures exist before
        ' the clump tree is built from mdblNodePosition.
        Call InitialiseNodes()
        Call InitialiseEdges()

        mobjClumpTree = New GdpClumpTree
        ' Built from the jittered starting positions and the target length.
        Call mobjClumpTree.Initialise(mobjGraph, mdblNodePosition, mdblTargetLength)

        lngIteration = 0
        ' One iteration computes forces and then moves the nodes. The loop ends once the hottest
        ' node is at or below the minimum temperature (from iteration 10 on), or once the counter
        ' passes 175.
        Do
            lngIteration = lngIteration + 1

            Call ComputeForces()
            Call UpdateNodes()

            dblTemperature = ComputeTemperature()
            If (lngIteration < lngMinIterations) Then
                blnFinished = False
            Else
                ' Free nodes are never cooled below mdblMinTemperature, so this holds only when
                ' every free node sits exactly on that floor, or when no free node exists.
                blnFinished = (dblTemperature <= mdblMinTemperature)
            End If
        Loop Until (blnFinished Or (lngIteration > lngMaxIterations))

        ' The tree is needed only while iterating.
        mobjClumpTree = Nothing

        ' Bends are cleared because edges are left straight, and only the node coordinates are
        ' written back.
        Call mobjLayout.RemoveAllBends()
        For Each objNode In mobjGraph.Nodes
            lngNode = objNode.Index
            mobjLayout.NodeX(objNode) = mdblNodePosition(lngNode, 1)
            mobjLayout.NodeY(objNode) = mdblNodePosition(lngNode, 2)
        Next objNode

        Exit Sub
ErrLabel:
        Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "DoSpringLayout", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    '*********************************************************************
    '*  Initialises nodes.
    '*********************************************************************
    Private Sub InitialiseNodes()
        On Error GoTo ErrLabel

        Dim objNode As GmpNode

        For Each objNode In mobjGraph.Nodes
            Call InitialiseNode(objNode)
        Next objNode

        Exit Sub
ErrLabel:
        Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InitialiseNodes", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    '*********************************************************************
    '*  Initialises a given node.
    '*********************************************************************
    Private Sub InitialiseNode(ByRef objNode As GmpNode)
        On Error GoTo ErrLabel

        Dim lngNode As Integer
        Dim dblPosition(2) As Double

        lngNode = objNode.Index

        ' Starts from the node's current layout coordinates, so an existing layout is refined
        ' rather than replaced.
        mdblNodePosition(lngNode, 1) = mobjLayout.NodeX(objNode)
        mdblNodePosition(lngNode, 2) = mobjLayout.NodeY(objNode)

        ' A fixed node keeps its exact position and gets temperature 0, so it never moves and
        ' never delays convergence.
        If (mobjFixedNodes.Contains(objNode)) Then
            mblnNodeFixed(lngNode) = True
            mdblNodeTemp(lngNode) = 0
        Else
            mblnNodeFixed(lngNode) = False

            ' A random offset separates free nodes that begin at the same point.
            Call MVector.VecRandom(dblPosition)
            mdblNodePosition(lngNode, 1) = mdblNodePosition(lngNode, 1) + dblPosition(1)
            mdblNodePosition(lngNode, 2) = mdblNodePosition(lngNode, 2) + dblPosition(2)

            ' Every free node starts at 0.1 × target length, which is 8 at the default of 80.
            mdblNodeTemp(lngNode) = mdblInitialTemperature
        End If

        ' A zero impulse makes the first dot product 0, so each free node's first step falls into
        ' the ×0.9 cooling branch.
        mdblNodeImpulse(lngNode, 1) = 0
        mdblNodeImpulse(lngNode, 2) = 0

        mdblNodeForce(lngNode, 1) = 0
        mdblNodeForce(lngNode, 2) = 0

        Exit Sub
ErrLabel:
        Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InitialiseNode", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    '*********************************************************************
    '*  Initialises edges.
    '*********************************************************************
    Private Sub InitialiseEdges()
        On Error GoTo ErrLabel

        Dim objEdge As GmpEdge
        Dim objEdge2 As GmpEdge

        mobjSpringEdges = New GmpEdgeList

        ' For each reversal pair only the edge with the lower Index is kept, so both directions of
        ' a link do not pull twice.
        For Each objEdge In mobjGraph.Edges
            objEdge2 = objEdge.Reversal
            If (objEdge2 Is Nothing) Then
                Call mobjSpringEdges.InsertLast(objEdge)
            ElseIf (objEdge.Index < objEdge2.Index) Then
                Call mobjSpringEdges.InsertLast(objEdge)
            End If
        Next objEdge

        Exit Sub
ErrLabel:
        Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InitialiseEdges", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    '*********************************************************************
    '*  Computes the current temperature.
    '*********************************************************************
    Private Function ComputeTemperature() As Double
        On Error GoTo ErrLabel

        Dim dblTemperature As Double
        Dim lngNode As Integer
        Dim objNode As GmpNode

        dblTemperature = 0

        ' Returns the highest temperature among all nodes; fixed nodes contribute 0, and an empty
        ' graph gives 0.
        For Each objNode In mobjGraph.Nodes
            lngNode = objNode.Index
            If (mdblNodeTemp(lngNode) > dblTemperature) Then
                dblTemperature = mdblNodeTemp(lngNode)
            End If
        Next objNode

        ComputeTemperature = dblTemperature

        Exit Function
ErrLabel:
        Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "ComputeTemperature", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Function

    '*********************************************************************
    '*  Computes forces.
    '*********************************************************************
    Private Sub ComputeForces(Optional ByRef dblAlpha As Double = 1)
        On Error GoTo ErrLabel

        ' Repulsion comes first, on the assumption that it fills the force array; spring forces
        ' are then added onto that result.
        Call mobjClumpTree.ComputeRepulsions(mdblNodePosition, mdblNodeForce, dblAlpha)

        Call ComputeSpringForces()

        Exit Sub
ErrLabel:
        Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "ComputeForces", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    '*********************************************************************
    '*  Computes spring forces.
    '*********************************************************************
    Private Sub ComputeSpringForces()
        On Error GoTo ErrLabel

        Dim dblD(2) As Double
        Dim objEdge As GmpEdge
        Dim lngSource As Integer
        Dim lngTarget As Integer
        Dim dblLength As Double
        Dim dblFactor As Double
        Dim dblForce As Double

        For Each objEdge In mobjSpringEdges
            lngSource = objEdge.Source.Index
            lngTarget = objEdge.Target.Index

            ' The vector points from the source to the target.
            dblD(1) = mdblNodePosition(lngTarget, 1) - mdblNodePosition(lngSource, 1)
            dblD(2) = mdblNodePosition(lngTarget, 2) - mdblNodePosition(lngSource, 2)
            dblLength = MVector.VecNorm(dblD)

            ' When both ends coincide, a random direction is used with length 1, so the factor
            ' becomes 1/target length.
            If (dblLength = 0) Then
                Call MVector.VecRandom(dblD)
                dblLength = 1
            End If

            ' The force is d × √len / target, so its magnitude is len^1.5 / target; at len 80 and
            ' target 80 this is about 715.5 / 80 ≈ 8.94.
            dblFactor = Math.Sqrt(dblLength) / mdblTargetLength

            dblForce = dblFactor * dblD(1)
            ' Equal and opposite: the source is pulled toward the target and the target toward the
            ' source. A self-loop therefore adds and removes the same amount, with no net effect.
            mdblNodeForce(lngSource, 1) = mdblNodeForce(lngSource, 1) + dblForce
            mdblNodeForce(lngTarget, 1) = mdblNodeForce(lngTarget, 1) - dblForce

            dblForce = dblFactor * dblD(2)
            mdblNodeForce(lngSource, 2) = mdblNodeForce(lngSource, 2) + dblForce
            mdblNodeForce(lngTarget, 2) = mdblNodeForce(lngTarget, 2) - dblForce
        Next objEdge

        Exit Sub
ErrLabel:
        Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "ComputeSpringForces", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    '*********************************************************************
    '*  Updates node positions.
    '*********************************************************************
    Private Sub UpdateNodes()
        On Error GoTo ErrLabel

        Dim blnFirst As Boolean
        Dim dblLeft As Double
        Dim dblRight As Double
        Dim dblBottom As Double
        Dim dblTop As Double
        Dim objNode As GmpNode
        Dim lngNode As Integer
        Dim dblX As Double
        Dim dblY As Double
        Dim dblSide As Double
        Dim dblRange As Double
        Dim dblMaxTemp As Double
        Dim dblMinTemp As Double

        blnFirst = True

        For Each objNode In mobjGraph.Nodes
            ' Nodes move one at a time, each using the maximum temperature left by the previous
            ' iteration.
            Call UpdateNode(objNode)

            lngNode = objNode.Index
            dblX = mdblNodePosition(lngNode, 1)
            dblY = mdblNodePosition(lngNode, 2)

            ' The first node seeds the bounding box; with no nodes the box stays at zero size.
            If (blnFirst) Then
                dblLeft = dblX
                dblRight = dblX
                dblBottom = dblY
                dblTop = dblY
                blnFirst = False
            Else
                dblLeft = IIf(dblX < dblLeft, dblX, dblLeft)
                dblRight = IIf(dblX > dblRight, dblX, dblRight)
                dblBottom = IIf(dblY < dblBottom, dblY, dblBottom)
                dblTop = IIf(dblY > dblTop, dblY, dblTop)
            End If
        Next objNode

        ' Diagonal of the bounding box around all updated positions.
        dblSide = Math.Sqrt((dblRight - dblLeft) ^ 2 + (dblTop - dblBottom) ^ 2)

        ' The ceiling is the larger of 3 × target and 2% of the diagonal; at target 80 and a
        ' diagonal of 15000 it becomes 300 instead of 240.
        dblMaxTemp = 3 * mdblTargetLength
        dblMinTemp = 0.02 * dblSide
        If (dblMaxTemp > dblMinTemp) Then
            mdblMaxTemperature = dblMaxTemp
        Else
            mdblMaxTemperature = dblMinTemp
        End If

        Exit Sub
ErrLabel:
        Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "UpdateNodes", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    '*********************************************************************
    '*  Updates a given node.
    '*********************************************************************
    Private Sub UpdateNode(ByRef objNode As GmpNode)
        On Error GoTo ErrLabel

        Dim lngNode As Integer
        Dim dblNorm As Double
        Dim dblDot As Double
        Dim dblF(2) As Double
        Dim dblI(2) As Double
        Dim dblU(2) As Double

        lngNode = objNode.Index

        ' The force and impulse are also cleared, so a fixed node never moves.
        If (mblnNodeFixed(lngNode)) Then
            mdblNodeTemp(lngNode) = 0
            mdblNodeImpulse(lngNode, 1) = 0
            mdblNodeImpulse(lngNode, 2) = 0
            mdblNodeForce(lngNode, 1) = 0
            mdblNodeForce(lngNode, 2) = 0
        Else
            dblF(1) = mdblNodeForce(lngNode, 1)
            dblF(2) = mdblNodeForce(lngNode, 2)

            dblI(1) = mdblNodeImpulse(lngNode, 1)
            dblI(2) = mdblNodeImpulse(lngNode, 2)

            ' VecUnit returns the force magnitude and puts the direction in dblU; only the
            ' direction moves the node, while the temperature sets the step length.
            dblNorm = MVector.VecUnit(dblF, dblU)
            dblDot = MVector.VecDot(dblI, dblU)

            ' A near-zero force halves the temperature, floored at the minimum.
            If (dblNorm < 1.0E-10) Then
                mdblNodeTemp(lngNode) = 0.5 * mdblNodeTemp(lngNode)
                If (mdblNodeTemp(lngNode) < mdblMinTemperature) Then
                    mdblNodeTemp(lngNode) = mdblMinTemperature
                End If
            ElseIf (dblDot > mdblCriticalValue) Then
                ' The force still points within 22.5° of the last step, so the node speeds up by
                ' ×1.2, capped at the maximum; 8 becomes 9.6.
                mdblNodeTemp(lngNode) = 1.2 * mdblNodeTemp(lngNode)
                If (mdblNodeTemp(lngNode) > mdblMaxTemperature) Then
                    mdblNodeTemp(lngNode) = mdblMaxTemperature
                End If
            ElseIf (dblDot < -mdblCriticalValue) Then
                ' A near-reversal means the node is oscillating, so the temperature halves,
                ' floored at the minimum.
                mdblNodeTemp(lngNode) = 0.5 * mdblNodeTemp(lngNode)
                If (mdblNodeTemp(lngNode) < mdblMinTemperature) Then
                    mdblNodeTemp(lngNode) = mdblMinTemperature
                End If
            Else
                ' Any other turn cools gently by ×0.9, floored at the minimum; 8 becomes 7.2.
                mdblNodeTemp(lngNode) = 0.9 * mdblNodeTemp(lngNode)
                If (mdblNodeTemp(lngNode) < mdblMinTemperature) Then
                    mdblNodeTemp(lngNode) = mdblMinTemperature
                End If
            End If

            ' The step length equals the node's temperature, at 1.6 or more for a free node and at
            ' most mdblMaxTemperature.
            mdblNodePosition(lngNode, 1) = mdblNodePosition(lngNode, 1) + mdblNodeTemp(lngNode) * dblU(1)
            mdblNodePosition(lngNode, 2) = mdblNodePosition(lngNode, 2) + mdblNodeTemp(lngNode) * dblU(2)

            ' Stores this step's direction for the next iteration's dot product.
            mdblNodeImpulse(lngNode, 1) = dblU(1)
            mdblNodeImpulse(lngNode, 2) = dblU(2)
        End If

        Exit Sub
ErrLabel:
        Call MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "UpdateNode", False)
        MGlobals.TheErrorManager().ReRaiseSavedErr(False)
    End Sub

End Class

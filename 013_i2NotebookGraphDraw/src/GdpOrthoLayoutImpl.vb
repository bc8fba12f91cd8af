' Computes an orthogonal grid drawing of a graph from the order sets that GdpTriCanonicalOrder
' builds out of the base edge and ratio. AssignInOutPoints gives each edge a port offset at its
' lower-ordered end (out point) and at its higher-ordered end (in point). DoOrthogonalPlacement
' then adds the sets one by one above a contour list, keeping x as relative offsets that SetAbsX
' later turns into absolute columns. DoLayout runs these steps in that order, then writes node
' positions, and three bends for each edge that has both ports, scaled by GridSize, into the
' GdpLayout. All intermediate data sits in node and edge maps held as fields, so the order and
' port maps must exist before any port, bend or position lookup.
Option Explicit On

'*************************************************************************
' Class GdpOrthoLayoutImpl
'
' Orthogonal Compaction in the spirit of George, Di Battista i.e.
' using the in/out arrcitecture.
'
' This should produce compact grid embedeings but sometimes creates
' non-optimal solutions (e.g. high degree nodes are placed to high in
' the drawing.
'
' Bends on source and target are NOT merged. Unfortuantely, even for
' a layout in 4-architecture, up to 3 bends per edge may be necessary!
'*************************************************************************

Friend Class GdpOrthoLayoutImpl
    Implements _IGdpLayoutModule

    '$Codemodule=GdpOrthoLayoutImpl

    Const strCOMPONENT_NAME As String = "GdpOrthoLayoutImpl"

    ''' <summary>
    ''' Graph of the last DoLayout call; every helper reads nodes, edges and edge lookups from here.
    ''' </summary>
    Private mobjGraph As i2.Notebook.GraphPack.GmpGraph
    Private mobjLayout As GdpLayout
    ''' <summary>
    ''' Base edge and ratio are passed unchanged to ComputeOrder; the constructor leaves them
    ''' Nothing and 0.
    ''' </summary>
    Private mobjBaseEdge As i2.Notebook.GraphPack.GmpEdge
    Private mdblBaseRatio As Double

    Public ReadOnly Property Graph() As i2.Notebook.GraphPack.GmpGraph
        Get
            On Error GoTo HandleError
            Graph = mobjGraph
            Exit Property
HandleError:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property Layout() As GdpLayout
        Get
            On Error GoTo HandleError
            Layout = mobjLayout
            Exit Property
HandleError:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Layout(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public Property BaseEdge() As i2.Notebook.GraphPack.GmpEdge
        Get
            On Error GoTo HandleError
            BaseEdge = mobjBaseEdge
            Exit Property
HandleError:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BaseEdge(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As i2.Notebook.GraphPack.GmpEdge)
            On Error GoTo HandleError
            mobjBaseEdge = Value
            Exit Property
HandleError:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BaseEdge(Set)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    ''' <summary>
    ''' Read only by DoLayout, which passes it with BaseEdge to ComputeOrder.
    ''' </summary>
    Public Property BaseRatio() As Double
        Get
            On Error GoTo HandleError
            BaseRatio = mdblBaseRatio
            Exit Property
HandleError:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BaseRatio(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Double)
            On Error GoTo HandleError
            mdblBaseRatio = Value
            Exit Property
HandleError:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BaseRatio(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    ''' <summary>
    ''' Grid spacing multiplied into every node and bend coordinate; the constructor sets 100, so
    ''' column 3 lands at x 300.
    ''' </summary>
    Private mlngGridSize As Integer

    Public Property GridSize() As Integer
        Get
            On Error GoTo HandleError
            GridSize = mlngGridSize
            Exit Property
HandleError:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GridSize(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Integer)
            On Error GoTo HandleError
            mlngGridSize = Value
            Exit Property
HandleError:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GridSize(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    ''' <summary>
    ''' Order sets and ranks for the current layout; CanonicalEdge, the in/out edge tests and the
    ''' first/last in-edge lookups all read it, so it must be computed before any of them runs.
    ''' </summary>
    Private mobjOrder As GdpTriCanonicalOrder

    ''' <summary>
    ''' Grid column and row per node. Y is absolute from the start, while X holds, during placement,
    ''' an offset from the contour predecessor or from the parent, and only SetAbsX makes it
    ''' absolute.
    ''' </summary>
    Private mlngX As i2.Notebook.GraphPack.GmpNodeMap
    Private mlngY As i2.Notebook.GraphPack.GmpNodeMap

    ''' <summary>
    ''' Port offsets in grid units, keyed by the canonical direction of each edge: the out point is
    ''' relative to the lower-ordered end, the in point to the higher-ordered end.
    ''' </summary>
    Private mobjInPoint As i2.Notebook.GraphPack.GmpEdgeMap
    Private mobjOutPoint As i2.Notebook.GraphPack.GmpEdgeMap

    ''' <summary>
    ''' Goes through CanonicalEdge first, so an edge and its reversal read and write the same entry;
    ''' a missing entry reads as Nothing.
    ''' </summary>
    Default Friend Property InPoint(ByVal e As i2.Notebook.GraphPack.GmpEdge) As i2.Notebook.GraphPack.GmpPoint
        Get
            On Error GoTo HandleError
            Dim objEdge As i2.Notebook.GraphPack.GmpEdge
            objEdge = CanonicalEdge(e)
            If mobjInPoint.Contains(objEdge) Then
                InPoint = CType(mobjInPoint(objEdge), i2.Notebook.GraphPack.GmpPoint)
            Else
                InPoint = Nothing
            End If
            Exit Property
HandleError:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InPoint", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As i2.Notebook.GraphPack.GmpPoint)
            mobjInPoint(CanonicalEdge(e)) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same keying as InPoint; NextLeft, NextRight and the placement read its x to learn which
    ''' column a port occupies beside its node.
    ''' </summary>
    Private Property OutPoint(ByVal e As i2.Notebook.GraphPack.GmpEdge) As i2.Notebook.GraphPack.GmpPoint
        Get
            On Error GoTo HandleError
            Dim objEdge As i2.Notebook.GraphPack.GmpEdge
            objEdge = CanonicalEdge(e)
            If mobjOutPoint.Contains(objEdge) Then
                OutPoint = CType(mobjOutPoint(objEdge), i2.Notebook.GraphPack.GmpPoint)
            Else
                OutPoint = Nothing
            End If
            Exit Property
HandleError:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OutPoint", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As i2.Notebook.GraphPack.GmpPoint)
            mobjOutPoint(CanonicalEdge(e)) = Value
        End Set
    End Property

    ''' <summary>
    ''' In and out degree per node, counted against order ranks, and how many in ports lie left
    ''' (InL) and right (InR) of the middle one.
    ''' </summary>
    Private mlngIn As i2.Notebook.GraphPack.GmpNodeMap
    Private mlngInL As i2.Notebook.GraphPack.GmpNodeMap
    Private mlngInR As i2.Notebook.GraphPack.GmpNodeMap

    ''' <summary>
    ''' OutL and OutR count the out ports left and right of the middle port; DeltaL and DeltaR are
    ''' the lowest stub height used on that side, 0 or 1.
    ''' </summary>
    Private mlngOut As i2.Notebook.GraphPack.GmpNodeMap
    Private mlngOutL As i2.Notebook.GraphPack.GmpNodeMap
    Private mlngDeltaL As i2.Notebook.GraphPack.GmpNodeMap
    Private mlngOutR As i2.Notebook.GraphPack.GmpNodeMap
    Private mlngDeltaR As i2.Notebook.GraphPack.GmpNodeMap

    ''' <summary>
    ''' For each node taken off the contour, the first node of the order set that covered it; that
    ''' node's X is then relative to this parent.
    ''' </summary>
    Private mobjParent As i2.Notebook.GraphPack.GmpNodeMap

    ''' <summary>
    ''' Interface entry point; forwards both arguments to DoLayout.
    ''' </summary>
    Private Sub _IGdpLayoutModule_DoLayout(ByRef Graph As i2.Notebook.GraphPack.GmpGraph, ByRef Layout As GdpLayout) Implements _IGdpLayoutModule.DoLayout
        On Error GoTo HandleError
        Call DoLayout(Graph, Layout)
        Exit Sub
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpLayoutModule_DoLayout", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub DoLayout(ByRef Graph As i2.Notebook.GraphPack.GmpGraph, ByRef Layout As GdpLayout)
        '*************************************************************************
        ' purpose : doLayout
        '*************************************************************************
        On Error GoTo HandleError

        Dim i As Integer
        Dim lngX As Integer
        Dim lngY As Integer
        Dim lngNumBends As Integer

        mobjGraph = Graph
        mobjLayout = Layout

        ' A failed tri-connectivity test only shows a message box; the layout still continues.
        If Not i2.Notebook.GraphPack.GmpSingletons.TheGraphManager.IsTriConnected(mobjGraph) Then
            MsgBox("Not tri-connected!!!")
        End If

        ' compute the ordering - this sets up all the
        ' structures in/out/InL etc...
        mobjOrder = New GdpTriCanonicalOrder
        ' The order must succeed before anything else, because AssignInOutPoints and the placement
        ' read ranks and order sets from mobjOrder; the ports must then be assigned before
        ' placement, which reads OutL, OutR, InR and out points.
        If Not mobjOrder.ComputeOrder(mobjGraph, mobjBaseEdge, mdblBaseRatio) Then
            Throw New System.InvalidOperationException("No canonical order exists for the graph and base edge.")
            Exit Sub
        End If

        ' Setup InPoint and OutPoint and In/Out[LR] and Delta[LR] information
        Call AssignInOutPoints()

        ' Now set up the actual positions
        Call DoOrthogonalPlacement()

        ' Now, add the data into the layout object
        Call mobjLayout.RemoveAllBends()

        ' Old bends were removed just above, so the bends added below are the only ones; node
        ' coordinates come out of NodePos already scaled.
        Dim objNode As i2.Notebook.GraphPack.GmpNode
        For Each objNode In mobjGraph.Nodes
            Call NodePos(objNode, lngX, lngY)
            mobjLayout.NodeX(objNode) = lngX
            mobjLayout.NodeY(objNode) = lngY
        Next

        Dim objEdge As i2.Notebook.GraphPack.GmpEdge
        Dim objPoint As i2.Notebook.GraphPack.GmpPoint
        For Each objEdge In mobjGraph.Edges
            ' Each edge appears with its reversal; keeping only the one with the smaller index
            ' writes its bends once, and BendPos numbers them from that edge's own source.
            If (objEdge.Index < objEdge.Reversal.Index) Then
                lngNumBends = BendCount(objEdge)
                For i = 1 To lngNumBends
                    Call BendPos(objEdge, i, lngX, lngY)
                    objPoint = mobjLayout.AddBend(objEdge, i, 0.0#, 0.0#)
                    objPoint.x = CDbl(lngX)
                    objPoint.y = CDbl(lngY)
                Next
            End If
        Next

        ' Runs only after every bend of every edge has been added.
        Call mobjLayout.CompactAllBends()

        Exit Sub
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoLayout", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Scales the node's column and row by GridSize; with 100, a node at (2, 5) goes to (200, 500).
    ''' SetAbsX must have run first, or X is still relative.
    ''' </summary>
    Private Sub NodePos(ByRef objNode As i2.Notebook.GraphPack.GmpNode, ByRef lngX As Integer, ByRef lngY As Integer)
        On Error GoTo HandleError
        lngX = CInt(mlngGridSize * mlngX(objNode))
        lngY = CInt(mlngGridSize * mlngY(objNode))
        Exit Sub
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodePos", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' An edge gets exactly three bends when both its ports exist and none otherwise; both
    ''' directions of an edge get the same answer through CanonicalEdge.
    ''' </summary>
    Private Function BendCount(ByRef objEdge As i2.Notebook.GraphPack.GmpEdge) As Integer
        On Error GoTo HandleError

        Dim lngEdge As i2.Notebook.GraphPack.GmpEdge
        lngEdge = CanonicalEdge(objEdge)
        If mobjInPoint.Contains(lngEdge) And mobjOutPoint.Contains(lngEdge) Then
            BendCount = 3
        Else
            BendCount = 0
        End If
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BendCount", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Returns bend i counted from objEdge's source. When objEdge runs against the canonical
    ''' direction, j = 4 - i flips the count, so bend 1 of the reversal is canonical bend 3.
    ''' </summary>
    Private Sub BendPos(ByRef objEdge As i2.Notebook.GraphPack.GmpEdge, ByRef i As Integer, ByRef lngX As Integer, ByRef lngY As Integer)
        On Error GoTo HandleError

        Dim lngEdge As i2.Notebook.GraphPack.GmpEdge
        Dim np As i2.Notebook.GraphPack.GmpPoint
        Dim j As Integer
        Dim objNode As i2.Notebook.GraphPack.GmpNode

        lngEdge = CanonicalEdge(objEdge)
        j = CInt(IIf(lngEdge Is objEdge, i, 4 - i))
        ' Bend 1 sits at the out port beside the source, bend 3 at the in port beside the target,
        ' and bend 2 takes x from the first and y from the second, so both joints are
        ' axis-parallel. Source (2, 0) with out point (1, 1) and target (4, 3) with in point (0,
        ' -1) give (3, 1), (3, 2), (4, 2) before scaling.
        Select Case j
            Case 1
                ' alpha_i(s) + out_s(v)
                np = CType(mobjOutPoint(lngEdge), i2.Notebook.GraphPack.GmpPoint)
                objNode = lngEdge.Source
                lngX = CInt(np.x + mlngX(objNode))
                lngY = CInt(np.y + mlngY(objNode))
            Case 2
                ' alpha_i(s) + out_s(v)
                np = CType(mobjOutPoint(lngEdge), i2.Notebook.GraphPack.GmpPoint)
                objNode = lngEdge.Source
                lngX = CInt(np.x + mlngX(objNode))

                ' alpha_i(v) + in_v(v)
                np = CType(mobjInPoint(lngEdge), i2.Notebook.GraphPack.GmpPoint)
                objNode = lngEdge.Target
                lngY = CInt(np.y + mlngY(objNode))
            Case 3
                ' alpha_i(s) + in_v(v)
                np = CType(mobjInPoint(lngEdge), i2.Notebook.GraphPack.GmpPoint)
                objNode = lngEdge.Target
                lngX = CInt(np.x + mlngX(objNode))
                lngY = CInt(np.y + mlngY(objNode))
            ' Any i outside 1 to 3 yields -1 on both axes, which is then scaled like the others.
            Case Else
                lngX = -1
                lngY = -1
        End Select

        ' Scaling after the sum keeps port offset and node column in the same grid units.
        lngX = mlngGridSize * lngX
        lngY = mlngGridSize * lngY

        Exit Sub
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BendPos", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Places the order sets in turn. The list o is the current contour from left to right; each
    ''' contour node's X is its offset from its contour predecessor, and each node removed from the
    ''' contour keeps X relative to its parent.
    ''' </summary>
    Private Sub DoOrthogonalPlacement()
        '*************************************************************************
        ' purpose : doOrthogonalPlacement
        '*************************************************************************
        On Error GoTo HandleError

        Dim v As i2.Notebook.GraphPack.GmpNode
        Dim o As i2.Notebook.GraphPack.GmpNodeList : o = New i2.Notebook.GraphPack.GmpNodeList
        Dim w As i2.Notebook.GraphPack.GmpNode
        Dim diff As Boolean
        Dim usedInL As Integer
        Dim usedOutL As Integer
        Dim z1 As i2.Notebook.GraphPack.GmpNode
        Dim z2 As i2.Notebook.GraphPack.GmpNode
        Dim v1 As i2.Notebook.GraphPack.GmpNode
        Dim lngWidth As Integer
        Dim lngIndex As Integer
        Dim lngBaseIndex As Integer
        Dim lngHeight As Integer
        Dim m As i2.Notebook.GraphPack.GmpEdge
        Dim lngDist As Integer
        Dim lngDeltaY As Integer
        Dim z As i2.Notebook.GraphPack.GmpNode
        Dim p As i2.Notebook.GraphPack.GmpPoint

        Dim Ck As GdpOrderSet

        ' Initialize the draw for C1 = (u, u0, u1, ..., uk, v)
        Ck = mobjOrder(1)
        ' we are in the special situation that C1 contains 1 edge.
        ' Therefore we handle it differently

        For lngBaseIndex = 1 To Ck.Length
            ' C1 lies on row 0. The first node is pushed right by its own left out ports, each
            ' later one by the previous node's right ports plus its own left ports plus one
            ' column: OutR 1 then OutL 2 puts the next node 4 columns on.
            v1 = Ck(lngBaseIndex)
            mlngY(v1) = 0
            If (lngBaseIndex = 1) Then
                mlngX(v1) = mlngOutL(v1)
            Else
                mlngX(v1) = mlngOutR(Ck(lngBaseIndex - 1)) + mlngOutL(v1) + 1
            End If

            ' C1 becomes the starting contour, in its own order.
            o.InsertLast(v1)
        Next

        ' DONE for C1

        ' compute now everything else
        For lngIndex = 2 To mobjOrder.Count
            Ck = mobjOrder(lngIndex)          'Ck <- C(k)

            ' Step1: C(k)= (Ck0, w , ck1 , Ck2 ,.../. , ck1)
            '{ c x0 x x1 ... xk y }
            z1 = Ck.LeftNode
            z2 = Ck.RightNode

            ' Step2: Ck.y <- max{Ck.Pred(ck1).y, Ck.Succ(ck1).y}, for i 1,,k
            lngHeight = 0
            ' Scans z1 through z2 inclusive for the highest row already used.
            v1 = z1

            Do
                lngHeight = Max(CInt(mlngY(v1)), lngHeight)
                v1 = o.Succ(v1)
            Loop Until v1 Is o.Succ(z2)

            ' Step 3:
            lngHeight = CInt(mlngInR(Ck(1)) + lngHeight + 1)

            ' The whole set goes InR(Ck(1)) + 1 rows above that maximum: its in ports dip as low
            ' as -InR and InL never exceeds InR, so this leaves room. Highest row 2 and InR 1 give
            ' row 4.
            For lngBaseIndex = 1 To Ck.Length
                v1 = Ck(lngBaseIndex)
                mlngY(v1) = lngHeight
            Next

            ' Step 4:
            ' Note that now the outR part can be much larger than needed.
            ' therefore, we handle it slightly different.
            ' the simple version is just
            ' for( i = k-1,i>= 0,i=i-1)
            ' v = o.Succ(ck0)
            ' Ck.x <- Ck.Pred(Ck.x) + Ck.OutL +1
            ' but here comes soemthing slightly more elegant: just to shift nodes
            ' with other colors than v_k to the right before computing v
            lngWidth = 0
            ' A running sum turns the chained offsets from Succ(z1) through z2 into distances from
            ' z1: offsets 2, 3, 1 become 2, 5, 6.
            v1 = o.Succ(z1)

            Do
                lngWidth = CInt(lngWidth + mlngX(v1))
                mlngX(v1) = lngWidth
                v1 = o.Succ(v1)
            Loop Until v1 Is o.Succ(z2)

            ' usedInL is the port column at z1, relative to z1, of the last edge in the run
            ' matched by NextRight, or one column past z1's right ports if none matched; usedOutL
            ' is the mirrored column at z2.
            usedInL = NextRight(z1, lngIndex)
            usedOutL = NextLeft(z2, lngIndex)

            ' A single node with three or more in edges: its middle in edge, whose in port lies
            ' straight below it, is lined up with that edge's out port where room allows.
            If mlngIn(Ck(1)) >= 3 Then
                ' m is the (InL + 2)-th in edge reaching the contour, the one past the first edge
                ' and the InL left edges; w is where it starts.
                m = FindEdgeToNeighbourOnCk(Ck(1), o)
                w = m.Opposite(Ck(1))

                p = OutPoint(m)
                ' Despite the name this is the x offset of m's out port at w.
                lngDeltaY = CInt(p.x)
                ' Ck(1) goes above w's port unless z1's used ports force it further right. x(w) 3
                ' with port offset 1 gives column 4; with usedInL 4 and OutL 1 the minimum is 5,
                ' and lngDist becomes 1.
                mlngX(Ck(1)) = Max(CInt(mlngX(w) + lngDeltaY), CInt(usedInL + mlngOutL(Ck(1))))
                lngDist = CInt(mlngX(Ck(1)) - (mlngX(w) + lngDeltaY))
                ' z2's X is rebased to a distance from Ck(1), including the shift lngDist, but
                ' never less than Ck(1)'s right ports beyond z2's used left port.
                mlngX(z2) = Max(CInt(mlngX(z2) + lngDist - mlngX(Ck(1))), CInt(mlngOutR(Ck(1)) - usedOutL))


                ' Covered nodes become relative to Ck(1) and take it as parent; those from w
                ' onward also move lngDist right, which brings w's port exactly under Ck(1), since
                ' x(w) + lngDist + port offset equals x(Ck(1)).
                v = o.Succ(z1)
                diff = False
                Do While v IsNot z2
                    mlngX(v) = mlngX(v) - mlngX(Ck(1))
                    If v Is w Then
                        diff = True
                    End If
                    If (diff) Then
                        mlngX(v) = mlngX(v) + lngDist
                    End If
                    mobjParent(v) = Ck(1)
                    v = o.Succ(v)
                Loop
            Else
                ' Otherwise the set's nodes are chained as in C1, the first starting usedInL +
                ' OutL columns from z1, and lngWidth sums these offsets into the last node's
                ' distance from z1.
                lngWidth = 0
                For lngBaseIndex = 1 To Ck.Length
                    v1 = Ck(lngBaseIndex)
                    If lngBaseIndex = 1 Then
                        mlngX(v1) = mlngOutL(Ck(1)) + usedInL
                    Else
                        mlngX(v1) = mlngOutR(Ck(lngBaseIndex - 1)) + mlngOutL(v1) + 1
                    End If
                    lngWidth = CInt(lngWidth + mlngX(v1))
                Next

                z = Ck(Ck.Length)
                ' z2 is rebased to an offset from the last node z, at least z's right ports past
                ' z2's used left port.
                mlngX(z2) = Max(CInt(mlngOutR(z) - usedOutL), CInt(mlngX(z2) - lngWidth))

                ' Covered nodes become relative to Ck(1) and take it as parent.
                v = o.Succ(z1)
                Do While v IsNot z2
                    mlngX(v) = mlngX(v) - mlngX(Ck(1))
                    mobjParent(v) = Ck(1)
                    v = o.Succ(v)
                Loop
            End If

            ' Covered nodes leave the contour; Ck is then inserted after z1 back to front, so it
            ' sits in its own order between z1 and z2.
            Do While o.Succ(z1) IsNot z2
                Call o.Remove(o.Succ(z1))
            Loop

            For lngBaseIndex = Ck.Length To 1 Step -1
                Call o.InsertAfter(Ck(lngBaseIndex), z1)
            Next

        Next ' k

        ' Only after the last set are the offsets turned into absolute columns.
        Call SetAbsX(o)

        Exit Sub
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoOrthogonalPlacement", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Orients an edge from its lower-ordered end to its higher-ordered end; the port maps and the
    ''' bend numbering use only this direction.
    ''' </summary>
    Private Function CanonicalEdge(ByRef e As i2.Notebook.GraphPack.GmpEdge) As i2.Notebook.GraphPack.GmpEdge
        On Error GoTo HandleError
        CanonicalEdge = CType(IIf(mobjOrder.Order(e.Source) < mobjOrder.Order(e.Target), e, e.Reversal), i2.Notebook.GraphPack.GmpEdge)
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CanonicalEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Walks v's out edges from the first while each leads to a set of rank k or lower whose
    ''' RightNode is v, and returns the x offset of the last matched edge's out port. If none
    ''' matches it returns -OutL(v) - 1, one column left of every left port; with no out edges it
    ''' returns 0.
    ''' </summary>
    Private Function NextLeft(ByRef v As i2.Notebook.GraphPack.GmpNode, ByRef k As Integer) As Integer
        On Error GoTo HandleError

        Dim lngNumOutEdges As Integer
        Dim n As Integer
        Dim left As Integer
        Dim lastEdge As i2.Notebook.GraphPack.GmpEdge
        Dim e As i2.Notebook.GraphPack.GmpEdge
        Dim z As Integer
        Dim Ci As GdpOrderSet
        Dim p As i2.Notebook.GraphPack.GmpPoint

        lngNumOutEdges = CInt(mlngOut(v))
        left = 0
        e = Me.FirstOutEdge(v)
        lastEdge = e

        For n = 1 To lngNumOutEdges
            z = mobjOrder.Rank(e.Opposite(v))
            If (z > k) Then
                Exit For
            End If
            Ci = mobjOrder(z)
            If Not (Ci.RightNode Is v) Then
                Exit For
            End If
            left = left + 1
            lastEdge = e
            e = NextOutEdge(v, e)
        Next

        If (lngNumOutEdges = 0) Then
            NextLeft = 0
        Else
            If left = 0 Then
                NextLeft = CInt(-mlngOutL(v) - 1)
            Else
                p = OutPoint(lastEdge)
                NextLeft = CInt(p.x)
            End If
        End If
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NextLeft", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Mirror of NextLeft: walks from the last out edge backward while the set's LeftNode is v, and
    ''' returns the matched port's x, OutR(v) + 1 when nothing matches, or 0 without out edges.
    ''' </summary>
    Private Function NextRight(ByRef v As i2.Notebook.GraphPack.GmpNode, ByRef k As Integer) As Integer
        On Error GoTo HandleError

        Dim lngNumOutEdges As Integer
        Dim right As Integer
        Dim lastEdge As i2.Notebook.GraphPack.GmpEdge
        Dim e As i2.Notebook.GraphPack.GmpEdge
        Dim i As Integer
        Dim z As Integer
        Dim Ci As GdpOrderSet
        Dim p As i2.Notebook.GraphPack.GmpPoint

        lngNumOutEdges = CInt(mlngOut(v))
        right = lngNumOutEdges + 1
        e = LastOutEdge(v)
        lastEdge = e

        For i = 1 To lngNumOutEdges
            z = mobjOrder.Rank(e.Opposite(v))
            If z > k Then
                Exit For
            End If

            Ci = mobjOrder(z)
            If Not (Ci.LeftNode Is v) Then
                Exit For
            End If

            right = right - 1
            lastEdge = e
            e = PrevOutEdge(v, e)
        Next

        If (lngNumOutEdges = 0) Then
            NextRight = 0
        Else
            ' right stays at its start value only when the first edge examined already failed.
            If (right = lngNumOutEdges + 1) Then
                NextRight = CInt(mlngOutR(v) + 1)
            Else
                p = OutPoint(lastEdge)
                NextRight = CInt(p.x)
            End If
        End If
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NextRight", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Counts, in in-edge order from FirstInEdge, the in edges whose other end is in the given
    ''' list, and returns the (InL + 2)-th such edge; Nothing when there are fewer. With InL 0 it is
    ''' the second one.
    ''' </summary>
    Private Function FindEdgeToNeighbourOnCk(ByRef z1 As i2.Notebook.GraphPack.GmpNode, ByRef Ck As i2.Notebook.GraphPack.GmpNodeList) As i2.Notebook.GraphPack.GmpEdge
        On Error GoTo HandleError

        FindEdgeToNeighbourOnCk = Nothing

        Dim u As i2.Notebook.GraphPack.GmpEdge
        Dim j As Integer
        Dim E As Integer
        Dim F As Integer

        E = 0
        F = CInt(mlngInL(z1) + 2)

        u = FirstInEdge(z1)
        For j = 1 To CInt(mlngIn(z1))
            If Ck.Contains(u.Opposite(z1)) Then
                E = E + 1
                If E = F Then
                    FindEdgeToNeighbourOnCk = u
                    Exit Function
                End If
            End If
            u = NextInEdge(z1, u)
        Next

        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FindEdgeToNeighbourOnCk", False)
        TheErrorManager.ReRaiseSavedErr(False)
        Exit Function
    End Function

    ''' <summary>
    ''' For every node it counts in and out degree, decides how the out ports split around the
    ''' middle port and how high their stubs start, then writes the in and out points of its edges.
    ''' The degree maps are created afresh on each call.
    ''' </summary>
    Private Sub AssignInOutPoints()
        '*************************************************************************
        ' purpose : assignInOutPoints
        '*************************************************************************
        On Error GoTo HandleError

        Dim e As i2.Notebook.GraphPack.GmpEdge
        Dim j As Integer
        Dim stub As Integer
        Dim i As Integer
        Dim p As i2.Notebook.GraphPack.GmpPoint
        Dim lngRank As Integer
        Dim Ck As GdpOrderSet
        Dim o As New i2.Notebook.GraphPack.GmpNodeList
        Dim u As i2.Notebook.GraphPack.GmpNode
        Dim v As i2.Notebook.GraphPack.GmpNode
        Dim w As i2.Notebook.GraphPack.GmpNode

        mlngIn = New i2.Notebook.GraphPack.GmpNodeMap
        mlngInL = New i2.Notebook.GraphPack.GmpNodeMap
        mlngInR = New i2.Notebook.GraphPack.GmpNodeMap
        mlngOut = New i2.Notebook.GraphPack.GmpNodeMap
        mlngOutL = New i2.Notebook.GraphPack.GmpNodeMap
        mlngDeltaL = New i2.Notebook.GraphPack.GmpNodeMap
        mlngOutR = New i2.Notebook.GraphPack.GmpNodeMap
        mlngDeltaR = New i2.Notebook.GraphPack.GmpNodeMap


        For Each v In mobjGraph.Nodes
            mlngIn(v) = 0
            mlngOut(v) = 0

            ' Higher-ranked neighbours give out edges; equal or lower ranks give in edges, so an
            ' edge inside one order set counts as an in edge at both ends.
            For Each e In v.AdjEdges
                If (IsInEdgeOf(e, v)) Then
                    mlngIn(v) = mlngIn(v) + 1
                Else
                    mlngOut(v) = mlngOut(v) + 1
                End If
            Next

            lngRank = mobjOrder.Rank(v)
            Ck = mobjOrder(lngRank)

            ' o is v's own set, framed by its LeftNode and RightNode for ranks above 1, so u and w
            ' are v's neighbours along it; C1 has no framing nodes, and FindEdge answers Nothing
            ' for a missing node.
            Call o.Clear()
            If lngRank > 1 Then
                Call o.InsertLast(Ck.LeftNode)
            End If

            For i = 1 To Ck.Length
                Call o.InsertLast(Ck(i))
            Next

            If (lngRank > 1) Then
                Call o.InsertLast(Ck.RightNode)
            End If

            u = o.Pred(v)
            w = o.Succ(v)
            ' The first node of C1 gives the larger share to the left with stubs from height 0,
            ' and the last node of C1 mirrors that; nodes with two or more in edges put the larger
            ' share right and start both sides at height 1.
            If lngRank = 1 And v Is Ck(1) Then
                ' special case: only one edge of K1 -> u
                mlngOutL(v) = OutPlus(v)
                mlngDeltaL(v) = 0
                mlngOutR(v) = OutMinus(v)
                mlngDeltaR(v) = 1
            ElseIf lngRank = 1 And v Is Ck(Ck.Length) Then
                mlngOutL(v) = OutMinus(v)
                mlngDeltaL(v) = 1
                mlngOutR(v) = OutPlus(v)
                mlngDeltaR(v) = 0
            ElseIf mlngIn(v) >= 2 Then
                mlngOutL(v) = OutMinus(v)
                mlngDeltaL(v) = 1
                mlngOutR(v) = OutPlus(v)
                mlngDeltaR(v) = 1
            ElseIf (mlngIn(v) = 1) Then
                ' With one in edge, the side with no edge to its neighbour along the set takes the
                ' larger share and starts its stubs at height 0.
                If FindEdge(u, v) Is Nothing Then
                    mlngOutL(v) = OutPlus(v)
                    mlngDeltaL(v) = 0
                    mlngOutR(v) = OutMinus(v)
                    mlngDeltaR(v) = 1
                ElseIf FindEdge(v, w) Is Nothing Then
                    mlngOutL(v) = OutMinus(v)
                    mlngDeltaL(v) = 1
                    mlngOutR(v) = OutPlus(v)
                    mlngDeltaR(v) = 0
                End If
            ElseIf (mlngIn(v) = 0) Then
                ' No in edges: both sides start at height 0 and the larger share goes right.
                mlngOutL(v) = OutMinus(v)
                mlngDeltaL(v) = 0
                mlngOutR(v) = OutPlus(v)
                mlngDeltaR(v) = 0
            End If

            ' InL and InR split the in edges left over after the first, middle and last ones; in 6
            ' gives InL 1 and InR 2.
            mlngInL(v) = InMinus(v)
            mlngInR(v) = InPlus(v)

            ' part i)  set up outPoints and outL and outR
            If (mlngOut(v) <> 0) Then
                ' Left ports take columns -OutL to -1 with stubs rising from DeltaL, the middle
                ' port takes column 0, and right ports take columns 1 to OutR with stubs falling
                ' to DeltaR. Out 4 with both deltas 1 gives (-1, 1), (0, 2), (1, 2), (2, 1).
                e = FirstOutEdge(v)
                j = CInt(-mlngOutL(v))
                stub = CInt(mlngDeltaL(v))

                For i = 1 To CInt(mlngOutL(v))
                    p = New i2.Notebook.GraphPack.GmpPoint
                    p.x = j : p.y = stub
                    OutPoint(e) = p
                    j = j + 1
                    stub = stub + 1
                    e = NextOutEdge(v, e)
                Next

                p = New i2.Notebook.GraphPack.GmpPoint
                p.x = 0
                ' The middle stub is as tall as the taller side, so it clears the ports on both
                ' sides.
                p.y = Max(CInt(mlngOutL(v) + mlngDeltaL(v) - 1), CInt((mlngOutR(v) + mlngDeltaR(v) - 1)))
                OutPoint(e) = p
                e = NextOutEdge(v, e)

                j = 1
                stub = CInt(mlngOutR(v) + mlngDeltaR(v) - 1)

                For i = 1 To CInt(mlngOutR(v))
                    p = New i2.Notebook.GraphPack.GmpPoint
                    p.x = j : p.y = stub
                    OutPoint(e) = p
                    j = j + 1
                    stub = stub - 1
                    e = NextOutEdge(v, e)
                Next
            End If

            ' part ii) set up inPoints
            If (mlngIn(v) <= 3) Then
                ' Up to three in edges all enter at the node itself, offset (0, 0).
                e = FirstInEdge(v)
                For i = 1 To CInt(mlngIn(v))
                    p = New i2.Notebook.GraphPack.GmpPoint
                    p.x = 0 : p.y = 0
                    InPoint(e) = p
                    e = NextInEdge(v, e)
                Next
            Else
                ' More in edges: the first and last enter level with the node at columns -InL and
                ' InR, but only when the neighbour is in an earlier set; the left ones step down
                ' from (-InL, -1), the middle enters at (0, -InR), and the right ones climb back
                ' from (1, -InR). In 5 gives (-1, 0), (-1, -1), (0, -1), (1, -1), (1, 0).
                e = FirstInEdge(v)

                If Not Me.IsInEdgeOf(e, e.Opposite(v)) Then
                    p = New i2.Notebook.GraphPack.GmpPoint
                    p.x = CDbl(-mlngInL(v)) : p.y = 0
                    InPoint(e) = p
                End If

                e = NextInEdge(v, e)
                j = CInt(-mlngInL(v))
                stub = -1

                For i = 1 To CInt(mlngInL(v))
                    p = New i2.Notebook.GraphPack.GmpPoint
                    p.x = j : p.y = stub
                    InPoint(e) = p
                    j = j + 1 : stub = stub - 1
                    e = NextInEdge(v, e)
                Next

                p = New i2.Notebook.GraphPack.GmpPoint
                p.x = 0
                p.y = CDbl(-mlngInR(v))
                InPoint(e) = p
                e = NextInEdge(v, e)

                j = 1
                stub = CInt(-mlngInR(v))

                ' right edges
                For i = 1 To CInt(mlngInR(v))
                    p = New i2.Notebook.GraphPack.GmpPoint
                    p.x = j : p.y = stub
                    InPoint(e) = p

                    j = j + 1 : stub = stub + 1
                    e = NextInEdge(v, e)
                Next

                If Not Me.IsInEdgeOf(e, e.Opposite(v)) Then
                    p = New i2.Notebook.GraphPack.GmpPoint
                    p.x = CDbl(mlngInR(v)) : p.y = 0
                    InPoint(e) = p
                End If
            End If
        Next

        Exit Sub
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AssignInOutPoints", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Private Function OutPlus(ByRef v As i2.Notebook.GraphPack.GmpNode) As Integer
        On Error GoTo HandleError
        ' Ceil((out - 1) / 2): out 4 gives 2, and out 0 gives 0 because Ceil(-0.5) is 0.
        OutPlus = Ceil(CDbl(mlngOut(v) - 1) / 2)
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OutPlus", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function OutMinus(ByRef v As i2.Notebook.GraphPack.GmpNode) As Integer
        On Error GoTo HandleError
        ' Floor((out - 1) / 2), kept at 0 or above; OutPlus + OutMinus = out - 1 for any out of 1
        ' or more, the remaining port being the middle one.
        OutMinus = Floor(CDbl(mlngOut(v) - 1) / 2)
        If OutMinus < 0 Then OutMinus = 0
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OutMinus", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function InPlus(ByRef v As i2.Notebook.GraphPack.GmpNode) As Integer
        On Error GoTo HandleError
        ' Ceil((in - 3) / 2) clamped at 0; in 6 gives 2, and any in of 3 or less gives 0.
        InPlus = Ceil(CDbl(mlngIn(v) - 3) / 2)
        If (InPlus < 0) Then InPlus = 0 : Exit Function
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InPlus", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function InMinus(ByRef v As i2.Notebook.GraphPack.GmpNode) As Integer
        On Error GoTo HandleError
        ' Floor((in - 3) / 2) clamped at 0; it never exceeds InPlus, and the two sum to in - 3
        ' once in is 3 or more.
        InMinus = Floor(CDbl(mlngIn(v) - 3) / 2)
        If (InMinus < 0) Then InMinus = 0
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InMinus", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function Floor(ByRef dblX As Double) As Integer
        On Error GoTo HandleError
        ' Int rounds toward negative infinity, so Floor(-0.5) is -1; the callers clamp such
        ' results to 0.
        Floor = CInt(Int(dblX))
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Floor", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function Ceil(ByRef dblX As Double) As Integer
        Dim dblDecimal As Double
        On Error GoTo HandleError
        ' Adds one to Int when the value has a fractional part: Ceil(1.5) = 2, Ceil(-0.5) = 0,
        ' Ceil(2) = 2.
        dblDecimal = dblX - Fix(dblX)
        If Not dblDecimal = 0 Then
            Ceil = CInt(Int(dblX) + 1)
        Else
            Ceil = CInt(Int(dblX))
        End If
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Ceil", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function Max(ByVal lngA As Integer, ByVal lngB As Integer) As Integer
        On Error GoTo HandleError
        Max = CInt(IIf(lngA > lngB, lngA, lngB))
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Max", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function Min(ByVal lngA As Integer, ByVal lngB As Integer) As Integer
        On Error GoTo HandleError
        Min = CInt(IIf(lngA < lngB, lngA, lngB))
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Min", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function IsOutEdgeOf(ByRef e As i2.Notebook.GraphPack.GmpEdge, ByRef v As i2.Notebook.GraphPack.GmpNode) As Boolean
        On Error GoTo HandleError
        Dim t As i2.Notebook.GraphPack.GmpNode
        t = e.Opposite(v)
        ' Strictly higher rank on the other end makes an out edge; ties count as in edges.
        IsOutEdgeOf = (mobjOrder.Rank(t) > mobjOrder.Rank(v))
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsOutEdgeOf", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function IsInEdgeOf(ByRef e As i2.Notebook.GraphPack.GmpEdge, ByRef v As i2.Notebook.GraphPack.GmpNode) As Boolean
        On Error GoTo HandleError
        IsInEdgeOf = Not Me.IsOutEdgeOf(e, v)
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsInEdgeOf", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function FirstOutEdge(ByRef v As i2.Notebook.GraphPack.GmpNode) As i2.Notebook.GraphPack.GmpEdge
        On Error GoTo HandleError
        Dim e As i2.Notebook.GraphPack.GmpEdge
        ' The entry cyclically before the first in edge is taken as the first out edge; if it is
        ' not an out edge the result is Nothing.
        e = PrevInEdge(v, FirstInEdge(v))
        FirstOutEdge = CType(IIf(IsOutEdgeOf(e, v), e, Nothing), i2.Notebook.GraphPack.GmpEdge)
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FirstOutEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function LastOutEdge(ByRef v As i2.Notebook.GraphPack.GmpNode) As i2.Notebook.GraphPack.GmpEdge
        On Error GoTo HandleError
        Dim e As i2.Notebook.GraphPack.GmpEdge
        ' The entry cyclically after the last in edge is taken as the last out edge, or Nothing
        ' when it is not one.
        e = NextInEdge(v, LastInEdge(v))
        LastOutEdge = CType(IIf(IsOutEdgeOf(e, v), e, Nothing), i2.Notebook.GraphPack.GmpEdge)
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LastOutEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function NextOutEdge(ByRef v As i2.Notebook.GraphPack.GmpNode, ByRef e As i2.Notebook.GraphPack.GmpEdge) As i2.Notebook.GraphPack.GmpEdge
        On Error GoTo HandleError
        ' Out edges are walked with CyclicPred and in edges with CyclicSucc, so in edges run one
        ' way round v from FirstInEdge and out edges the other way from just before it; this
        ' relies on each kind forming one unbroken run in AdjEdges.
        NextOutEdge = v.AdjEdges.CyclicPred(e)
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NextOutEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function PrevOutEdge(ByRef v As i2.Notebook.GraphPack.GmpNode, ByRef e As i2.Notebook.GraphPack.GmpEdge) As i2.Notebook.GraphPack.GmpEdge
        On Error GoTo HandleError
        PrevOutEdge = v.AdjEdges.CyclicSucc(e)
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PrevOutEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function FirstInEdge(ByRef v As i2.Notebook.GraphPack.GmpNode) As i2.Notebook.GraphPack.GmpEdge
        On Error GoTo HandleError
        Dim i As Integer
        Dim r As Integer
        Dim Ck As GdpOrderSet
        Dim u As i2.Notebook.GraphPack.GmpNode

        i = mobjOrder.Order(v)
        r = mobjOrder.Rank(v)
        Ck = mobjOrder(r)

        ' The first in edge leads to the set's LeftNode when v starts its set, or, when the set
        ' has no LeftNode, to the next node in order; otherwise it leads to the node just before v
        ' in order.
        If (v Is Ck(1)) Then
            u = Ck.LeftNode
            If u Is Nothing Then
                FirstInEdge = Me.FindEdge(v, mobjOrder.Node(i + 1))
            Else
                FirstInEdge = Me.FindEdge(v, u)
            End If
        Else
            FirstInEdge = Me.FindEdge(v, mobjOrder.Node(i - 1))
        End If
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FirstInEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function LastInEdge(ByRef v As i2.Notebook.GraphPack.GmpNode) As i2.Notebook.GraphPack.GmpEdge
        On Error GoTo HandleError

        Dim i As Integer
        Dim r As Integer
        Dim Ck As GdpOrderSet
        Dim u As i2.Notebook.GraphPack.GmpNode

        i = mobjOrder.Order(v)
        r = mobjOrder.Rank(v)
        Ck = mobjOrder(r)

        ' Mirror of FirstInEdge: the RightNode when v ends its set, the previous node in order
        ' when there is none, otherwise the next node in order.
        If (v Is Ck(Ck.Length)) Then
            u = Ck.RightNode
            If u Is Nothing Then
                LastInEdge = Me.FindEdge(v, mobjOrder.Node(i - 1))
            Else
                LastInEdge = Me.FindEdge(v, u)
            End If
        Else
            LastInEdge = Me.FindEdge(v, mobjOrder.Node(i + 1))
        End If
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LastInEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function NextInEdge(ByRef v As i2.Notebook.GraphPack.GmpNode, ByRef e As i2.Notebook.GraphPack.GmpEdge) As i2.Notebook.GraphPack.GmpEdge
        On Error GoTo HandleError
        NextInEdge = v.AdjEdges.CyclicSucc(e)
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NextInEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function PrevInEdge(ByRef v As i2.Notebook.GraphPack.GmpNode, ByRef e As i2.Notebook.GraphPack.GmpEdge) As i2.Notebook.GraphPack.GmpEdge
        On Error GoTo HandleError
        PrevInEdge = v.AdjEdges.CyclicPred(e)
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PrevInEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function FindEdge(ByRef v As i2.Notebook.GraphPack.GmpNode, ByRef w As i2.Notebook.GraphPack.GmpNode) As i2.Notebook.GraphPack.GmpEdge
        On Error GoTo HandleError
        ' A missing end yields Nothing instead of a graph lookup.
        If v Is Nothing Or w Is Nothing Then
            FindEdge = Nothing
        Else
            FindEdge = mobjGraph.FindEdge(v, w, False)
        End If
        Exit Function
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FindEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Sub SetAbsX(ByRef objOuterNodes As i2.Notebook.GraphPack.GmpNodeList)
        'set actual x-coordinates; first compute the x-coordinates for the nodes on the outer face
        On Error GoTo HandleError

        Dim i As Integer
        Dim lngPrevX As Integer
        Dim u As i2.Notebook.GraphPack.GmpNode

        lngPrevX = 0
        ' Running sum along the final contour: offsets 1, 4, 2 become columns 1, 5, 7.
        For Each u In objOuterNodes
            lngPrevX = CInt(lngPrevX + mlngX(u))
            mlngX(u) = lngPrevX
        Next

        ' Parents are placed after the nodes they cover, so going from the highest order down
        ' finds each parent's X already absolute before its children add it.
        For i = mobjGraph.NodeCount To 1 Step -1
            u = mobjOrder.Node(i)
            If Not objOuterNodes.Contains(u) Then
                mlngX(u) = mlngX(u) + mlngX(CType(mobjParent(u), i2.Notebook.GraphPack.GmpNode))
            End If
        Next

        Exit Sub
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SetAbsX", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Creates every working map; the constructor calls it, while AssignInOutPoints recreates only
    ''' the degree and side-count maps for each layout.
    ''' </summary>
    Private Sub AllocateWorkspace()
        On Error GoTo HandleError
        mlngX = New i2.Notebook.GraphPack.GmpNodeMap
        mlngY = New i2.Notebook.GraphPack.GmpNodeMap
        mobjInPoint = New i2.Notebook.GraphPack.GmpEdgeMap
        mobjOutPoint = New i2.Notebook.GraphPack.GmpEdgeMap
        mlngIn = New i2.Notebook.GraphPack.GmpNodeMap
        mlngInL = New i2.Notebook.GraphPack.GmpNodeMap
        mlngInR = New i2.Notebook.GraphPack.GmpNodeMap
        mlngOut = New i2.Notebook.GraphPack.GmpNodeMap
        mlngOutL = New i2.Notebook.GraphPack.GmpNodeMap
        mlngDeltaL = New i2.Notebook.GraphPack.GmpNodeMap
        mlngOutR = New i2.Notebook.GraphPack.GmpNodeMap
        mlngDeltaR = New i2.Notebook.GraphPack.GmpNodeMap
        mobjParent = New i2.Notebook.GraphPack.GmpNodeMap
        Exit Sub
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AllocateWorkspace", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Private Sub ReleaseWorkspace()
        On Error GoTo HandleError
        mlngX = Nothing
        mlngY = Nothing
        mobjInPoint = Nothing
        mobjOutPoint = Nothing
        mlngIn = Nothing
        mlngInL = Nothing
        mlngInR = Nothing
        mlngOut = Nothing
        mlngOutL = Nothing
        mlngDeltaL = Nothing
        mlngOutR = Nothing
        mlngDeltaR = Nothing
        mobjParent = Nothing
        Exit Sub
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReleaseWorkspace", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Defaults: no base edge, ratio 0, grid spacing 100, and freshly created working maps.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        On Error GoTo HandleError
        mobjGraph = Nothing
        mobjBaseEdge = Nothing
        mdblBaseRatio = 0.0#
        mlngGridSize = 100
        Call Me.AllocateWorkspace()
        Exit Sub
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub New()
        MyBase.New()

        Call Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        On Error GoTo HandleError
        Call Me.ReleaseWorkspace()
        mobjOrder = Nothing
        mobjGraph = Nothing
        mobjLayout = Nothing
        Exit Sub
HandleError:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        TheErrorManager.DisplaySavedErrAsException()
    End Sub

End Class

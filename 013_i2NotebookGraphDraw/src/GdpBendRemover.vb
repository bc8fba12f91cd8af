' Straightens edge polylines in a graph layout by deleting bend points whose removal passes a set
' of geometric tests on the surrounding face. DoRemoveBends gathers edges with bends, then
' repeatedly calls RemoveBendsFromEdge until a whole pass removes nothing. Each bend is judged by
' CanRemoveBend. It picks the face on the inner side of the bend, collects that face's points with
' PointsOnFaceCycle, and applies BoundaryContact, CheckEmbedding and CheckNodalExtents in turn.
' The layout and graph stored by DoRemoveBends are shared state that the edge and face helpers
' read, so they work only after that call has set them. The remaining functions are plane-geometry
' primitives on point coordinates.
Option Strict Off
Option Explicit On

Imports i2.Notebook.GraphPack

''' <summary>
''' Holds one layout at a time; SoftRemoval must be set before DoRemoveBends to take effect.
''' </summary>
Friend Class GdpBendRemover
	
	''' <summary>
	''' Passed to TheErrorManager together with each method's label, so a saved error names where it
	''' arose.
	''' </summary>
	Private Const strCOMPONENT_NAME As String = "GdpBendRemover"
	
	''' <summary>
	''' Graph of the layout last passed to DoRemoveBends; Nothing until then.
	''' </summary>
	Private mobjGraph As GmpGraph
	Private mobjLayout As GdpLayout
	''' <summary>
	''' When True, only edges with one or two bends are straightened, and only if all of their bends
	''' can go.
	''' </summary>
	Private mblnSoftRemoval As Boolean
	
	Private Const PI As Double = 3.14159265358979
	Private Const TWO_PI As Double = 6.28318530717958
	''' <summary>
	''' PI_BY_TWO is what Atn2 returns on the vertical axis; TWO_PI shifts negative angles in
	''' AngleCCW into the range 0 to 2π.
	''' </summary>
	Private Const PI_BY_TWO As Double = PI / 2
	
	''' <summary>
	''' Methods here share one error pattern: on failure each saves the error under
	''' strCOMPONENT_NAME and its own label, then raises it again to the caller.
	''' </summary>
	Private Sub Class_Initialize_Renamed()
		On Error GoTo ErrHandler
		
		mobjGraph = Nothing
		mobjLayout = Nothing
		mblnSoftRemoval = False
		
		Exit Sub
ErrHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	''' <summary>
	''' Releases the graph and layout references; unlike the other handlers, this one displays the
	''' saved error instead of raising it again.
	''' </summary>
	Private Sub Class_Terminate_Renamed()
		On Error GoTo ErrHandler
		
		mobjGraph = Nothing
		mobjLayout = Nothing
		
		Exit Sub
ErrHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
		Call TheErrorManager.DisplaySavedErrAsException()
	End Sub
	
	''' <summary>
	''' Returns the graph taken from the last layout given to DoRemoveBends.
	''' </summary>
	Public ReadOnly Property Graph() As GmpGraph
		Get
			On Error GoTo ErrHandler
			
			Graph = mobjGraph
			
			Exit Property
ErrHandler: 
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	Public ReadOnly Property Layout() As GdpLayout
		Get
			On Error GoTo ErrHandler
			
			Layout = mobjLayout
			
			Exit Property
ErrHandler: 
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Layout(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	''' <summary>
	''' Setting this before DoRemoveBends switches RemoveBendsFromEdge to all-or-nothing removal on
	''' edges with one or two bends.
	''' </summary>
	Public Property SoftRemoval() As Boolean
		Get
			On Error GoTo ErrHandler
			
			SoftRemoval = mblnSoftRemoval
			
			Exit Property
ErrHandler: 
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SoftRemoval(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
		End Get
		Set(ByVal Value As Boolean)
			On Error GoTo ErrHandler
			
			mblnSoftRemoval = Value
			
			Exit Property
ErrHandler: 
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SoftRemoval(Let)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	''' <summary>
	''' Stores Layout and its graph for the helpers, then removes bends in place until no pass over
	''' the candidate edges removes any more.
	''' </summary>
	Public Sub DoRemoveBends(ByRef Layout As GdpLayout)
		On Error GoTo ErrHandler
		
		Dim blnChange As Boolean
		
		Dim objEdge As GmpEdge
        Dim objCandidates As New GmpEdgeList
		
		mobjLayout = Layout
		
		mobjGraph = Layout.Graph
		
		' An edge whose reversal is already a candidate is skipped, so each reversal pair
		' contributes at most one edge; an edge with no bends is never a candidate.
		For	Each objEdge In mobjGraph.Edges
			If mobjLayout.BendCount(objEdge) > 0 Then
				If objEdge.Reversal Is Nothing Then
					objCandidates.InsertLast(objEdge)
				Else
                    If Not objCandidates.Contains(objEdge.Reversal) Then
                        objCandidates.InsertLast(objEdge)
                    End If
				End If
			End If
		Next objEdge
		
		' Removing a bend changes the points other tests see on shared faces, so passes repeat
		' until one removes nothing; edges left with no bends are dropped from the list.
		Do 
			blnChange = False
			For	Each objEdge In objCandidates
				If RemoveBendsFromEdge(objEdge) Then
					blnChange = True
					If mobjLayout.BendCount(objEdge) = 0 Then
						objCandidates.Remove(objEdge)
					End If
				End If
			Next objEdge
		Loop While blnChange
		
		Exit Sub
ErrHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoRemoveBends", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	''' <summary>
	''' Returns True when at least one bend of the edge was removed in this call.
	''' </summary>
	Private Function RemoveBendsFromEdge(ByRef objEdge As GmpEdge) As Boolean
		On Error GoTo ErrHandler
		
		Dim lngBend As Integer
		Dim blnRemoved As Boolean
		Dim lngBends As Integer
		
		blnRemoved = False
		
		lngBends = mobjLayout.BendCount(objEdge)
		
		' In soft mode an edge with one or two bends loses all of them or none; an edge with three
		' or more bends, or none, is left untouched and the result is False.
		If mblnSoftRemoval Then
			Select Case lngBends
				Case 1
					If CanRemoveBend1(objEdge) Then
						Call mobjLayout.RemoveBend(objEdge, 1)
						RemoveBendsFromEdge = True
						Exit Function
					End If
				Case 2
					If CanRemoveBend2(objEdge) Then
						' Bend 2 is removed before bend 1, so index 1 still names the first bend.
						Call mobjLayout.RemoveBend(objEdge, 2)
						Call mobjLayout.RemoveBend(objEdge, 1)
						RemoveBendsFromEdge = True
						Exit Function
					End If
				Case Is >= 3
					Exit Function
			End Select
		Else
			' Walking from the last bend down keeps the indices of untested bends unchanged after
			' a removal. Each test sees the already shortened polyline: with bends 1 to 3,
			' removing bend 3 makes the target node the right neighbour of bend 2.
			For lngBend = lngBends To 1 Step -1
				If CanRemoveBend(objEdge, lngBend) Then
					Call mobjLayout.RemoveBend(objEdge, lngBend)
					blnRemoved = True
				End If
			Next lngBend
		End If
		
		RemoveBendsFromEdge = blnRemoved
		
		Exit Function
ErrHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RemoveBendsFromEdge", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
		
		RemoveBendsFromEdge = blnRemoved
	End Function
	
	''' <summary>
	''' True only if the edge has exactly one bend and that bend passes CanRemoveBend.
	''' </summary>
	Private Function CanRemoveBend1(ByRef objEdge As GmpEdge) As Boolean
		On Error GoTo ErrHandler
		
		CanRemoveBend1 = False
		
		If mobjLayout.BendCount(objEdge) = 1 Then
			If CanRemoveBend(objEdge, 1) Then
				CanRemoveBend1 = True
			End If
		End If
		
		Exit Function
ErrHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CanRemoveBend1", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	''' <summary>
	''' Both bends must be removable. Bend 2 is tested on the current polyline; bend 1 is then
	''' tested with bend 2 gone, because straightening both leaves one segment from source to
	''' target.
	''' </summary>
	Private Function CanRemoveBend2(ByRef objEdge As GmpEdge) As Boolean
		On Error GoTo ErrHandler
		
		Dim dblX As Double
		Dim dblY As Double
		Dim objBend2 As GmpPoint
		
		CanRemoveBend2 = False
		
		If mobjLayout.BendCount(objEdge) <> 2 Then Exit Function
		
		If CanRemoveBend(objEdge, 2) Then
			' The coordinates are copied before removal so bend 2 can be put back at the same
			' index and position once bend 1 has been tested.
			objBend2 = mobjLayout.BendPoint(objEdge, 2)
			dblX = objBend2.x
			dblY = objBend2.y
			
			Call mobjLayout.RemoveBend(objEdge, 2)
			If CanRemoveBend(objEdge, 1) Then CanRemoveBend2 = True
			Call mobjLayout.AddBend(objEdge, 2, dblX, dblY)
		End If
		
		Exit Function
ErrHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CanRemoveBend2", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	''' <summary>
	''' Decides whether the bend at lngBend can be replaced by a straight segment between its two
	''' neighbours, which are the adjacent bends or, at the ends, the source and target node points.
	''' </summary>
	Private Function CanRemoveBend(ByRef objEdge As GmpEdge, ByRef lngBend As Integer) As Boolean
		On Error GoTo ErrHandler
		
		Dim objBoundary As GmpPointList
        Dim objVertex As GmpPoint
        Dim objLeft As GmpPoint
		Dim objRight As GmpPoint
        Dim objA As GmpPoint
        Dim objB As GmpPoint
        Dim objCurEdge As GmpEdge
		
		objVertex = mobjLayout.BendPoint(objEdge, lngBend)
		
		If lngBend = 1 Then
			objLeft = mobjLayout.NodePoint(objEdge.Source)
		Else
			objLeft = mobjLayout.BendPoint(objEdge, lngBend - 1)
		End If
		
		If lngBend = mobjLayout.BendCount(objEdge) Then
			objRight = mobjLayout.NodePoint(objEdge.Target)
		Else
			objRight = mobjLayout.BendPoint(objEdge, lngBend + 1)
		End If
		
		' An edge without a reversal is never straightened; the function returns its default
		' False.
		If objEdge.Reversal Is Nothing Then Exit Function
		
		' The turn direction selects the face lying inside the bend: a left turn uses this edge's
		' face cycle, otherwise its reversal's. A and B are ordered so that walking that boundary
		' forward from A reaches B around the rest of the face, skipping the bend itself.
		If GmpSingletons.TheGeometryManager().LeftTurn(objLeft, objVertex, objRight) Then
			objCurEdge = objEdge
			objBoundary = PointsOnFaceCycle(objCurEdge)
			objA = objRight
			objB = objLeft
		Else
			objCurEdge = objEdge.Reversal
			objBoundary = PointsOnFaceCycle(objCurEdge)
			objA = objLeft
			objB = objRight
		End If
		
		' The three tests run in this order, and the first one that fails returns False.
		If BoundaryContact(objA, objB, objBoundary) Then Exit Function
		If Not CheckEmbedding(objA, objB, objBoundary) Then Exit Function
		If Not CheckNodalExtents(objA, objB, objCurEdge) Then Exit Function
		
		CanRemoveBend = True
		
		Exit Function
ErrHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CanRemoveBend", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	''' <summary>
	''' Follows FaceCycleSucc from the given edge until it returns to it. Each edge adds its source
	''' node's point followed by its bends in index order. The successor chain must lead back to the
	''' first edge for the loop to end.
	''' </summary>
	Private Function PointsOnFaceCycle(ByRef objFirstEdge As GmpEdge) As GmpPointList
		On Error GoTo ErrHandler
		
        Dim i As Integer
        Dim objCurrentEdge As GmpEdge
		
		Dim objPoints As New GmpPointList
		objCurrentEdge = objFirstEdge
		
		Do 
			objPoints.InsertLast(mobjLayout.NodePoint(objCurrentEdge.Source))
			
			For i = 1 To mobjLayout.BendCount(objCurrentEdge)
				objPoints.InsertLast(mobjLayout.BendPoint(objCurrentEdge, i))
			Next 
			
			objCurrentEdge = objCurrentEdge.FaceCycleSucc
		Loop While objCurrentEdge IsNot objFirstEdge
		
		PointsOnFaceCycle = objPoints
		
		Exit Function
ErrHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PointsOnFaceCycle", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	''' <summary>
	''' Walks the boundary forward from A until it reaches the object B, compared with Is, testing
	''' each boundary segment against segment A-B; any touch or crossing returns True. If A is B,
	''' the walk is empty and the result is False.
	''' </summary>
	Private Function BoundaryContact(ByRef objA As GmpPoint, ByRef objB As GmpPoint, ByRef objBoundary As GmpPointList) As Boolean
		On Error GoTo ErrHandler
		
		Dim objP As GmpPoint
        Dim objQ As GmpPoint
		
		objP = objA
		
		Do While objP IsNot objB
			objQ = objP
			objP = objBoundary.CyclicSucc(objQ)
			
			If TouchOrCross(objQ, objP, objA, objB) Then
				BoundaryContact = True
				Exit Function
			End If
		Loop 
		
		Exit Function
ErrHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BoundaryContact", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	''' <summary>
	''' P and Q are the ends of one boundary segment. When the segment starts at A or ends at B, the
	''' shared endpoint is ignored and only the other end lying on A-B counts; otherwise either end
	''' on A-B, or a proper crossing, counts.
	''' </summary>
	Private Function TouchOrCross(ByRef objP As GmpPoint, ByRef objQ As GmpPoint, ByRef objA As GmpPoint, ByRef objB As GmpPoint) As Boolean
		On Error GoTo ErrHandler
		
		TouchOrCross = False
		
		If objP Is objA Then
			TouchOrCross = InternallyCollinear(objA, objQ, objB)
		ElseIf objQ Is objB Then 
			TouchOrCross = InternallyCollinear(objA, objP, objB)
		Else
			If InternallyCollinear(objA, objQ, objB) Then
				TouchOrCross = True
			ElseIf InternallyCollinear(objA, objP, objB) Then 
				TouchOrCross = True
			Else
				TouchOrCross = InternallyIntersecting(objP, objQ, objA, objB)
			End If
		End If
		
		Exit Function
ErrHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TouchOrCross", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	''' <summary>
	''' True when P1 and P2 get different Orientation values relative to the line through Q1 and Q2.
	''' </summary>
	Private Function OnOppositeSides(ByRef objP1 As GmpPoint, ByRef objP2 As GmpPoint, ByRef objQ1 As GmpPoint, ByRef objQ2 As GmpPoint) As Boolean
		On Error GoTo ErrHandler
		
		Dim lngOrientation1 As Integer
		Dim lngOrientation2 As Integer
		
		lngOrientation1 = GmpSingletons.TheGeometryManager().Orientation(objQ1, objQ2, objP1)
		lngOrientation2 = GmpSingletons.TheGeometryManager().Orientation(objQ1, objQ2, objP2)
		
		OnOppositeSides = Not (lngOrientation1 = lngOrientation2)
		
		Exit Function
ErrHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OnOppositeSides", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	''' <summary>
	''' The segments cross when each one straddles the other's line; both tests are needed, because
	''' one alone also holds when the line meets the other segment beyond its ends.
	''' </summary>
	Private Function InternallyIntersecting(ByRef objP1 As GmpPoint, ByRef objP2 As GmpPoint, ByRef objQ1 As GmpPoint, ByRef objQ2 As GmpPoint) As Boolean
		On Error GoTo ErrHandler
		
		If OnOppositeSides(objP1, objP2, objQ1, objQ2) Then
			If OnOppositeSides(objQ1, objQ2, objP1, objP2) Then
				InternallyIntersecting = True
			Else
				InternallyIntersecting = False
			End If
		Else
			InternallyIntersecting = False
		End If
		
		Exit Function
ErrHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InternallyIntersecting", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	''' <summary>
	''' True when Q lies on the closed segment P-R. The cross product of Q-P and R-P must be exactly
	''' zero, and their dot product must lie between 0 and the squared length of R-P. For P=(0,0),
	''' R=(4,0), Q=(2,0) the cross product is 0 and the dot product 8 lies within 0..16, so True;
	''' Q=(5,0) gives a dot product of 20 and False.
	''' </summary>
	Private Function InternallyCollinear(ByRef objP As GmpPoint, ByRef objQ As GmpPoint, ByRef objR As GmpPoint) As Boolean
		On Error GoTo ErrHandler
		
        Dim dblLambda0 As Double
        Dim dblLambda1 As Double
        Dim dblLambda2 As Double
        Dim dblDotProduct As Double
        Dim dblDeterminant As Double
		
		InternallyCollinear = False
		
		' dblLambda0 and dblDeterminant hold the components of R-P; the zero test on the cross
		' product allows no tolerance for rounding.
		dblLambda1 = objQ.x - objP.x
		dblLambda2 = objQ.y - objP.y
		dblLambda0 = objR.x - objP.x
		dblDeterminant = objR.y - objP.y
		
		If System.Math.Sign(dblLambda1 * dblDeterminant - dblLambda0 * dblLambda2) <> 0 Then Exit Function
		dblDotProduct = dblLambda1 * dblLambda0 + dblLambda2 * dblDeterminant
		
		If dblDotProduct < 0 Then Exit Function
		
		' dblLambda0 is reused here for the squared length of R-P.
		dblLambda0 = dblLambda0 * dblLambda0 + dblDeterminant * dblDeterminant
		
		If dblDotProduct > dblLambda0 Then Exit Function
		InternallyCollinear = True
		
		Exit Function
ErrHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InternallyCollinear", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	''' <summary>
	''' Around A, D is the boundary point before it and C the one after. Measured counterclockwise
	''' at A from the direction of D, the direction toward B must come later than the direction
	''' toward C; otherwise the result is False.
	''' </summary>
	Private Function CheckEmbedding(ByRef objA As GmpPoint, ByRef objB As GmpPoint, ByRef objBoundary As GmpPointList) As Boolean
		On Error GoTo ErrHandler
		
		Dim dblAngle1 As Double
        Dim dblAngle2 As Double
        Dim objC As GmpPoint
        Dim objD As GmpPoint
		
		objC = objBoundary.CyclicSucc(objA)
		objD = objBoundary.CyclicPred(objA)
		
		dblAngle1 = AngleCCW(objA, objD, objB)
		dblAngle2 = AngleCCW(objA, objD, objC)
		
		CheckEmbedding = dblAngle1 > dblAngle2
		
		Exit Function
ErrHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CheckEmbedding", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	''' <summary>
	''' Counterclockwise angle at P from direction P-Q to direction P-R, in the range 0 to 2π.
	''' dblDotProduct actually holds the cross product and dblLambda1 is reused for the dot product,
	''' so Atn2 gets x = dot and y = cross. For P=(0,0), Q=(1,0), R=(0,1): cross 1, dot 0, angle
	''' π/2; R=(0,-1) gives -π/2, shifted to 3π/2.
	''' </summary>
	Private Function AngleCCW(ByRef objP As GmpPoint, ByRef objQ As GmpPoint, ByRef objR As GmpPoint) As Double
		On Error GoTo ErrHandler
		
        Dim dblLambda0 As Double
        Dim dblLambda1 As Double
        Dim dblLambda2 As Double
        Dim dblDeterminant As Double
        Dim dblDotProduct As Double
		Dim dblAngle As Double
		
		dblLambda1 = objQ.x - objP.x
		dblLambda2 = objQ.y - objP.y
		dblLambda0 = objR.x - objP.x
		
		dblDeterminant = objR.y - objP.y
		dblDotProduct = dblLambda1 * dblDeterminant - dblLambda0 * dblLambda2
		
		dblLambda1 = dblLambda1 * dblLambda0 + dblLambda2 * dblDeterminant
		
		dblAngle = Atn2(dblLambda1, dblDotProduct)
		
		If dblAngle < 0 Then
			AngleCCW = dblAngle + TWO_PI
		Else
			AngleCCW = dblAngle
		End If
		
		Exit Function
ErrHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AngleCCW", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	''' <summary>
	''' Angle of the point (dblX, dblY) in the range -π to π, with the quadrant taken from the
	''' signs. dblX = 0 is handled first to avoid dividing by zero, and the origin gives 0. For
	''' x=-1, y=1: Atan(-1) = -π/4, plus π gives 3π/4.
	''' </summary>
	Private Function Atn2(ByRef dblX As Double, ByRef dblY As Double) As Double
		On Error GoTo ErrHandler
		
		Dim dblAngle As Double
		
		If dblX = 0 Then
			If dblY > 0 Then
				Atn2 = PI_BY_TWO
			ElseIf dblY < 0 Then 
				Atn2 = -PI_BY_TWO
			Else
                Atn2 = 0.0
			End If
			
			Exit Function
		End If
		
		dblAngle = System.Math.Atan(dblY / dblX)
		
		If dblX > 0 Then
			Atn2 = dblAngle
		ElseIf dblY >= 0 Then 
			Atn2 = PI + dblAngle
		Else
			Atn2 = dblAngle - PI
		End If
		
		Exit Function
ErrHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Atn2", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	''' <summary>
	''' Walks the face cycle from the reference edge and tests each edge's target node, skipping any
	''' node whose point object is A or B. A node whose extent is cut by segment A-B makes the
	''' result False.
	''' </summary>
	Private Function CheckNodalExtents(ByRef objA As GmpPoint, ByRef objB As GmpPoint, ByRef objRefEdge As GmpEdge) As Boolean
		On Error GoTo ErrHandler
		
		Dim objCurEdge As GmpEdge
		Dim objNode As GmpNode
		Dim objPoint As GmpPoint
		
		CheckNodalExtents = False
		
		objCurEdge = objRefEdge
		
		Do 
			objNode = objCurEdge.Target
			objPoint = mobjLayout.NodePoint(objNode)
			
			If objPoint IsNot objA And objPoint IsNot objB Then
				If SegCutsExtent(objNode, objA, objB) Then Exit Function
			End If
			
			objCurEdge = objCurEdge.FaceCycleSucc
		Loop While objCurEdge IsNot objRefEdge
		
		CheckNodalExtents = True
		
		Exit Function
ErrHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CheckNodalExtents", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
	''' <summary>
	''' Tests segment A-B against the four sides of the node's rectangular extent. The result is
	''' preset to True so each early exit reports a cut; it becomes False only when no side crosses
	''' A-B.
	''' </summary>
	Private Function SegCutsExtent(ByRef objNode As GmpNode, ByRef objA As GmpPoint, ByRef objB As GmpPoint) As Boolean
		On Error GoTo ErrHandler
		
        Dim objP As New GmpPoint
        Dim objQ As New GmpPoint
        Dim dblMinX As Double
        Dim dblMinY As Double
        Dim dblMaxX As Double
		Dim dblMaxY As Double
		
		' NodeExtent fills the bounds in the order min X, max X, min Y, max Y.
		Call mobjLayout.NodeExtent(objNode, dblMinX, dblMaxX, dblMinY, dblMaxY)
		SegCutsExtent = True
		
		objP.x = dblMinX
		objP.y = dblMinY
		objQ.x = dblMinX
		objQ.y = dblMaxY
		
		If InternallyIntersecting(objP, objQ, objA, objB) Then Exit Function
		
		objP.x = dblMinX
		objP.y = dblMaxY
		objQ.x = dblMaxX
		objQ.y = dblMaxY
		
		If InternallyIntersecting(objP, objQ, objA, objB) Then Exit Function
		
		objP.x = dblMaxX
		objP.y = dblMaxY
		objQ.x = dblMaxX
		objQ.y = dblMinY
		
		If InternallyIntersecting(objP, objQ, objA, objB) Then Exit Function
		
		objP.x = dblMaxX
		objP.y = dblMinY
		objQ.x = dblMinX
		objQ.y = dblMinY
		
		If InternallyIntersecting(objP, objQ, objA, objB) Then Exit Function
		
		SegCutsExtent = False
		
		Exit Function
ErrHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SegCutsExtent", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
End Class

Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing
Imports Interop.cyriRo
Public Class GmpBoundedVoronoiDiagram
	
	'##ModelId=49F7F97D014A
	Private Const strCOMPONENT_NAME As String = "GmpBoundedVoronoiDiagram"
	
    '##ModelId=4247F05F017A
	Private mobjSitePoints As GmpPointList
	
    '##ModelId=424836BE031E
	Private mobjBoundaryPoints As GmpPointList
	
    '##ModelId=49F5CF2B0399
	Private mblnMergeNodes As Boolean
	
    '##ModelId=49F5CF4903D2
	Private mdblMergeTolerance As Double
	
	'##ModelId=424802E903A9
	Private mobjVoronoiDiagram As GmpGraph
	
	Private mobjBoundaryEdge As GmpEdge
	
	Private mobjSiteToVoronoiEdge As GmpPointMap
	
	'Class Constructors and destructors
	' =================================
	'##ModelId=403255B702AE
	Private Sub Class_Initialize_Renamed()
		
		On Error GoTo HandleError
		
		mobjSitePoints = Nothing
		mobjBoundaryPoints = Nothing
		mobjVoronoiDiagram = Nothing
		mobjBoundaryEdge = Nothing
		mobjSiteToVoronoiEdge = Nothing
		
        mblnMergeNodes = False
        mdblMergeTolerance = 0.01
		
		Exit Sub
HandleError: 
		
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	'##ModelId=423C3C4C0190
    Public Sub New()
        MyBase.New()

        Call Class_Initialize_Renamed()
	End Sub
	
	'##ModelId=403255B702EC
	Private Sub Class_Terminate_Renamed()
		
		On Error GoTo HandleError
		
		mobjSitePoints = Nothing
		mobjBoundaryPoints = Nothing
		If Not mobjVoronoiDiagram Is Nothing Then
			mobjVoronoiDiagram.Clear()
			mobjVoronoiDiagram = Nothing
		End If
		mobjBoundaryEdge = Nothing
		mobjSiteToVoronoiEdge = Nothing
		
		Exit Sub
HandleError: 
		
		' Errors while tearing down are reported rather than re-raised.
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
		Call TheErrorManager.DisplaySavedErrAsException()
		
	End Sub
	
	'Class Destructor
	' ===============
    '##ModelId=423C3C550398
    Protected Overrides Sub Finalize()
        Call Class_Terminate_Renamed()
        MyBase.Finalize()
	End Sub
	
	'Properties
	' ==========
    '##ModelId=424836BE00B6
	Public ReadOnly Property Sites() As GmpPointList
		Get
			
			On Error GoTo HandleError
			
			Sites = mobjSitePoints
			
			Exit Property
HandleError: 
			
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Sites(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
			
		End Get
		
	End Property
	
    '##ModelId=49835E3500C8
	Public ReadOnly Property BoundaryPoints() As GmpPointList
		Get
			
			On Error GoTo HandleError
			
			BoundaryPoints = mobjBoundaryPoints
			
			Exit Property
HandleError: 
			
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BoundaryPoints(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
			
		End Get
		
    End Property
	
    '##ModelId=4981155902E2
	Public ReadOnly Property BoundaryEdge() As GmpEdge
		Get
			
			On Error GoTo HandleError
			
			BoundaryEdge = mobjBoundaryEdge
			
			Exit Property
HandleError: 
			
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BoundaryEdge(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
			
		End Get
		
	End Property
	
    '##ModelId=49F5CFAC01EA
	Public ReadOnly Property VoronoiDiagram() As GmpGraph
		Get
			
			On Error GoTo HandleError
			
			VoronoiDiagram = mobjVoronoiDiagram
			
			Exit Property
HandleError: 
			
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "VoronoiDiagram(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
			
		End Get
		
	End Property
	
	'##ModelId=49F45AEB015C
	Default Public ReadOnly Property RegionEdge(ByVal Site As GmpPoint) As GmpEdge
		Get
			
			On Error GoTo HandleError
			
			RegionEdge = mobjSiteToVoronoiEdge.Item(Site)
			
			Exit Property
HandleError: 
			
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RegionEdge(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
			
		End Get
		
	End Property
	
	'##ModelId=49F461D7020C
	Public ReadOnly Property RegionPoints(ByVal Site As GmpPoint) As GmpPointList
		Get
			
			On Error GoTo HandleError
			
			Dim objEdge As GmpEdge
			Dim objTempEdge As GmpEdge
			Dim objPoint As GmpPoint
			
			' Before Initialise has built the map, including when it was given no sites, the map
			' is Nothing and this lookup raises through the handler.
			objTempEdge = mobjSiteToVoronoiEdge.Item(Site)
			If objTempEdge Is Nothing Then
				RegionPoints = Nothing
				Exit Property
			End If
			
			RegionPoints = New GmpPointList
			objEdge = objTempEdge
			Do 
				' Collects the source position of each edge around the face, giving the region's
				' corners in face-cycle order.
				objPoint = mobjVoronoiDiagram.NodeProp(objEdge.Source)
				Call RegionPoints.InsertLast(objPoint)
				
				objEdge = objEdge.FaceCycleSucc
			Loop Until objEdge Is objTempEdge
			
			Exit Property
HandleError: 
			
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RegionPoints(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
			
		End Get
		
	End Property
	
	'##ModelId=49F461F50212
	Public ReadOnly Property RegionCentre(ByVal Site As GmpPoint) As GmpPoint
		Get
			
			On Error GoTo HandleError
			
			Dim objList As GmpPointList
			
			objList = Me.RegionPoints(Site)
			If objList Is Nothing Then
				RegionCentre = Nothing
				Exit Property
			End If
			
			' Centroid of the region's corner polygon.
			RegionCentre = MPolygon.PolygonCentroid(objList)
			
			Exit Property
HandleError: 
			
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RegionCentre(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
			
		End Get
		
	End Property
	
	'##ModelId=49F5B678031C
	Public Property MergeNodes() As Boolean
		Get
			
			On Error GoTo HandleError
			
			MergeNodes = mblnMergeNodes
			
			Exit Property
HandleError: 
			
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MergeNodes(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
			
		End Get
		
		Set(ByVal Value As Boolean)
			
			On Error GoTo HandleError
			
			mblnMergeNodes = Value
			
			Exit Property
HandleError: 
			
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MergeNodes(Let)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
			
		End Set
		
	End Property
	
	'##ModelId=49F5B6C2009C
	Public Property MergeTolerance() As Double
		Get
			
			On Error GoTo HandleError
			
			MergeTolerance = mdblMergeTolerance
			
			Exit Property
HandleError: 
			
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MergeTolerance(Get)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
			
		End Get
		
		Set(ByVal Value As Double)
			
			On Error GoTo HandleError
			
			mdblMergeTolerance = Value
			
			Exit Property
HandleError: 
			
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MergeTolerance(Let)", False)
			Call TheErrorManager.ReRaiseSavedErr(False)
			
		End Set
		
	End Property
	
	'Methods
	' =======
	'Initialise Method
	' =================
    '##ModelId=404FD24001DB
	Public Sub Initialise(ByRef Sites As GmpPointList, ByRef Boundary As GmpPointList)
		
		On Error GoTo HandleError
		
		' Both lists are held, not copied. Later changes to them show through Sites and
		' BoundaryPoints but do not rebuild the diagram.
		mobjSitePoints = Sites
		mobjBoundaryPoints = Boundary
		
        ' With no sites nothing is built: VoronoiDiagram stays Nothing and region lookups raise.
        If mobjSitePoints.Count = 0 Then Exit Sub

        ' Order matters. Node positions must be points before clipping, and the site map is built
        ' from the clipped faces.
        mobjBoundaryEdge = Nothing
        Call MakeVoronoiDiagram()
        Call PositionVoronoiNodes()
        Call ClipVoronoiDiagram()
        Call MakeSiteToRegionMap()
		
		Exit Sub
HandleError: 
		
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
		
    End Sub
	
	'PRIVATE FUNCTIONS ==========================================================
	
	'MakeVoronoiDiagram Method
	' ========================
    '##ModelId=4248030F003E
	Private Sub MakeVoronoiDiagram()
		
		On Error GoTo HandleError
		
		mobjVoronoiDiagram = MVoronoi.VoronoiDiagram(mobjSitePoints)
		
		Exit Sub
HandleError: 
		
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeVoronoiDiagram", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
		
    End Sub
	
	'PositionVoronoiNodes Method
	' ===========================
	'##ModelId=49F40A7C002E
	Private Sub PositionVoronoiNodes()
		
		On Error GoTo HandleError
		
		Dim dblDeltaX As Double
		Dim dblDeltaY As Double
		Dim dblDist2 As Double
		Dim dblMaxDist2 As Double
		Dim objPointList As GmpPointList
		Dim objVertex As GmpPoint
		Dim objCircle As GmpCircle
		Dim objVertexList As GmpNodeList
		Dim objNode As GmpNode
		Dim objPoint As GmpPoint
		
		' A copy, so the boundary list itself is not extended with Voronoi vertices.
		objPointList = mobjBoundaryPoints.Copy
		
		objVertexList = New GmpNodeList
		For	Each objNode In mobjVoronoiDiagram.Nodes
			' Nodes of out-degree 1 are ends of unbounded edges and are placed later. Every other
			' node has its circle replaced by the circle's centre.
			If objNode.OutDegree = 1 Then
				Call objVertexList.InsertLast(objNode)
			Else
				objCircle = mobjVoronoiDiagram.NodeProp(objNode)
				objPoint = objCircle.Centre
				mobjVoronoiDiagram.NodeProp(objNode) = objPoint
				
				Call objPointList.InsertLast(objPoint)
			End If
		Next objNode
		
		' OK, now compute a centroid, and a square of dimension 1.05 * max
		' distance of all defined points (not at infinity) from the centroid
		dblMaxDist2 = 0# 'this is the minimum value
		' The centroid and radius cover the boundary and all finite vertices. A farthest squared
		' distance of 100 gives a radius of 1.05*10 = 10.5.
		objVertex = MPolygon.PolygonCentroid(objPointList)
		For	Each objPoint In objPointList
			dblDeltaX = objPoint.x - objVertex.x
			dblDeltaY = objPoint.y - objVertex.y
			dblDist2 = dblDeltaX * dblDeltaX + dblDeltaY * dblDeltaY
			
			If dblDist2 > dblMaxDist2 Then dblMaxDist2 = dblDist2
		Next objPoint
		
		' Finally, position the end nodes at infinity,
		dblMaxDist2 = 1.05 * Math.Sqrt(dblMaxDist2)
		For	Each objNode In objVertexList
			Call PositionNodeAtInfinity(objNode, objVertex, dblMaxDist2)
		Next objNode
		
		Exit Sub
HandleError: 
		
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PositionVoronoiNodes", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	
	'PositionNodeAtInfinity Method
	' =============================
    '##ModelId=4251B10C02A0
    Private Sub PositionNodeAtInfinity(ByRef objNode As GmpNode, ByRef objCentre As GmpPoint, ByRef dblRadius As Double)
		
		On Error GoTo HandleError
		
		Dim dblDeltaX As Double
        Dim dblDeltaY As Double
        Dim dblNorm As Double
        Dim dblNormVector(2) As Double
		Dim lngCnt As Integer
		
		Dim objCircle As GmpCircle
		Dim objPointA As GmpPoint 'these will be the points of the
		Dim objPointC As GmpPoint 'the circle
		Dim dblX0 As Double 'unit vector from A pointing to C
		Dim dblY0 As Double
		Dim objEdge As GmpEdge
		Dim objTargetPoint As GmpPoint
		Dim dblLambda As Double
		Dim objNewPoint As GmpPoint
		
		' The Item of an end node is still its GmpCircle at this point. Only nodes of other degree
		' were converted to points, so this must run after that conversion.
		objCircle = mobjVoronoiDiagram.NodeProp(objNode)
		objPointA = objCircle.PointA
		objPointC = objCircle.PointC
		
		'Find the unit vector from A to C
		dblDeltaX = objPointC.x - objPointA.x
		dblDeltaY = objPointC.y - objPointA.y
		dblNorm = Math.Sqrt(dblDeltaX * dblDeltaX + dblDeltaY * dblDeltaY)
		' Unit vector from PointA to PointC. For A=(0,0), C=(2,0) this is (1,0), and the rotation
		' below turns it into (0,1).
		dblDeltaX = dblDeltaX / dblNorm
		dblDeltaY = dblDeltaY / dblNorm
		
		'Now, find the unit normal vector to this
		dblX0 = dblDeltaX
		' Rotating (dx, dy) to (-dy, dx) gives the unit normal. The end node is pushed along it
		' from its neighbour.
		dblDeltaX = -dblDeltaY
		dblDeltaY = dblX0
		
		'Now, find the point at which the vector (X0, Y0) meets the circle.
		objEdge = objNode.InEdges.First
		' The ray starts from the position of the node reached through the first in-edge. That
		' position must already be a GmpPoint.
		objTargetPoint = mobjVoronoiDiagram.NodeProp(objEdge.Opposite(objNode))
		' Returns how many roots were written to dblNormVector(1..2), ascending; index 0 is never
		' used. With two roots, dblNormVector(lngCnt) is the larger one, so the ray is taken to
		' the far side of the circle.
		lngCnt = Me.IntersectLineWithCircle(objTargetPoint.x, objTargetPoint.y, dblDeltaX, dblDeltaY, objCentre.x, objCentre.y, dblRadius, dblNormVector)
		
		' With no crossing, or only crossings behind the start point, the node is stepped out by
		' 5% of the radius instead. For a radius of 10.5 that is 0.525.
		If lngCnt = 0 Then
			dblLambda = 0.05 * dblRadius
		ElseIf dblNormVector(lngCnt) > 0 Then 
			dblLambda = dblNormVector(lngCnt)
		Else
			dblLambda = 0.05 * dblRadius
		End If
		
		objNewPoint = New GmpPoint
		objNewPoint.x = objTargetPoint.x + dblLambda * dblDeltaX
		objNewPoint.y = objTargetPoint.y + dblLambda * dblDeltaY
		mobjVoronoiDiagram.NodeProp(objNode) = objNewPoint
		
		Exit Sub
HandleError: 
		
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PositionNodeAtInfinity", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub

    '##ModelId=4248194D012C
	Private Sub ClipVoronoiDiagram()
		
		'PURPOSE:  This subroutine clips all active edges in the Voronoi
		'          diagram by computing their intersections with the user-
		'          defined boundary.  It does this by creating an additional
		'          set of nodes that represent the intersections of the user-
		'          defined region with the Voronoi diagram.
		
		'INPUT: A Voronoi diagram and a user-defined region defined by
		'       its vertices.
		
        '=============================================================================================
		' The implementation is as follows:
		
		' First, create a node corresponding to each vertex in the Boundary Points, and
		' store these in an ordered vertex list.  Now, consider each successive pair of
		' vertices in this list, and clip all the open edges to the line connecting these
		' points.  This is done by sorting the active edges of the Voronoi diagram
		' according to whether they intersect the edge.  Edges that lie entirely outside
		' this edge are deleted.  For edges crossing the line, a new node is created any
		' computed, and this node is used to split the edge.  For each edge removed,
		' it is necessary to create an edge on the boundary of the user-defined region
        ' and to index this to a node in the Voronoi diagram .
        '=============================================================================================
		
		On Error GoTo HandleError
		
        Dim lngCnt As Integer
		
		Dim objActiveEdges As GmpEdgeList
		Dim objBoundaryList As GmpNodeList
		Dim objEdge As GmpEdge
		Dim objNode1 As GmpNode
		Dim objNode2 As GmpNode
        Dim objPoint As GmpPoint
		
		objBoundaryList = New GmpNodeList
		For	Each objPoint In mobjBoundaryPoints
			objNode1 = mobjVoronoiDiagram.CreateNode(objPoint)
			Call objBoundaryList.InsertLast(objNode1)
		Next objPoint
		
		objActiveEdges = New GmpEdgeList
		For	Each objEdge In mobjVoronoiDiagram.Edges
			' Keeps one edge of each reversal pair, so each undirected Voronoi edge is clipped
			' once per segment.
			If objEdge.Index < objEdge.Reversal.Index Then objActiveEdges.InsertLast(objEdge)
		Next objEdge
		
		' Walks the boundary as a closed ring: CyclicSucc takes the last vertex back to the first.
		' Each segment clips the edges left by the segments before it.
		objNode1 = objBoundaryList.First
		For lngCnt = 1 To objBoundaryList.Count
			objNode2 = objBoundaryList.CyclicSucc(objNode1)
			Call ClipActiveEdgesToSegment(objNode1, objNode2, objActiveEdges)
			objNode1 = objNode2
		Next 
		
		' Nodes whose edges were all deleted lay wholly outside the boundary and are removed.
		For	Each objNode1 In mobjVoronoiDiagram.Nodes
			If objNode1.Degree = 0 Then Call mobjVoronoiDiagram.DeleteNode(objNode1)
		Next objNode1
		
		Exit Sub
HandleError: 
		
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ClipVoronoiDiagram", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	
    '##ModelId=4248481603BE
    Private Sub ClipActiveEdgesToSegment(ByRef objV1 As GmpNode, ByRef objV2 As GmpNode, ByRef objActiveEdges As GmpEdgeList)
		
		'PURPOSE:  This subroutine clips all active edges in the Voronoi
		'          diagram by computing their intersections with the user-
		'          defined boundary.  It does this by creating an additional
		'          set of nodes that represent the intersections of the user-
		'          defined region with the Voronoi diagram. In this
		'          subroutine, we consider only a pair of vertices of the
		'          user-defined region.
		
		'INPUT: A Voronoi diagram , a pair of vertices in O(n), where the clockwise
		'       sequence (V1, V2) represents an edge on the user-defined
		'       region, and a list of all the edges in the interior of the
		'       user-defined region.
		
		
		'The implementation is as follows:
		
		' First, sort the active edges of the Voronoi diagram according to
		' whether they intersect the edge.  Edges that lie entirely outside
		' this edge are deleted.  For edges crossing the line, a new node
		' is created any computed, and this node is used to split the edge.
		
		On Error GoTo HandleError
		
		Dim lngRetVal1 As Integer
		Dim lngRetVal2 As Integer
		
		Dim objEdge1 As GmpEdge
		Dim objEdge2 As GmpEdge
		Dim objNode As GmpNode
		Dim objPoint As GmpPoint
		Dim objTempEdge As GmpEdge
		
		Dim objPos1 As GmpPoint
		Dim objPos2 As GmpPoint
		Dim objV1Pos As GmpPoint
		Dim objV2Pos As GmpPoint
		Dim dblS As Double
		Dim dblT As Double
		Dim objTargetPos As GmpPoint
		Dim objTargetArrival As GmpEdge
		
		Dim objDependentQueue As GmpNodeHeap
		Dim objReversal As GmpEdge
		Dim objSourceNode As GmpNode
		Dim objTargetNode As GmpNode
		
		objV1Pos = mobjVoronoiDiagram.NodeProp(objV1)
		objV2Pos = mobjVoronoiDiagram.NodeProp(objV2)
		
		'As a node moves towards infinity, the lines representing its
		'adjacent edges will rotate into one another. Hence,
		'the intersection of each line with the line connecting
		'V1 and V2 will move away from V1 and towards V2.  We use this
		'to store these intersections in an increasing sequence on a queue,
		'from which the boundary edges may be created.
		
		objDependentQueue = New GmpNodeHeap
		For	Each objEdge1 In objActiveEdges
			objSourceNode = objEdge1.Source
			objPos1 = mobjVoronoiDiagram.NodeProp(objSourceNode)
			lngRetVal1 = MGeometry.Orientation(objV1Pos, objV2Pos, objPos1)
			objTargetNode = objEdge1.Target
			objPos2 = mobjVoronoiDiagram.NodeProp(objTargetNode)
			lngRetVal2 = MGeometry.Orientation(objV1Pos, objV2Pos, objPos2)
			
			' Orientation sign decides the side of V1->V2. Positive is the side cut away: an edge
			' with a positive end and no negative end is deleted. An edge with both ends negative,
			' or one negative and one zero, is left untouched.
			If lngRetVal1 < 0 Then
				'The source node has still to be done,
				'so neither can the target node
				If lngRetVal2 > 0 Then
					' The crossing edge is split. The half beyond the new node (objEdge2 and its
					' reversal) is deleted, so objEdge1 now ends at the new node, placed on the
					' boundary.
					objEdge2 = mobjVoronoiDiagram.SplitMapEdge(objEdge1)
					objTargetNode = objEdge1.Target
					objTempEdge = objEdge2.Reversal
					Call mobjVoronoiDiagram.DeleteEdge(objEdge2)
					Call mobjVoronoiDiagram.DeleteEdge(objTempEdge)
					
					objPoint = IntersectSegments(objV1Pos, objV2Pos, objPos1, objPos2, dblS, dblT)
					mobjVoronoiDiagram.NodeProp(objTargetNode) = objPoint
					' Only crossings strictly between V1 and V2 are queued. The heap key S runs
					' from 0 at V1 to 1 at V2, so RemoveMin yields them in order along the
					' segment.
					If dblS > 0 And dblS < 1 Then Call objDependentQueue.Insert(objTargetNode, dblS)
				End If
				
			ElseIf lngRetVal1 > 0 Then 
				'The source node has been done.  If the target
				'hasn't then create a new 2-node and split the
				'reverse edge (so that it has the correct source).
				'If the target node has been done then delete
				'the edge as it is entirely outside the
				'interior polygon.
				If lngRetVal2 < 0 Then
					objReversal = objEdge1.Reversal
					' Same as above, but the reversal is split so the kept half starts at the
					' inside end (the target).
					objEdge2 = mobjVoronoiDiagram.SplitMapEdge(objReversal)
					objTargetNode = objReversal.Target
					objTempEdge = objEdge2.Reversal
					Call mobjVoronoiDiagram.DeleteEdge(objEdge2)
					Call mobjVoronoiDiagram.DeleteEdge(objTempEdge)
					
					objPoint = IntersectSegments(objV1Pos, objV2Pos, objPos1, objPos2, dblS, dblT)
					mobjVoronoiDiagram.NodeProp(objTargetNode) = objPoint
					If dblS > 0 And dblS < 1 Then Call objDependentQueue.Insert(objTargetNode, dblS)
				Else
					Call objActiveEdges.Remove(objEdge1)
					objEdge2 = objEdge1.Reversal
					Call mobjVoronoiDiagram.DeleteEdge(objEdge1)
					Call mobjVoronoiDiagram.DeleteEdge(objEdge2)
				End If
				
			ElseIf lngRetVal2 >= 0 Then 
				' If we get here, the source has been done and so has
				' the target.  Delete the edge!
				Call objActiveEdges.Remove(objEdge1)
				objEdge2 = objEdge1.Reversal
				Call mobjVoronoiDiagram.DeleteEdge(objEdge1)
				Call mobjVoronoiDiagram.DeleteEdge(objEdge2)
			End If
		Next objEdge1
		
		' Now, join up the intersections with edges on the boundary polygon
		Call MakeBoundaryEdges(objV1, objV2, objDependentQueue)
		
		Exit Sub
HandleError: 
		
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ClipActiveEdgesToSegment", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
		
    End Sub
	
    '##ModelId=4248485700C8
	Private Sub MakeBoundaryEdges(ByRef objV1 As GmpNode, ByRef objV2 As GmpNode, ByRef objQueue As GmpNodeHeap)
		
		On Error GoTo HandleError
		
		Dim objPrevEdge As GmpEdge
		Dim objTempEdge As GmpEdge
		Dim objPrevNode As GmpNode
		Dim objTempNode As GmpNode
		Dim objEdge1 As GmpEdge
		Dim objEdge2 As GmpEdge
		
		'From the above, either the queue is empty, or it ContainsKey at least
		'one node.  If it is empty, then create a pair of reversal edges
		'joining V1 an V2.  Otherwise, enqueue each of the nodes in the
		'(increasing) sequence and index it to the prev parameter in
		'turn.  At the same time, we create a new pair of reversals, with
		'the new pair containing V1 as the target and the existing pair
		'containing V2 as the source. This is to take account of the fact
		'that some nodes may have more than one edge on the polygon boundary.
        If objQueue.Count = 0 Then
            objEdge1 = mobjVoronoiDiagram.CreateEdge(objV1, objV2, Nothing)
            objEdge2 = mobjVoronoiDiagram.CreateEdge(objV2, objV1, Nothing)
            mobjVoronoiDiagram.SetReversal(objEdge1, objEdge2)
        Else
            objPrevNode = objQueue.RemoveMin(Nothing)
            ' The crossing node's first adjacent edge is its surviving clipped edge. New boundary
            ' edges are inserted after it to keep the face order around the node.
            objPrevEdge = objPrevNode.AdjEdges.First

            objEdge1 = mobjVoronoiDiagram.CreateEdge(objV1, objPrevNode, Nothing)
            objEdge2 = mobjVoronoiDiagram.CreateEdge(objPrevNode, objV1, Nothing)
            mobjVoronoiDiagram.SetReversal(objEdge1, objEdge2)

            Do While objQueue.Count > 0
                objTempNode = objQueue.RemoveMin(Nothing)
                objTempEdge = objTempNode.AdjEdges.First
                objEdge1 = mobjVoronoiDiagram.CreateEdge2(objPrevEdge, objTempNode, GmpGraphManager.GmpListPos.After, Nothing)
                objEdge2 = mobjVoronoiDiagram.CreateEdge(objTempNode, objPrevNode, Nothing)
                mobjVoronoiDiagram.SetReversal(objEdge1, objEdge2)
                objPrevNode = objTempNode
                objPrevEdge = objTempEdge
            Loop
            objEdge1 = mobjVoronoiDiagram.CreateEdge2(objPrevEdge, objV2, GmpGraphManager.GmpListPos.After, Nothing)
            objEdge2 = mobjVoronoiDiagram.CreateEdge(objV2, objPrevNode, Nothing)
            mobjVoronoiDiagram.SetReversal(objEdge1, objEdge2)
        End If

        ' The first boundary edge ever made is kept as the start of the outer face walk.
        If mobjBoundaryEdge Is Nothing Then mobjBoundaryEdge = objEdge1
		
		Exit Sub
HandleError: 
		
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeBoundaryEdges", False)
		Call TheErrorManager.ReRaiseSavedErr(False)

    End Sub
	
    '##ModelId=424848BA0140
    Private Sub MakeSiteToRegionMap()
        On Error GoTo HandleError

        mobjSiteToVoronoiEdge = New GmpPointMap

        Dim objBoundaryPoint As GmpPoint
        Dim objSelectedSite As GmpPoint
        Dim dblDistance As Double
        Dim objVoronoiEdge As GmpEdge
        Dim objPoint As GmpPoint
        Dim dblMinDistance As Double
        Dim objFaceStart As GmpEdge
        Dim objFaceEdge As GmpEdge
        Dim objRegion As GmpEdgeList
        Dim objReverse As GmpEdge

        For Each objPoint In mobjSitePoints
            ' Every site starts mapped to Nothing, so sites whose region lies wholly outside the
            ' boundary report Nothing from RegionEdge, RegionPoints and RegionCentre.
            mobjSiteToVoronoiEdge.Item(objPoint) = Nothing
        Next objPoint

        objRegion = New GmpEdgeList
        ' Edges that still carry a site after clipping seed the face walks.
        For Each objVoronoiEdge In mobjVoronoiDiagram.Edges
            objPoint = mobjVoronoiDiagram.EdgeProp(objVoronoiEdge)
            If Not objPoint Is Nothing Then objRegion.InsertLast(objVoronoiEdge)
        Next objVoronoiEdge

        ' No edge carries a site when the boundary falls entirely inside one cell. The whole
        ' bounded area then goes to the site nearest the first boundary point. For a boundary
        ' point (0,0) with sites (3,4) and (1,1), the squared distances are 25 and 2, so (1,1) is
        ' chosen.
        If objRegion.Count = 0 Then
            objBoundaryPoint = mobjBoundaryPoints.First
            objSelectedSite = Nothing
            dblMinDistance = 0
            'FIND SITE POINT MOST CLOSELY SITUATED TO STARTING BOUNDARY POINT.
            For Each objPoint In mobjSitePoints
                dblDistance = (objPoint.x - objBoundaryPoint.x) ^ 2 + (objPoint.y - objBoundaryPoint.y) ^ 2
                ' The Nothing test lets the first site win, whatever dblMinDistance starts at.
                If objSelectedSite Is Nothing Or dblDistance < dblMinDistance Then
                    objSelectedSite = objPoint
                    dblMinDistance = dblDistance
                End If
            Next objPoint

            objFaceStart = mobjBoundaryEdge
            Do
                ' The reversals of the boundary cycle bound the inside face, so they are tagged
                ' with the chosen site.
                objReverse = objFaceStart.Reversal
                mobjVoronoiDiagram.EdgeProp(objReverse) = objSelectedSite
                mobjSiteToVoronoiEdge.Item(objSelectedSite) = objReverse
                objFaceStart = objFaceStart.FaceCycleSucc
            Loop Until objFaceStart Is mobjBoundaryEdge

            mobjSiteToVoronoiEdge.Item(objSelectedSite) = mobjBoundaryEdge.Reversal
        Else
            Do While objRegion.Count > 0
                objFaceEdge = objRegion.PopFirst
                objPoint = mobjVoronoiDiagram.EdgeProp(objFaceEdge)
                objVoronoiEdge = objFaceEdge
                Do
                    ' Spreads the face's site to every edge in that face, including the boundary
                    ' edges made during clipping, which had no site.
                    mobjVoronoiDiagram.EdgeProp(objVoronoiEdge) = objPoint
                    mobjSiteToVoronoiEdge.Item(objPoint) = objVoronoiEdge

                    ' Visited edges leave the seed list, so each face is walked only once.
                    If objRegion.Contains(objVoronoiEdge) Then objRegion.Remove(objVoronoiEdge)

                    objVoronoiEdge = objVoronoiEdge.FaceCycleSucc
                Loop Until objVoronoiEdge Is objFaceEdge
            Loop
        End If

        Exit Sub

HandleError:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeSiteToRegionMap", False)
        Call TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    '##ModelId=42FF6D030390
	Private Function IntersectSegments(ByRef objPK As GmpPoint, ByRef objPL As GmpPoint, ByRef objPM As GmpPoint, ByRef objPN As GmpPoint, ByRef dblS As Double, ByRef dblT As Double) As GmpPoint
		
		'PURPOSE:  Computes the intersection point of two vectors in O(1)
		
		'INPUT:    The vectors of the two line segments (PK, PL) and (PM, PN)
		
		'OUTPUT:   The point of intersection and two normalised lengths S and T.
		'          The point of intersection may be written as:
		'            I(S) = PK + S(PL - PK) = PK + S(dblX1, dblY1)
		'             or
		'            I(T) = PM + T(PN - PM) = PM + T(dblX2, dblY2)
		
		'ASSUMPTIONS:  The two vectors are not parallel (although they may be
		'              collinear).
		
		'TECHNIQUE: Solve for S and T a pair of simultaneous equations:
		'            Px + S*X1 = Qx + T*X2
		'            Py + S*Y1 = Qy + T*Y2
		'             giving
		'            S = (X2(Qy - Py) - Y2(Qx - Py))/(Y1*X2 - X1*Y2)
		'            T = (X1(Qy - Py) - Y1(Qx - Py))/(Y1*X2 - X1*Y2)
		
		On Error GoTo HandleError
		
		Const dblTOLERANCE As Double = 0.0000000001
		
        Dim dblDeltaX1 As Double
        Dim dblDeltaX2 As Double
		Dim dblDeltaY1 As Double
        Dim dblDeltaY2 As Double
		Dim dblTemp1 As Double
		Dim dblTemp2 As Double
		Dim dblTemp3 As Double
		Dim objPoint As GmpPoint
		
		dblDeltaX1 = objPL.x - objPK.x
        dblDeltaY1 = objPL.y - objPK.y

		dblDeltaX2 = objPN.x - objPM.x
        dblDeltaY2 = objPN.y - objPM.y
		dblTemp1 = objPM.x - objPK.x
        dblTemp2 = objPM.y - objPK.y
		
		' Cross product of the two direction vectors. Below 1e-10 the lines are treated as
		' parallel: Nothing is returned and dblS and dblT keep whatever values they held on entry.
		dblTemp3 = dblDeltaY1 * dblDeltaX2 - dblDeltaX1 * dblDeltaY2
		If Math.Abs(dblTemp3) < dblTOLERANCE Then
			IntersectSegments = Nothing
			Exit Function
		End If
		
		dblTemp3 = 1 / dblTemp3
		' dblS is the fraction along PK->PL and dblT the fraction along PM->PN. For PK=(0,0),
		' PL=(4,0), PM=(1,-1), PN=(1,1): cross=-8, S=0.25, T=0.5, point (1,0).
		dblS = (dblDeltaX2 * dblTemp2 - dblDeltaY2 * dblTemp1) * dblTemp3
		dblT = (dblDeltaX1 * dblTemp2 - dblDeltaY1 * dblTemp1) * dblTemp3
		
		objPoint = New GmpPoint
		' The point is built from S on the first segment, so it lies on the boundary line V1-V2.
		objPoint.x = objPK.x + dblS * dblDeltaX1
        objPoint.y = objPK.y + dblS * dblDeltaY1
		IntersectSegments = objPoint
		
		Exit Function
HandleError: 
		
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IntersectSegments", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
    '##ModelId=4180F02F0065
	Private Function IntersectLineWithCircle(ByRef dblX0 As Double, ByRef dblY0 As Double, ByRef dblF As Double, ByRef dblG As Double, ByRef dblXJ As Double, ByRef dblYJ As Double, ByRef dblRJ As Double, ByRef dblTVALS() As Double) As Integer
		
		'PURPOSE: Intersects a line with a circle
		
		'INPUT:   The origin of the vector,  the normal to the line,
		'         the position of the center of the circle, the radius
		'         of the circle.
		
		'OUTPUT:  The number of intersection points (0, 1 or 2).
		'         The points are stored in an array of parameter values representing
		'          (X, Y)  = (X0, Y0) + t(F, G)
		' ie relative to the origin of the vector.  The lowest value is
		'returned in TVALS(1) and the highest in TVALS(2).
		
		'ASSUMPTION: The vector is not of length 0.
		
		'TECHNIQUE: Solve the simultaneous equations
		'            X = X0 + t(F)
		'            Y = Y0 + t(G)
		'           (x - XJ)^2 + (y - YJ)^2 = RJ^2
		'          giving
        '          t^2(F^2+G^2) + 2t(FL+GM) + L^2+M^2 = RJ^2
		'          where
		'           L = X0 - XJ
		'           M = Y0 - YJ
		'          and solving using the quadratic formula
		
		On Error GoTo HandleError
		
        Dim dblTemp As Double
		Dim dblL As Double
		Dim dblM As Double
		Dim dblF2 As Double
		Dim dblG2 As Double
		Dim dblDiscriminent As Double
		Dim dblDenominator As Double
        Dim dblNumerator As Double
        Dim dblTOLERANCE As Double
        Dim lngCount As Integer
		
        lngCount = 0
        dblTOLERANCE = 0.0000000001

        dblF2 = dblF * dblF
        dblG2 = dblG * dblG

        dblDenominator = dblF2 + dblG2

        ' A near-zero direction vector is reported as no intersection rather than dividing by
        ' zero.
        If dblDenominator < dblTOLERANCE Then
            IntersectLineWithCircle = 0
        Else
            ' L and M are taken as centre minus origin, the reverse of the header. This is why the
            ' numerator is F*L + G*M with a plus sign.
            dblL = dblXJ - dblX0
            dblM = dblYJ - dblY0

            dblTemp = dblF * dblM - dblG * dblL
            ' Uses (F*L+G*M)^2 - (F^2+G^2)(L^2+M^2) = -(F*M-G*L)^2. For origin (0,0), direction
            ' (1,0), centre (0,0), radius 2: L=M=0, disc=4, and t = -2 and 2.
            dblDiscriminent = dblRJ * dblRJ * dblDenominator - dblTemp * dblTemp
            If dblDiscriminent < -dblTOLERANCE Then
                IntersectLineWithCircle = 0
            Else
                dblNumerator = dblF * dblL + dblG * dblM
                ' A discriminant within +/-1e-10 of zero counts as tangent and yields a single
                ' root.
                If dblDiscriminent < dblTOLERANCE Then
                    'Circle in tangent to the line
                    dblTVALS(1) = dblNumerator / dblDenominator
                    IntersectLineWithCircle = 1
                Else
                    'Circle intersects line at 2 points
                    dblDiscriminent = Math.Sqrt(dblDiscriminent)
                    dblTemp = 1 / dblDenominator
                    dblTVALS(1) = (dblNumerator - dblDiscriminent) * dblTemp
                    dblTVALS(2) = (dblNumerator + dblDiscriminent) * dblTemp
                    If dblTVALS(1) > dblTVALS(2) Then
                        dblDiscriminent = dblTVALS(1)
                        dblTVALS(1) = dblTVALS(2)
                        dblTVALS(2) = dblDiscriminent
                    End If
                    IntersectLineWithCircle = 2
                End If
            End If
        End If

		Exit Function
		
HandleError: 
		
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IntersectLineWithCircle", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
		
	End Function
	
    ' FOR TESTING:
    Public Sub MakeLinkChart(ByRef Chart As LNChart)
        On Error GoTo HandleError

        With Chart
            Dim objStyleCircle As LNCircleStyle
            Dim objCircle As LNCircle
            Dim objStartEnd As LNEnd
            Dim objEndEnd As LNEnd
            Dim objStyleLink As LNLinkStyle
            Dim objType As LNLinkType
            Dim objNode As GmpNode
            Dim objNodeMap As GmpNodeMap
            Dim objPoint As GmpPoint
            Dim objSite As GmpPoint
            Dim objCentre As GmpPoint
            Dim objSource As GmpNode
            Dim objTarget As GmpNode

            objStyleCircle = .CreateCircleStyle
            objStyleCircle.BackColour = ColorTranslator.ToOle(Color.Blue)
            objStyleCircle.Diameter = 0.1

            objNodeMap = New GmpNodeMap
            For Each objNode In mobjVoronoiDiagram.Nodes
                objPoint = mobjVoronoiDiagram.NodeProp(objNode)
                ' Coordinates are converted to whole numbers for the chart.
                objCircle = .CreateCircle(objStyleCircle, CInt(objPoint.x), CInt(objPoint.y), "", "")
                objNodeMap.Item(objNode) = objCircle
            Next objNode

            ' The link type is reused when the chart already has it, so repeated calls do not add
            ' duplicates.
            objType = .LinkTypes.Find("Voronoi Edge")
            If objType Is Nothing Then
                objType = .LinkTypes.Add("Voronoi Edge", ColorTranslator.ToOle(Color.Blue))
            End If

            objStyleLink = .CreateLinkStyle
            objStyleLink.Type = objType
            objStyleLink.LineWidth = 3

            Dim objLink As LNLink
            Dim objMap As GmpEdgeMap
            Dim objEdge As GmpEdge
            objMap = New GmpEdgeMap
            For Each objEdge In mobjVoronoiDiagram.Edges
                objSource = objEdge.Source
                objTarget = objEdge.Target
                ' Draws each node pair once, not once per direction.
                If objSource.Index < objTarget.Index Then
                    objStartEnd = objNodeMap.Item(objSource)
                    objEndEnd = objNodeMap.Item(objTarget)
                    objLink = .CreateLink(objStyleLink, objStartEnd, objEndEnd, "")

                    objMap.Item(objEdge) = objLink
                    objMap.Item(objEdge.Reversal) = objLink
                End If
            Next objEdge

            objStyleCircle = .CreateCircleStyle
            objStyleCircle.BackColour = System.Drawing.ColorTranslator.ToOle(Color.Red)
            objStyleCircle.Diameter = 0.1
            For Each objSite In mobjSitePoints
                objCentre = RegionCentre(objSite)
                ' Sites with no region inside the boundary get no centre marker.
                If Not objCentre Is Nothing Then objCircle = .CreateCircle(objStyleCircle, CInt(objCentre.x), CInt(objCentre.y), "", "")
            Next objSite
        End With

        Exit Sub
HandleError:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeLinkChart", False)
        Call TheErrorManager.ReRaiseSavedErr(False)

    End Sub
End Class

' Keeps the geometry of a graph separately from the graph: a centre point and two-sided width and
' height for each node, and one shared list of bend points for each pair of opposite edges. All of
' these are indexed by the node's or edge's Index. Initialise must run first; it sizes the arrays
' from the graph, gives both directions of an edge one list, marks one of them as its owner, and
' for chart-backed graphs reads positions from the chart. Per-edge accessors read the list in
' canonical order for the owner and in reverse for its reversal, while whole-layout routines visit
' only owner edges so each shared list is handled once. SendToChart writes nodes and corners back
' to the chart, and routines record any error under their own name and mostly raise it again.
Imports i2.Notebook.GraphPack

Public Class GdpLayout
	
	' A GdpLayout object stores the layout for a graph.
	' The GmpEdge and GmpNode objects of the graph know
	' nothing of their coordinates.  Each graph therefore
	' has a graph layout object associated with it.

	Private Const strCOMPONENT_NAME As String = "GdpLayout"
	
	'###CAUTION - Do not persist mobjGraph
	Private mobjGraph As GmpGraph 'NOT PERSISTED - Don't persist mobjGraph
	''' <summary>
	''' Set by Initialise; when True, node and bend positions are loaded from the chart objects the
	''' graph carries as properties. A layout made by Copy always has it False.
	''' </summary>
	Private mblnChartGraph As Boolean
	''' <summary>
	''' Centre point of each node, subscripted by node Index. The GmpPoint objects are created once
	''' in Initialise and afterwards changed in place, so references handed out by NodePoint stay
	''' live.
	''' </summary>
	Private mobjNodePoint() As GmpPoint
	''' <summary>
	''' Column 1 is the extent from the centre towards smaller x and column 2 the extent towards
	''' larger x; NodeExtent subtracts the first and adds the second.
	''' </summary>
	Private mdblNodeWidth(,) As Double
	''' <summary>
	''' Column 1 is the extent from the centre towards smaller y and column 2 the extent towards
	''' larger y, used the same way as the widths.
	''' </summary>
	Private mdblNodeHeight(,) As Double
	Private mobjEdgeBends() As GmpPointList
		' The coordinates of an edge are not stored in an arraylist of bendpoints.  Instead,
		' an arraylist of bends is associated with each edge.  While there are many different
		' edge objects corresponding to the two directions of an edge, there is only one
		' arraylist which provides the coordinates of the arc.  The arraylist associated with
		' an edge is 'canonical' if the start point of the arc occurs before the end point, and
		' 'reciprocal' if the end point occurs first.  Only one of the pair of edges corresponding
		' to an edge can have the canonical arraylist.  This is the edge stored in the pair whose
		' index is least.
	Private mblnEdgeBendsOwner() As Boolean
	
	''' <summary>
	''' Leaves every array unallocated, so the layout cannot be used until Initialise has been
	''' called.
	''' </summary>
	Private Sub Class_Initialize_Renamed()
		On Error GoTo PROC_ERR
		
		mobjGraph = Nothing
		mblnChartGraph = False
		
PROC_EXIT:
		Exit Sub
PROC_ERR: 
		' Records the error under this component and routine name, then raises it again to the
		' caller; the later routines repeat this pattern.
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "Class_Initialize", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Public Sub New()
		Class_Initialize_Renamed()
	End Sub
	
	''' <summary>
	''' Drops the graph reference and all arrays, but only if a graph was ever attached. An error
	''' here is displayed instead of being raised again.
	''' </summary>
	Private Sub Class_Terminate_Renamed()
		On Error GoTo PROC_ERR
		
		If Not (mobjGraph Is Nothing) Then
			mobjGraph = Nothing
			mobjNodePoint = Nothing
			mdblNodeWidth = Nothing
			mdblNodeHeight = Nothing
			mobjEdgeBends = Nothing
			mblnEdgeBendsOwner = Nothing
		End If
		
PROC_EXIT:
		Exit Sub
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "Class_Terminate", False)
		Call MGlobals.TheErrorManager.DisplaySavedErrAsException()
	End Sub
	
	''' <summary>
	''' Rebuilds all layout state for Graph and discards anything held before, because ReDim without
	''' Preserve empties the arrays. Calling it again therefore resets every position, size and
	''' bend.
	''' </summary>
	Public Sub Initialise(ByRef Graph As GmpGraph, Optional ByRef ChartGraph As Boolean = False)
		On Error GoTo PROC_ERR
		
		Dim lngNodeCount As Integer
		Dim lngEdgeCount As Integer
		Dim lngNodeIndex As Integer
		Dim lngEdgeIndex As Integer
		Dim lngReversalIndex As Integer
		Dim objBendPoints As GmpPointList
		Dim objEdge As GmpEdge
		Dim objEdgeReversal As GmpEdge
		Dim objNode As GmpNode
		
		mobjGraph = Graph
		mblnChartGraph = ChartGraph
		
		' The node arrays get slots 0 through NodeIndex + 1 and are subscripted directly by each
		' node's Index, so every Index in Nodes must fall in that range. Slots with no node keep
		' no point.
		lngNodeCount = mobjGraph.NodeIndex + 1
		ReDim mobjNodePoint(lngNodeCount)
		' The second dimension runs 0 to 2, but only columns 1 and 2 are used.
		ReDim mdblNodeWidth(lngNodeCount, 2)
		ReDim mdblNodeHeight(lngNodeCount, 2)
		
		For	Each objNode In mobjGraph.Nodes
			lngNodeIndex = objNode.Index
			mobjNodePoint(lngNodeIndex) = New GmpPoint
			mdblNodeWidth(lngNodeIndex, 1) = 0
			mdblNodeWidth(lngNodeIndex, 2) = 0
			mdblNodeHeight(lngNodeIndex, 1) = 0
			mdblNodeHeight(lngNodeIndex, 2) = 0
		Next 
		
		' The edge arrays get slots 0 through EdgeIndex + 1 and are addressed by edge Index in the
		' same way.
		lngEdgeCount = mobjGraph.EdgeIndex + 1
		ReDim mobjEdgeBends(lngEdgeCount)
		ReDim mblnEdgeBendsOwner(lngEdgeCount)
		
		' Empties every slot so that the Nothing test below can tell whether an edge's list was
		' already created while its reversal was being visited.
		For lngEdgeIndex = 1 To lngEdgeCount
			mobjEdgeBends(lngEdgeIndex) = Nothing
		Next lngEdgeIndex
		
		' Whichever edge of a pair this enumeration reaches first creates the list and becomes its
		' owner. When its reversal comes up later, its slot is already filled, so it keeps the
		' shared list and the False flag set here.
		For	Each objEdge In mobjGraph.Edges
			lngEdgeIndex = objEdge.Index
			objBendPoints = mobjEdgeBends(lngEdgeIndex)
			If objBendPoints Is Nothing Then
				objBendPoints = New GmpPointList
				mobjEdgeBends(lngEdgeIndex) = objBendPoints
				mblnEdgeBendsOwner(lngEdgeIndex) = True
				objEdgeReversal = objEdge.Reversal
				If Not (objEdgeReversal Is Nothing) Then
					lngReversalIndex = objEdgeReversal.Index
					mobjEdgeBends(lngReversalIndex) = objBendPoints
					mblnEdgeBendsOwner(lngReversalIndex) = False
				End If
			End If
		Next 
		
		' Chart loading depends on the ownership flags, so it has to come after the edge loop.
		If mblnChartGraph Then
			Call LoadFromChart()
		End If
		
PROC_EXIT:
		Exit Sub
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "Initialise", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	''' <summary>
	''' Builds this layout as a copy of Layout over the same graph object, with ChartGraph False so
	''' nothing is read from the chart. Positions and sizes are copied value by value into this
	''' layout's own points, so later edits to either layout do not affect the other.
	''' </summary>
	Friend Sub InitCopy(ByRef Layout As GdpLayout)
		On Error GoTo PROC_ERR
		
		Dim lngCount As Integer
		Dim lngIndex As Integer
		Dim lngEdgeIndex As Integer
		Dim objEdge As GmpEdge
		Dim objNode As GmpNode
		Dim objPoint As GmpPoint
		
		Call Initialise(Layout.Graph, False)
		
		For	Each objNode In mobjGraph.Nodes
			lngIndex = objNode.Index
			objPoint = mobjNodePoint(lngIndex)
			objPoint.x = Layout.NodeX(objNode)
			objPoint.y = Layout.NodeY(objNode)
			
			mdblNodeHeight(lngIndex, 1) = Layout.NodeHeight(objNode, 1)
			mdblNodeHeight(lngIndex, 2) = Layout.NodeHeight(objNode, 2)
			mdblNodeWidth(lngIndex, 1) = Layout.NodeWidth(objNode, 1)
			mdblNodeWidth(lngIndex, 2) = Layout.NodeWidth(objNode, 2)
		Next 
		
		' Bends are copied once per pair, through the owner edge. BendPoint and AddBend with i = 0
		' both work in the edge's own direction, so the copied list keeps the source order even if
		' the two layouts' owner flags differ.
		For	Each objEdge In mobjGraph.Edges
			lngIndex = objEdge.Index
			If mblnEdgeBendsOwner(lngIndex) Then
				lngCount = Layout.BendCount(objEdge)
				For lngEdgeIndex = 1 To lngCount
					objPoint = Layout.BendPoint(objEdge, lngEdgeIndex)
					Call AddBend(objEdge, , objPoint.x, objPoint.y)
				Next lngEdgeIndex
			End If
		Next 
		
PROC_EXIT:
		Exit Sub
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "InitCopy", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Public ReadOnly Property Graph() As GmpGraph
		Get
			On Error GoTo PROC_ERR
			
			Graph = mobjGraph
			
PROC_EXIT:
			Exit Property
PROC_ERR: 
			Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "Graph(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	Public ReadOnly Property ChartGraph() As Boolean
		Get
			On Error GoTo PROC_ERR
			
			ChartGraph = mblnChartGraph
			
PROC_EXIT:
			Exit Property
PROC_ERR: 
			Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "ChartGraph(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	''' <summary>
	''' Get returns the stored point object itself, so changing its x or y moves the node. Set
	''' copies the coordinates into that object instead of replacing it, which keeps earlier
	''' references valid.
	''' </summary>
	Default Public Property NodePoint(ByVal Node As GmpNode) As GmpPoint
		Get
			On Error GoTo PROC_ERR
			
			NodePoint = mobjNodePoint(Node.Index)
			
PROC_EXIT:
			Exit Property
PROC_ERR: 
			Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "NodePoint(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
		Set(ByVal Value As GmpPoint)
			On Error GoTo PROC_ERR
			
			Dim objPoint As GmpPoint
			
			objPoint = mobjNodePoint(Node.Index)
			objPoint.x = Value.x
			objPoint.y = Value.y
			
PROC_EXIT:
			Exit Property
PROC_ERR: 
			Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "NodePoint(Set)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	Public Property NodeX(ByVal Node As GmpNode) As Double
		Get
			On Error GoTo PROC_ERR
			
			NodeX = mobjNodePoint(Node.Index).x
			
PROC_EXIT:
			Exit Property
PROC_ERR: 
			Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "NodeX(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
		Set(ByVal Value As Double)
			On Error GoTo PROC_ERR
			
			mobjNodePoint(Node.Index).x = Value
			
PROC_EXIT:
			Exit Property
PROC_ERR: 
			Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "NodeX(Let)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	Public Property NodeY(ByVal Node As GmpNode) As Double
		Get
			On Error GoTo PROC_ERR
			
			NodeY = mobjNodePoint(Node.Index).y
			
PROC_EXIT:
			Exit Property
PROC_ERR: 
			Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "NodeY(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
		Set(ByVal Value As Double)
			On Error GoTo PROC_ERR
			
			mobjNodePoint(Node.Index).y = Value
			
PROC_EXIT:
			Exit Property
PROC_ERR: 
			Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "NodeY(Let)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	''' <summary>
	''' With i = 0 the property works on the total width: Get returns the sum of both sides and Set
	''' splits the value evenly. For example, setting 30 gives sides of 15 and 15, so a node centred
	''' at x = 100 spans 85 to 115. With i = 1 or 2 a single side is read or written.
	''' </summary>
	Public Property NodeWidth(ByVal Node As GmpNode, Optional ByVal i As Integer = 0) As Double
		Get
			On Error GoTo PROC_ERR
			
			If i = 0 Then
				NodeWidth = mdblNodeWidth(Node.Index, 1) + mdblNodeWidth(Node.Index, 2)
			Else
				NodeWidth = mdblNodeWidth(Node.Index, i)
			End If
			
PROC_EXIT:
			Exit Property
PROC_ERR: 
			Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "NodeWidth(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
		Set(ByVal Value As Double)
			On Error GoTo PROC_ERR
			
			If i = 0 Then
				mdblNodeWidth(Node.Index, 1) = Value / 2
				mdblNodeWidth(Node.Index, 2) = Value / 2
			Else
				mdblNodeWidth(Node.Index, i) = Value
			End If
			
PROC_EXIT:
			Exit Property
PROC_ERR: 
			Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "NodeWidth(Let)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	''' <summary>
	''' Follows the same rules as NodeWidth for the extents towards smaller y (column 1) and larger
	''' y (column 2).
	''' </summary>
	Public Property NodeHeight(ByVal Node As GmpNode, Optional ByVal i As Integer = 0) As Double
		Get
			On Error GoTo PROC_ERR
			
			If i = 0 Then
				NodeHeight = mdblNodeHeight(Node.Index, 1) + mdblNodeHeight(Node.Index, 2)
			Else
				NodeHeight = mdblNodeHeight(Node.Index, i)
			End If
			
PROC_EXIT:
			Exit Property
PROC_ERR: 
			Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "NodeHeight(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
		Set(ByVal Value As Double)
			On Error GoTo PROC_ERR
			
			If i = 0 Then
				mdblNodeHeight(Node.Index, 1) = Value / 2
				mdblNodeHeight(Node.Index, 2) = Value / 2
			Else
				mdblNodeHeight(Node.Index, i) = Value
			End If
			
PROC_EXIT:
			Exit Property
PROC_ERR: 
			Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "NodeHeight(Let)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	''' <summary>
	''' True when Edge owns the shared bend list, meaning the bends are stored in Edge's own
	''' direction.
	''' </summary>
	Public ReadOnly Property IsCanonical(ByVal Edge As GmpEdge) As Boolean
		Get
			On Error GoTo PROC_ERR
			
			IsCanonical = mblnEdgeBendsOwner(Edge.Index)
			
PROC_EXIT:
			Exit Property
PROC_ERR: 
			Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "IsCanonical(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	''' <summary>
	''' Both edges of a pair report the same count, because they share one list.
	''' </summary>
	Public ReadOnly Property BendCount(ByVal Edge As GmpEdge) As Integer
		Get
			On Error GoTo PROC_ERR
			
			BendCount = mobjEdgeBends(Edge.Index).Count
			
PROC_EXIT:
			Exit Property
PROC_ERR: 
			Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "BendCount(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	''' <summary>
	''' Index i counts from Edge's own Source. For a reversal the position is mirrored: with 4
	''' stored bends, i = 1 reads stored point 4 and i = 4 reads stored point 1. Get returns the
	''' stored object, and Set copies coordinates into it.
	''' </summary>
	Public Property BendPoint(ByVal Edge As GmpEdge, ByVal i As Integer) As GmpPoint
		Get
			On Error GoTo PROC_ERR
			
			Dim lngEdgeIndex As Integer
			Dim lngPointIndex As Integer
			Dim objBendPoints As GmpPointList
			
			lngEdgeIndex = Edge.Index
			objBendPoints = mobjEdgeBends(lngEdgeIndex)
			
			If (mblnEdgeBendsOwner(lngEdgeIndex)) Then
				lngPointIndex = i
			Else
				lngPointIndex = objBendPoints.Count - i + 1
			End If
			
			BendPoint = objBendPoints.Point(lngPointIndex)
			
PROC_EXIT:
			Exit Property
PROC_ERR: 
			Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "BendPoint(Get)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Get
		Set(ByVal Value As GmpPoint)
			On Error GoTo PROC_ERR
			
			Dim lngEdgeIndex As Integer
			Dim lngPointIndex As Integer
			Dim objPoint As GmpPoint
			Dim objBendPoints As GmpPointList
			
			lngEdgeIndex = Edge.Index
			objBendPoints = mobjEdgeBends(lngEdgeIndex)
			
			If mblnEdgeBendsOwner(lngEdgeIndex) Then
				lngPointIndex = i
			Else
				lngPointIndex = objBendPoints.Count - i + 1
			End If
			
			objPoint = objBendPoints.Point(lngPointIndex)
			objPoint.x = Value.x
			objPoint.y = Value.y
			
PROC_EXIT:
			Exit Property
PROC_ERR: 
			Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "BendPoint(Set)", False)
			Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property

	''' <summary>
	''' Returns an independent layout built by InitCopy; the graph object itself is shared between
	''' the two layouts, not copied.
	''' </summary>
	Public Function Copy() As GdpLayout
		On Error GoTo PROC_ERR
		
		Dim objLayout As GdpLayout
		
		objLayout = New GdpLayout
		Call objLayout.InitCopy(Me)
		
		Copy = objLayout
		
PROC_EXIT:
		Exit Function
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "Copy", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	''' <summary>
	''' Derives the node's box from its centre and its two-sided extents. For example, centre x 100
	''' with widths 10 and 20 gives X1 = 90 and X2 = 120.
	''' </summary>
	Public Sub NodeExtent(ByRef Node As GmpNode, ByRef X1 As Double, ByRef X2 As Double, ByRef Y1 As Double, ByRef Y2 As Double)
		On Error GoTo PROC_ERR
		
		Dim lngIndex As Integer
		Dim objPoint As GmpPoint
		
		lngIndex = Node.Index
		objPoint = mobjNodePoint(lngIndex)
		
		X1 = objPoint.x - mdblNodeWidth(lngIndex, 1)
		Y1 = objPoint.y - mdblNodeHeight(lngIndex, 1)
		X2 = objPoint.x + mdblNodeWidth(lngIndex, 2)
		Y2 = objPoint.y + mdblNodeHeight(lngIndex, 2)
		
PROC_EXIT:
		Exit Sub
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "NodeExtent", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	''' <summary>
	''' Reverses the stored order of the pair's shared list. Only a call made with the owner edge
	''' changes anything; a call made with its reversal leaves the list as it is.
	''' </summary>
	Public Sub ReverseEdge(ByRef Edge As GmpEdge)
		On Error GoTo PROC_ERR
		Dim lngIndex As Integer
		
		lngIndex = Edge.Index
		
		If mblnEdgeBendsOwner(lngIndex) Then
			mobjEdgeBends(lngIndex).Reverse()
		End If
		
PROC_EXIT:
		Exit Sub
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "ReverseEdge", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	''' <summary>
	''' Inserts a new bend at position i counted from Edge's own Source, or after the last bend in
	''' that direction when i is 0, and returns the new point. For a reversal the position is
	''' converted to stored order: with 3 stored bends, i = 1 becomes stored position 4 (an append)
	''' and i = 0 becomes stored position 1 (a prepend).
	''' </summary>
	Public Function AddBend(ByRef Edge As GmpEdge, Optional ByRef i As Integer = 0, Optional ByRef BendX As Double = 0, Optional ByRef BendY As Double = 0) As GmpPoint
		On Error GoTo PROC_ERR
		
		Dim lngEdgeIndex As Integer
		Dim lngPointIndex As Integer
		Dim objPoint As GmpPoint
		Dim objBendPoints As GmpPointList
		
		lngEdgeIndex = Edge.Index
		objBendPoints = mobjEdgeBends(lngEdgeIndex)
		
		If mblnEdgeBendsOwner(lngEdgeIndex) Then
			lngPointIndex = IIf(i = 0, objBendPoints.Count + 1, i)
		Else
			lngPointIndex = IIf(i = 0, 1, objBendPoints.Count - i + 2)
		End If
		
		objPoint = New GmpPoint
		objPoint.x = BendX
		objPoint.y = BendY
		
		' Because Count + 1 is tested first, an empty list always takes InsertLast. A middle
		' position inserts before the point now at that position, which moves that point and every
		' later one up by one.
		If lngPointIndex = objBendPoints.Count + 1 Then
			objBendPoints.InsertLast(objPoint)
		ElseIf lngPointIndex = 1 Then 
			objBendPoints.InsertFirst(objPoint)
		Else 
			Call objBendPoints.InsertBefore(objPoint, objBendPoints.Point(lngPointIndex))
		End If
		
		AddBend = objPoint
		
PROC_EXIT:
		Exit Function
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "AddBend", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	''' <summary>
	''' Removes the bend at position i in Edge's own direction, or the last bend in that direction
	''' when i is 0. For a reversal with 3 stored bends, i = 1 maps to stored position 3 and i = 0
	''' maps to stored position 1.
	''' </summary>
	Public Sub RemoveBend(ByRef Edge As GmpEdge, Optional ByRef i As Integer = 0)
		On Error GoTo PROC_ERR
		
		Dim lngEdgeIndex As Integer
		Dim lngPointIndex As Integer
		Dim objBendPoints As GmpPointList
		
		lngEdgeIndex = Edge.Index
		objBendPoints = mobjEdgeBends(lngEdgeIndex)
		
		If mblnEdgeBendsOwner(lngEdgeIndex) Then
			lngPointIndex = IIf(i = 0, objBendPoints.Count, i)
		Else
			lngPointIndex = IIf(i = 0, 1, objBendPoints.Count - i + 1)
		End If
		
		' Position 1 is tested first, so a list with a single bend is emptied with PopFirst.
		If lngPointIndex = 1 Then
			objBendPoints.PopFirst()
		ElseIf lngPointIndex = objBendPoints.Count Then 
			objBendPoints.PopLast()
		Else 
			Call objBendPoints.Remove(objBendPoints.Point(lngPointIndex))
		End If
		
PROC_EXIT:
		Exit Sub
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "RemoveBend", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	''' <summary>
	''' Walks the array slots rather than the edge collection. Both slots of a pair hold the same
	''' list, so that list is cleared twice, and slots left Nothing are skipped.
	''' </summary>
	Public Sub RemoveAllBends()
		On Error GoTo PROC_ERR
		
		Dim i As Integer
		Dim objBendPoints As GmpPointList
		
		For i = 1 To UBound(mobjEdgeBends)
			objBendPoints = mobjEdgeBends(i)
			If Not (objBendPoints Is Nothing) Then
				Call objBendPoints.Clear()
			End If
		Next i
		
PROC_EXIT:
		Exit Sub
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "RemoveAllBends", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	''' <summary>
	''' Moves every node centre and every bend by (Dx, Dy). Bends are reached only through owner
	''' edges; going through both edges of a pair would move each shared list twice.
	''' </summary>
	Public Sub Shift(ByRef Dx As Double, ByRef Dy As Double)
		On Error GoTo PROC_ERR
		
		Dim lngEdgeIndex As Integer
		Dim objBendPoints As GmpPointList
		Dim objEdge As GmpEdge
		Dim objNode As GmpNode
		Dim objPoint As GmpPoint
		
		For	Each objNode In mobjGraph.Nodes
			objPoint = mobjNodePoint(objNode.Index)
			objPoint.x = objPoint.x + Dx
			objPoint.y = objPoint.y + Dy
		Next 
		
		For	Each objEdge In mobjGraph.Edges
			lngEdgeIndex = objEdge.Index
			If mblnEdgeBendsOwner(lngEdgeIndex) Then
				objBendPoints = mobjEdgeBends(lngEdgeIndex)
				For	Each objPoint In objBendPoints
					objPoint.x = objPoint.x + Dx
					objPoint.y = objPoint.y + Dy
				Next 
			End If
		Next 
		
PROC_EXIT:
		Exit Sub
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "Shift", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Public Sub ReflectX()
		' Reflect all objects in the graph in the line
		' x = (M + N)/2, where M and N are the largest and
		' smallest abscissa respectively of the bounding box,
		' after reflection, it will still be the same.
		
		On Error GoTo PROC_ERR
		
		Dim lngEdgeIndex As Integer
		Dim x As Double
		Dim objBoundingBox As GmpRect
		Dim objBendPoints As GmpPointList
		Dim objEdge As GmpEdge
		Dim objNode As GmpNode
		Dim objPoint As GmpPoint
		
		objBoundingBox = BoundingBox
		' x holds M + N rather than half of it, because mapping each abscissa to (M + N) - x
		' reflects it about (M + N)/2. For example, with MinX 0 and MaxX 100, a point at 30 goes
		' to 70. The box is measured once, before any point moves.
		x = (objBoundingBox.MaxX + objBoundingBox.MinX)
		
		For	Each objNode In mobjGraph.Nodes
			objPoint = mobjNodePoint(objNode.Index)
			objPoint.x = x - objPoint.x
		Next 
		
		For	Each objEdge In mobjGraph.Edges
			lngEdgeIndex = objEdge.Index
			If mblnEdgeBendsOwner(lngEdgeIndex) Then
				objBendPoints = mobjEdgeBends(lngEdgeIndex)
				For	Each objPoint In objBendPoints
					objPoint.x = x - objPoint.x
				Next 
			End If
		Next 
		
PROC_EXIT:
		Exit Sub
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "ReflectX", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Public Sub ReflectY()
		' Reflect all objects in the graph in the line
		' y = (M + N)/2, where M and N are the largest and
		' smallest ordinates respectively of the bounding box,
		' after reflection, it will still be the same.
		
		On Error GoTo PROC_ERR
		
		Dim y As Double
		Dim lngEdgeIndex As Integer
		Dim objBoundingBox As GmpRect
		Dim objBendPoints As GmpPointList
		Dim objEdge As GmpEdge
		Dim objNode As GmpNode
		Dim objPoint As GmpPoint
		
		objBoundingBox = BoundingBox
		' As in ReflectX, y holds MaxY + MinY, and each ordinate becomes that sum minus itself.
		y = (objBoundingBox.MaxY + objBoundingBox.MinY)
		
		For	Each objNode In mobjGraph.Nodes
			objPoint = mobjNodePoint(objNode.Index)
			objPoint.y = y - objPoint.y
		Next 
		
		For	Each objEdge In mobjGraph.Edges
			lngEdgeIndex = objEdge.Index
			If mblnEdgeBendsOwner(lngEdgeIndex) Then
				objBendPoints = mobjEdgeBends(lngEdgeIndex)
				For	Each objPoint In objBendPoints
					objPoint.y = y - objPoint.y
				Next 
			End If
		Next 
		
PROC_EXIT:
		Exit Sub
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "ReflectY", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	''' <summary>
	''' Combines the extent boxes of all nodes with the bend points of owner edges; each bend counts
	''' as a single point with no size.
	''' </summary>
	Public Function BoundingBox() As GmpRect
		On Error GoTo PROC_ERR
		
		Dim X1 As Double
		Dim X2 As Double
		Dim Y1 As Double
		Dim Y2 As Double
		Dim lngEdgeIndex As Integer
		Dim minX As Double
		Dim minY As Double
		Dim maxX As Double
		Dim maxY As Double
		Dim dblBendX As Double
		Dim dblBendY As Double
		Dim objBendPoints As GmpPointList
		Dim objEdge As GmpEdge
		Dim objNode As GmpNode
		Dim objPoint As GmpPoint
		
		' The box is seeded from the first node's centre, so an empty graph yields a zero-size box
		' at 0,0. minX and minY hold the minimum x and y.
		If mobjGraph.Nodes.Count = 0 Then
			minX = 0
			minY = 0
		Else 
			objPoint = mobjNodePoint(mobjGraph.Nodes.First.Index)
			minX = objPoint.x
			minY = objPoint.y
		End If
		
		maxX = minX
		maxY = minY
		
		For	Each objNode In mobjGraph.Nodes
			Call NodeExtent(objNode, X1, X2, Y1, Y2)
			If X1 < minX Then minX = X1
			If X2 > maxX Then maxX = X2
			If Y1 < minY Then minY = Y1
			If Y2 > maxY Then maxY = Y2
		Next 
		
		For	Each objEdge In mobjGraph.Edges
			lngEdgeIndex = objEdge.Index
			If mblnEdgeBendsOwner(lngEdgeIndex) Then
				objBendPoints = mobjEdgeBends(lngEdgeIndex)
				For	Each objPoint In objBendPoints
					dblBendX = objPoint.x
					' An ElseIf is enough, because minX never exceeds maxX, so one value cannot
					' fall on both sides of the box; the same holds for y.
					If dblBendX < minX Then
						minX = dblBendX
					ElseIf dblBendX > maxX Then 
						maxX = dblBendX
					End If
					dblBendY = objPoint.y
					If dblBendY < minY Then
						minY = dblBendY
					ElseIf dblBendY > maxY Then 
						maxY = dblBendY
					End If
				Next 
			End If
		Next 
		
		' GmpRect.Initialise receives its values in the order minX, maxX, minY, maxY.
		BoundingBox = New GmpRect
		Call BoundingBox.Initialise(minX, maxX, minY, maxY)
		
PROC_EXIT:
		Exit Function
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "BoundingBox", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	''' <summary>
	''' Counts each pair's shared list once, through its owner edge.
	''' </summary>
	Public Function TotalBendCount() As Integer
		On Error GoTo PROC_ERR
		
		Dim lngCount As Integer
		Dim lngEdgeIndex As Integer
		Dim objEdge As GmpEdge
		Dim objBendPoints As GmpPointList
		
		lngCount = 0
		For	Each objEdge In mobjGraph.Edges
			lngEdgeIndex = objEdge.Index
			If (mblnEdgeBendsOwner(lngEdgeIndex)) Then
				objBendPoints = mobjEdgeBends(lngEdgeIndex)
				lngCount = lngCount + objBendPoints.Count
			End If
		Next 
		
		TotalBendCount = lngCount
		
PROC_EXIT:
		Exit Function
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "TotalBendCount", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	''' <summary>
	''' For each owner edge, sums the city-block lengths along the path from the Source centre
	''' through the stored bends to the Target centre, with the canonical list taken as running from
	''' the owner's Source. For example, source (0,0), one bend (3,0) and target (3,4) give 3 + 4 =
	''' 7.
	''' </summary>
	Public Function TotalManhattanEdgeLength() As Double
		On Error GoTo PROC_ERR
		
		Dim dblLength As Double
		Dim lngEdgeIndex As Integer
		Dim objEdge As GmpEdge
		Dim objBendPoints As GmpPointList
		Dim pvtLast As GmpPoint
		Dim pt As GmpPoint
		
		dblLength = 0
		For	Each objEdge In mobjGraph.Edges
			lngEdgeIndex = objEdge.Index
			If mblnEdgeBendsOwner(lngEdgeIndex) Then
				objBendPoints = mobjEdgeBends(lngEdgeIndex)
				pvtLast = Me.NodePoint(objEdge.Source)
				For Each pt In objBendPoints
					dblLength = dblLength + MDist(pvtLast, pt)
					pvtLast = pt
				Next pt
				
				dblLength = dblLength + MDist(pvtLast, Me.NodePoint(objEdge.Target))
			End If
		Next 
		
		TotalManhattanEdgeLength = dblLength
		
PROC_EXIT:
		Exit Function
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "TotalManhattanEdgeLength", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	''' <summary>
	''' Sum of the absolute coordinate differences, so (0,0) to (3,4) gives 7.
	''' </summary>
	Private Function MDist(ByRef objP As GmpPoint, ByRef objQ As GmpPoint) As Double
		On Error GoTo PROC_ERR
		
		MDist = System.Math.Abs(objQ.x - objP.x) + System.Math.Abs(objQ.y - objP.y)
		
PROC_EXIT:
		Exit Function
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "MDist", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	''' <summary>
	''' Walks the same path as TotalManhattanEdgeLength but uses straight-line segment lengths. An
	''' edge running straight from (0,0) to (3,4) adds 5 here and 7 there.
	''' </summary>
	Public Function TotalEdgeLength() As Double
		On Error GoTo PROC_ERR
		
		Dim dblLength As Double
		Dim lngEdgeIndex As Integer
		Dim objEdge As GmpEdge
		Dim objBendPoints As GmpPointList
		Dim pvtLast As GmpPoint
		Dim pt As GmpPoint
		
		dblLength = 0
		For	Each objEdge In mobjGraph.Edges
			lngEdgeIndex = objEdge.Index
			If (mblnEdgeBendsOwner(lngEdgeIndex)) Then
				objBendPoints = mobjEdgeBends(lngEdgeIndex)
				pvtLast = Me.NodePoint(objEdge.Source)
				For Each pt In objBendPoints
					dblLength = dblLength + EDist(pvtLast, pt)
					pvtLast = pt
				Next pt
				
				dblLength = dblLength + EDist(pvtLast, Me.NodePoint(objEdge.Target))
			End If
		Next 
		
		TotalEdgeLength = dblLength
		
PROC_EXIT:
		Exit Function
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "TotalEdgeLength", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	Private Function EDist(ByRef objP As GmpPoint, ByRef objQ As GmpPoint) As Double
		On Error GoTo PROC_ERR
		
		EDist = System.Math.Sqrt((objQ.x - objP.x) ^ 2 + (objQ.y - objP.y) ^ 2)
		
PROC_EXIT:
		Exit Function
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "EDist", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	''' <summary>
	''' Removes bends that lie almost on a straight line with their neighbours, handling each pair
	''' once through its owner edge.
	''' </summary>
	Public Sub CompactAllBends()
		On Error GoTo PROC_ERR
		
		Dim lngEdgeIndex As Integer
		Dim objEdge As GmpEdge
		
		For	Each objEdge In mobjGraph.Edges
			lngEdgeIndex = objEdge.Index
			If mblnEdgeBendsOwner(lngEdgeIndex) Then
				Call CompactBendsOnEdge(objEdge, mobjEdgeBends(lngEdgeIndex))
			End If
		Next 
		
PROC_EXIT:
		Exit Sub
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "CompactAllBends", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	''' <summary>
	''' Appends the Target centre temporarily so the last real bend has a successor to test against,
	''' and pops it again at the end; the Source centre serves as the predecessor of the first bend.
	''' The loop stops at the appended point, so only real bends can be removed. With no bends,
	''' First is the appended point and the loop does nothing.
	''' </summary>
	Private Sub CompactBendsOnEdge(ByRef objEdge As GmpEdge, ByRef objBendPoints As GmpPointList)
		On Error GoTo PROC_ERR
		
		Dim pvtLast As GmpPoint
		Dim pt As GmpPoint
		Dim ptNext As GmpPoint
		
		Call objBendPoints.InsertLast(Me.NodePoint(objEdge.Target))
		
		pvtLast = Me.NodePoint(objEdge.Source)
		pt = objBendPoints.First
		While Not (pt Is objBendPoints.Last)
			ptNext = objBendPoints.Succ(pt)
			' A removed bend does not become the predecessor. The next test still measures from
			' the last kept point, so a run of nearly collinear bends is judged against one
			' anchor.
			If PointsAreCollinear(pvtLast, pt, ptNext) Then
				Call objBendPoints.Remove(pt)
			Else
				pvtLast = pt
			End If
			pt = ptNext
		End While
		
		Call objBendPoints.PopLast()
		
PROC_EXIT:
		Exit Sub
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "CompactBendsOnEdge", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	''' <summary>
	''' Tests whether Q lies near the line from P to R by comparing the absolute determinant of
	''' vectors PQ and PR with 0.01 times the squared length of PR. For P (0,0), Q (5,0.1) and R
	''' (10,0), the determinant is 1 and the bound is 1, so Q counts as collinear. When P and R
	''' coincide, both values are 0 and the test is True.
	''' </summary>
	Private Function PointsAreCollinear(ByRef objP As GmpPoint, ByRef objQ As GmpPoint, ByRef objR As GmpPoint) As Boolean
		On Error GoTo PROC_ERR
		
		Dim dblDet As Double
		Dim dblA As Double
		Dim dblB As Double
		Dim dblC As Double
		Dim dblD As Double
		Dim normSqr As Double
		
		dblA = objQ.x - objP.x
		dblB = objQ.y - objP.y
		dblC = objR.x - objP.x
		dblD = objR.y - objP.y
		dblDet = System.Math.Abs(dblA * dblD - dblC * dblB)
		normSqr = dblC * dblC + dblD * dblD
		
		PointsAreCollinear = (dblDet <= 0.01 * normSqr)
		
PROC_EXIT:
		Exit Function
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "PointsAreCollinear", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	''' <summary>
	''' For every edge, both directions included, records the vector of its first segment leaving
	''' Source: towards the first bend in that edge's own direction, or straight to Target when it
	''' has none. It passes these edge maps with the graph to the graph manager's SortEdges and
	''' returns that result. For a reversal, BendPoint(edge, 1) yields the stored last bend, which
	''' is the bend nearest its own Source.
	''' </summary>
	Public Function EmbedGraph() As Boolean
		On Error GoTo PROC_ERR
		
		Dim dblPrevX As Double
		Dim dblPrevY As Double
		Dim dblThisX As Double
		Dim dblThisY As Double
		Dim objEdge As GmpEdge
		Dim objPoint As GmpPoint
		Dim objDeltaX As New GmpEdgeMap
		Dim objDeltaY As New GmpEdgeMap
		
		For	Each objEdge In mobjGraph.Edges
			objPoint = NodePoint(objEdge.Source)
			dblPrevX = objPoint.x
			dblPrevY = objPoint.y
			If BendCount(objEdge) = 0 Then
				objPoint = NodePoint(objEdge.Target)
			Else 
				objPoint = BendPoint(objEdge, 1)
			End If
			dblThisX = objPoint.x
			dblThisY = objPoint.y
			objDeltaX.Item(objEdge) = dblThisX - dblPrevX
			objDeltaY.Item(objEdge) = dblThisY - dblPrevY
		Next 
		
		EmbedGraph = GmpSingletons.TheGraphManager.SortEdges(mobjGraph, objDeltaX, objDeltaY)
		
PROC_EXIT:
		Exit Function
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "EmbedGraph", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	''' <summary>
	''' Reads every node first. It then rebuilds each owner edge's list from the chart connection's
	''' corners, in chart order, starting with corner 0.
	''' </summary>
	Private Sub LoadFromChart()
		On Error GoTo PROC_ERR
		
		Dim lngIndex As Integer
		Dim lngEdgeIndex As Integer
		Dim objLNConnection As Interop.cyriRo.LNConnection
		Dim objCorner As Interop.cyriRo.LNCorner
		Dim objLNEnd As Interop.cyriRo.LNEnd
		Dim objNode As GmpNode
		Dim objEdge As GmpEdge
		Dim objBendPoints As GmpPointList
		Dim objBendPoint As GmpPoint
		
		For	Each objNode In mobjGraph.Nodes
			Call LoadChartNode(objNode)
		Next 
		
		For	Each objEdge In mobjGraph.Edges
			lngEdgeIndex = objEdge.Index
			If mblnEdgeBendsOwner(lngEdgeIndex) Then
				objLNConnection = mobjGraph.EdgeProp(objEdge)
				objBendPoints = mobjEdgeBends(lngEdgeIndex)
				objBendPoints.Clear()
				For lngIndex = 0 To objLNConnection.CornerCount - 1
					objCorner = objLNConnection.Corner(lngIndex)
					objBendPoint = New GmpPoint
					objBendPoint.x = objCorner.X
					objBendPoint.y = objCorner.Y
					objBendPoints.InsertLast(objBendPoint)
				Next lngIndex
				' Turns the list round when the owner's Source is not End1 of the connection, so
				' that afterwards the canonical list starts at the owner edge's Source.
				objLNEnd = mobjGraph.NodeProp(objEdge.Source)
				If Not (objLNEnd Is objLNConnection.End1) Then
					objBendPoints.Reverse()
				End If
			End If
		Next 
		
PROC_EXIT:
		Exit Sub
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "LoadFromChart", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	''' <summary>
	''' Sets the node's centre and extents from its chart item. The item type is tested as flags in
	''' the order icon, box, event, OLE, and the first match wins; MoveChartNode tests in the same
	''' order and undoes each branch's conversion.
	''' </summary>
	Private Sub LoadChartNode(ByRef objNode As GmpNode)
		On Error GoTo PROC_ERR
		
		Dim lngIndex As Integer
		Dim lngX As Integer
		Dim lngY As Integer
		Dim lngX1, lngY1 As Integer
		Dim lngX2, lngY2 As Integer
		Dim objLNEnd As Interop.cyriRo.LNEnd
		Dim objPoint As GmpPoint
		
		objLNEnd = mobjGraph.NodeProp(objNode)
		lngIndex = objNode.Index
		objPoint = mobjNodePoint(lngIndex)
		
		lngX = objLNEnd.X
		lngY = objLNEnd.Y
		Call objLNEnd.GetExtent(lngX1, lngY1, lngX2, lngY2)
		
		If (objLNEnd.ItemType And Interop.cyriRo.ChartItemTypeMask.ChartItemIcon) = Interop.cyriRo.ChartItemTypeMask.ChartItemIcon Then
			' The item's X and Y become the centre. Column 2 is X2 minus column 1, so the two
			' sides add up to X2: with X 100, X1 90 and X2 30, the sides are 10 and 20. The
			' vertical values follow the same rule.
			objPoint.x = lngX
			objPoint.y = lngY
			mdblNodeWidth(lngIndex, 1) = lngX - lngX1
			mdblNodeWidth(lngIndex, 2) = lngX2 - mdblNodeWidth(lngIndex, 1)
			mdblNodeHeight(lngIndex, 1) = lngY - lngY1
			mdblNodeHeight(lngIndex, 2) = lngY2 - mdblNodeHeight(lngIndex, 1)
		ElseIf (objLNEnd.ItemType And Interop.cyriRo.ChartItemTypeMask.ChartItemBox) = Interop.cyriRo.ChartItemTypeMask.ChartItemBox Then 
			
			' X and Y are treated as the corner with smaller coordinates, and X2 and Y2 as the
			' total width and height; the centre is that corner plus the first half. With X 50 and
			' X2 30, the sides are 15 and 15 and the centre is 65. For odd totals, CInt rounds
			' 15.5 to 16 but 16.5 to 16, so the larger half can fall on either side.
			mdblNodeWidth(lngIndex, 1) = CInt(lngX2 / 2)
			mdblNodeWidth(lngIndex, 2) = lngX2 - mdblNodeWidth(lngIndex, 1)
			objPoint.x = lngX + mdblNodeWidth(lngIndex, 1)
			
			mdblNodeHeight(lngIndex, 1) = CInt(lngY2 / 2)
			mdblNodeHeight(lngIndex, 2) = lngY2 - mdblNodeHeight(lngIndex, 1)
			objPoint.y = lngY + mdblNodeHeight(lngIndex, 1)
			
		ElseIf (objLNEnd.ItemType And Interop.cyriRo.ChartItemTypeMask.ChartItemEvent) = Interop.cyriRo.ChartItemTypeMask.ChartItemEvent Then 
			
			' Horizontal values follow the icon rule, with X as the centre; vertical values follow
			' the box rule, with Y as the smaller-y edge.
			objPoint.x = lngX
			
			mdblNodeWidth(lngIndex, 1) = lngX - lngX1
			mdblNodeWidth(lngIndex, 2) = lngX2 - mdblNodeWidth(lngIndex, 1)
			
			mdblNodeHeight(lngIndex, 1) = CInt(lngY2 / 2)
			mdblNodeHeight(lngIndex, 2) = lngY2 - mdblNodeHeight(lngIndex, 1)
			objPoint.y = lngY + mdblNodeHeight(lngIndex, 1)
			
		ElseIf (objLNEnd.ItemType And Interop.cyriRo.ChartItemTypeMask.ChartItemOLE) = Interop.cyriRo.ChartItemTypeMask.ChartItemOLE Then 
			
			' Horizontal values follow the icon rule. Vertically, both extents are half of Y - Y1
			' and the centre lies that far below Y: Y 200 and Y1 160 give heights of 20 and 20 and
			' a centre at 180.
			objPoint.x = lngX
			
			mdblNodeWidth(lngIndex, 1) = lngX - lngX1
			mdblNodeWidth(lngIndex, 2) = lngX2 - mdblNodeWidth(lngIndex, 1)
			
			mdblNodeHeight(lngIndex, 1) = CInt((lngY - lngY1) / 2)
			mdblNodeHeight(lngIndex, 2) = mdblNodeHeight(lngIndex, 1)
			objPoint.y = lngY - mdblNodeHeight(lngIndex, 2)
			
		Else
			' Any other item type uses the icon rule.
			objPoint.x = lngX
			objPoint.y = lngY
			mdblNodeWidth(lngIndex, 1) = lngX - lngX1
			mdblNodeWidth(lngIndex, 2) = lngX2 - mdblNodeWidth(lngIndex, 1)
			mdblNodeHeight(lngIndex, 1) = lngY - lngY1
			mdblNodeHeight(lngIndex, 2) = lngY2 - mdblNodeHeight(lngIndex, 1)
		End If
		
PROC_EXIT:
		Exit Sub
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "LoadChartNode", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	''' <summary>
	''' Gives each owner edge's connection exactly as many corners as stored bends, adding or
	''' deleting at position 0, then lets SendToConformalChart place the nodes and all corners.
	''' Every corner position is rewritten afterwards, so it does not matter which corners were
	''' added or removed.
	''' </summary>
	Public Sub SendToChart()
		On Error GoTo PROC_ERR
		
		Dim lngIndex As Integer
		Dim lngOldCorners As Integer
		Dim lngNewCorners As Integer
		Dim lngEdgeIndex As Integer
		Dim objEdge As GmpEdge
		Dim objLNChart As Interop.cyriRo.LNChart
		Dim objLNConnection As Interop.cyriRo.LNConnection
		Dim blnSuspended As Boolean
		
		objLNChart = mobjGraph.GraphProp
		objLNChart.SuspendRedraw()
		blnSuspended = True
		
		For	Each objEdge In mobjGraph.Edges
			lngEdgeIndex = objEdge.Index
			If (mblnEdgeBendsOwner(lngEdgeIndex)) Then
				objLNConnection = mobjGraph.EdgeProp(objEdge)
				lngOldCorners = objLNConnection.CornerCount
				lngNewCorners = mobjEdgeBends(lngEdgeIndex).Count
				If lngNewCorners > lngOldCorners Then
					For lngIndex = 1 To (lngNewCorners - lngOldCorners)
						objLNConnection.AddCorner(0)
					Next lngIndex
				ElseIf lngNewCorners < lngOldCorners Then 
					For lngIndex = 1 To (lngOldCorners - lngNewCorners)
						objLNConnection.DeleteCorner(0)
					Next lngIndex
				End If
			End If
		Next 
		
		Call SendToConformalChart()
		
		blnSuspended = False
		objLNChart.ResumeRedraw()
		
PROC_EXIT:
		Exit Sub
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "SendToChart", False)
		' Resumes redraw on the error path only if SuspendRedraw was reached and the normal resume
		' has not yet run.
		If blnSuspended Then objLNChart.ResumeRedraw()
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	''' <summary>
	''' Writes node positions and bend coordinates to the chart without changing corner counts. Each
	''' owner edge's connection must therefore already have at least as many corners as bends, and
	''' SendToChart arranges an exact match. Coordinates are rounded with CInt.
	''' </summary>
	Public Sub SendToConformalChart()
		On Error GoTo PROC_ERR
		
		Dim blnForwardEnd As Boolean
		Dim lngIndex As Integer
		Dim lngCount As Integer
		Dim lngCorner As Integer
		Dim lngEdgeIndex As Integer
		Dim objEdge As GmpEdge
		Dim objLNChart As Interop.cyriRo.LNChart
		Dim objLNConnection As Interop.cyriRo.LNConnection
		Dim objCorner As Interop.cyriRo.LNCorner
		Dim objLNEnd As Interop.cyriRo.LNEnd
		Dim objNode As GmpNode
		Dim objBendPoints As GmpPointList
		Dim objBendPoint As GmpPoint
		Dim blnSuspended As Boolean
		
		objLNChart = mobjGraph.GraphProp
		objLNChart.SuspendRedraw()
		blnSuspended = True
		
		For	Each objNode In mobjGraph.Nodes
			Call MoveChartNode(objNode)
		Next 
		
		For	Each objEdge In mobjGraph.Edges
			lngEdgeIndex = objEdge.Index
			If mblnEdgeBendsOwner(lngEdgeIndex) Then
				objLNConnection = mobjGraph.EdgeProp(objEdge)
				objBendPoints = mobjEdgeBends(lngEdgeIndex)
				lngCount = objBendPoints.Count
				
				objLNEnd = mobjGraph.NodeProp(objEdge.Source)
				blnForwardEnd = (objLNEnd Is objLNConnection.End1)
				lngIndex = 0
				
				For	Each objBendPoint In objBendPoints
					' Bend k goes to corner k when the owner's Source is End1; otherwise the order
					' is mirrored, so with 3 bends, bend 0 goes to corner 2.
					lngCorner = IIf(blnForwardEnd, lngIndex, lngCount - lngIndex - 1)
					objCorner = objLNConnection.Corner(lngCorner)
					Call objCorner.Move(CInt(objBendPoint.x), CInt(objBendPoint.y))
					lngIndex = lngIndex + 1
				Next 
			End If
		Next 
		
		blnSuspended = False
		Call objLNChart.ResumeRedraw()
		
PROC_EXIT:
		Exit Sub
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "SendToConformalChart", False)
		If blnSuspended Then objLNChart.ResumeRedraw()
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	''' <summary>
	''' Converts the stored centre back to the point each item type is positioned by, reversing
	''' LoadChartNode branch by branch. For example, a box loaded at X 50 with sides 15 and 15 has
	''' its centre at 65 and is moved to 65 - 15 = 50.
	''' </summary>
	Private Sub MoveChartNode(ByRef objNode As GmpNode)
		On Error GoTo PROC_ERR
		
		Dim lngIndex As Integer
		Dim objLNEnd As Interop.cyriRo.LNEnd
		Dim objPoint As GmpPoint
		
		objLNEnd = mobjGraph.NodeProp(objNode)
		lngIndex = objNode.Index
		objPoint = mobjNodePoint(lngIndex)
		
		If (objLNEnd.ItemType And Interop.cyriRo.ChartItemTypeMask.ChartItemIcon) = Interop.cyriRo.ChartItemTypeMask.ChartItemIcon Then
			Call objLNEnd.Move(CInt(objPoint.x), CInt(objPoint.y))
		ElseIf (objLNEnd.ItemType And Interop.cyriRo.ChartItemTypeMask.ChartItemBox) = Interop.cyriRo.ChartItemTypeMask.ChartItemBox Then 
			Call objLNEnd.Move(CInt(objPoint.x - mdblNodeWidth(lngIndex, 1)), CInt(objPoint.y - mdblNodeHeight(lngIndex, 1)))
		ElseIf (objLNEnd.ItemType And Interop.cyriRo.ChartItemTypeMask.ChartItemEvent) = Interop.cyriRo.ChartItemTypeMask.ChartItemEvent Then 
			Call objLNEnd.Move(CInt(objPoint.x), CInt(objPoint.y - mdblNodeHeight(lngIndex, 1)))
		ElseIf (objLNEnd.ItemType And Interop.cyriRo.ChartItemTypeMask.ChartItemOLE) = Interop.cyriRo.ChartItemTypeMask.ChartItemOLE Then 
			' Adding the second height to the centre gives back the original Y: centre 180 plus 20
			' returns 200.
			Call objLNEnd.Move(CInt(objPoint.x), CInt(objPoint.y + mdblNodeHeight(lngIndex, 2)))
		Else 
			Call objLNEnd.Move(CInt(objPoint.x), CInt(objPoint.y))
		End If
		
PROC_EXIT:
		Exit Sub
PROC_ERR: 
		Call MGlobals.TheErrorManager.SaveError(Err, Me.strCOMPONENT_NAME, "MoveChartNode", False)
		Call MGlobals.TheErrorManager.ReRaiseSavedErr(False)
	End Sub
End Class

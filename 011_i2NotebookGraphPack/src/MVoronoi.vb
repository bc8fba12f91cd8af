' Builds a Voronoi diagram as the dual of a Delaunay graph. Each dart is first mapped to a Voronoi
' node at the circumcircle of the face on its left. Then one Voronoi edge is made per dart and
' paired with the edge of its reversal. VoronoiDiagram triangulates points through MDelaunay
' before converting, and errors in either function are saved and re-raised through
' TheErrorManager.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic



Friend Module MVoronoi

	Private Const strCOMPONENT_NAME As String = "MVoronoi"
	
	''' <summary>
	''' X maps each dart to its Voronoi node and FF maps each dart to its Voronoi edge.
	''' </summary>
	Function DelaunayDiagramToVoronoiDiagram(ByRef DD As GmpGraph) As GmpGraph
		On Error GoTo ErrorHandler
		Dim E1, e2 As GmpEdge

		Dim circumcenter As GmpCircle
		Dim V As GmpPoint
		Dim source, target As GmpPoint
		Dim LeftNode As GmpNode
		Dim init As GmpEdge
		Dim h As GmpEdge
		Dim f As GmpPoint
        Dim FF As GmpEdgeMap
        Dim X As GmpEdgeMap
        Dim D As GmpGraph
        Dim VoronoiDiagram As GmpGraph
		
		D = DD
		VoronoiDiagram = New GmpGraph
		
		'only trivial case no edges
		If D.NodeCount < 2 Then
			' With fewer than two nodes there is no face, so an empty graph is returned.
			DelaunayDiagramToVoronoiDiagram = VoronoiDiagram
			Exit Function
		End If
		
		init = Nothing
		' The outer face walk must start on a hull dart, and init marks where that cycle closes.
		For	Each E1 In D.Edges
			If CInt(D.EdgeProp(E1)) = GmpGeometryManager.GmpDartType.Hull_Dart Then
				init = E1
				Exit For
			End If
		Next E1
		
		Debug.Assert(Not init Is Nothing)

		'now Voronoi-vertices are assigned to edges
        X = New GmpEdgeMap
		X.InitGraph(D, Nothing)
		
		'outer face is special case
        source = D(E1.Source)
		' Each outer face dart gets its own node, from a circle initialised with the target twice,
		' rather than one shared node.
		Do
            target = D(E1.Target)
			circumcenter = New GmpCircle
			circumcenter.Initialise(source, target, target)
			X(E1) = VoronoiDiagram.CreateNode(circumcenter)

			E1 = E1.FaceCycleSucc
			source = target
		Loop While E1 IsNot init
		
		'all other faces
		For	Each E1 In D.Edges
            ' An unset dart opens an inner face, so one circumcircle through its ends and the next
            ' target serves the whole cycle.
            If X(E1) Is Nothing Then
                e2 = E1.FaceCycleSucc
                source = D(E1.Source)
                target = D(E1.Target)
				f = D(e2.Target)
				circumcenter = New GmpCircle
				circumcenter.Initialise(source, target, f)
				LeftNode = VoronoiDiagram.CreateNode(circumcenter)
				X(E1) = LeftNode
				'set all other edges to the voronoi vertex on the left
				Do 
					X(e2) = LeftNode
					e2 = e2.FaceCycleSucc
				Loop While e2 IsNot E1
			End If
		Next E1


        FF = New GmpEdgeMap
		FF.InitGraph(D, Nothing)

        E1 = init

        Do
            h = E1.Reversal
            V = D(E1.Target)
            FF(E1) = VoronoiDiagram.CreateEdge(X(E1), X(h), V)
            E1 = E1.FaceCycleSucc

        Loop While E1 IsNot init


		'isolated nodes
        For Each E1 In D.Edges
            LeftNode = CType(X(E1), GmpNode)
            ' OutDegree 0 marks a face with no edges yet; after its cycle is walked, later darts
            ' of that face are skipped.
            If LeftNode.OutDegree = 0 Then
                e2 = E1

                Do
                    h = e2.Reversal
                    V = D(e2.Target)
                    FF(e2) = VoronoiDiagram.CreateEdge(LeftNode, X(h), V)
                    e2 = e2.FaceCycleSucc
                Loop While e2 IsNot E1

            End If
        Next E1
		
		' update reversal arcs
        For Each E1 In D.Edges
            h = E1.Reversal
			VoronoiDiagram.SetReversal(FF(E1), FF(h))
        Next E1
		
		DelaunayDiagramToVoronoiDiagram = VoronoiDiagram
		Exit Function
		
ErrorHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DelaunayDiagramToVoronoiDiagram", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	Function VoronoiDiagram(ByRef Points As GmpPointList) As GmpGraph
		On Error GoTo ErrorHandler
		Dim Init As GmpEdge = Nothing
        Dim DD As GmpGraph = MDelaunay.DelaunayDiagram(Points, Init)
        VoronoiDiagram = DelaunayDiagramToVoronoiDiagram(DD)
		DD.Clear()
		
		Exit Function
		
ErrorHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "VoronoiDiagram", False)
		Call TheErrorManager.ReRaiseSavedErr(False)
	End Function
End Module

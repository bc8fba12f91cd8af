' Computes an orthogonal layout for a graph and writes the positions into a caller-supplied
' GdpLayout. Graphs of up to two nodes are placed directly. Larger graphs are copied and made
' planar if needed, by removing edges and optionally reinserting them along shortest paths. A base
' edge is then chosen on a maximal face, GdpOrthoLayoutImpl lays out the copy, and the result is
' mapped back and its bends compacted. Option properties must be set before DoLayout. DoLayout
' stores the graph and layout in fields that the private steps read.
Option Strict Off
Option Explicit On

Friend Class GdpOrthoLayout
	Implements _IGdpLayoutModule


    Private Const strCOMPONENT_NAME As String = "GdpOrthoLayout"
	
	''' <summary>
	''' These are set at the start of DoLayout and read by DoSmallLayout, TestPlanarity and
	''' MakePlanarisedCopy, so those steps rely on DoLayout having run first.
	''' </summary>
	Private mobjGraph As i2.Notebook.GraphPack.GmpGraph
	Private mobjLayout As GdpLayout
	''' <summary>
	''' Preferred base edge on the original graph. It may be Nothing, in which case DoSmallLayout
	''' uses the first edge and SelectBaseEdge falls back to any maximal face.
	''' </summary>
	Private mobjBaseEdge As i2.Notebook.GraphPack.GmpEdge
	Private mblnBaseFlip As Boolean
	Private mdblBaseRatio As Double
	Private mlngGridSize As Integer
	Private mblnOrderEdges As Boolean
	Private mblnEmbedNonPlanar As Boolean
	Private mblnInternalCrossings As Boolean
	
	
	Private Sub Class_Initialize_Renamed()
		On Error GoTo ErrorHandler
		
		mobjGraph = Nothing
		mobjBaseEdge = Nothing
		mblnBaseFlip = False
		mdblBaseRatio = 0
		' Defaults are a grid step of 100, a base ratio of 0, and reinsertion of removed edges
		' with InternalCrossings on.
		mlngGridSize = 100
		mblnOrderEdges = False
		mblnEmbedNonPlanar = True
		mblnInternalCrossings = True
		mobjLayout = Nothing
		
		
TidyUpAndExit: 
		Exit Sub
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	Private Sub Class_Terminate_Renamed()
		On Error GoTo ErrorHandler
		
		mobjBaseEdge = Nothing
		mobjGraph = Nothing
		mobjLayout = Nothing
		
TidyUpAndExit: 
		Exit Sub
		
ErrorHandler: 
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        TheErrorManager.DisplaySavedErrAsException()
	End Sub
	
	Protected Overrides Sub Finalize()
		Class_Terminate_Renamed()
		MyBase.Finalize()
	End Sub
	
	''' <summary>
	''' Forwards to the public DoLayout, so interface callers and direct callers take the same path.
	''' </summary>
	Private Sub _IGdpLayoutModule_DoLayout(ByRef Graph As i2.Notebook.GraphPack.GmpGraph, ByRef Layout As GdpLayout) Implements _IGdpLayoutModule.DoLayout
		On Error GoTo ErrorHandler
		
		DoLayout(Graph, Layout)
		
TidyUpAndExit: 
		Exit Sub
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpLayoutModule_DoLayout", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	''' <summary>
	''' Returns Nothing until the first DoLayout call, then the graph from the most recent one.
	''' </summary>
	Public ReadOnly Property Graph() As i2.Notebook.GraphPack.GmpGraph
		Get
			On Error GoTo ErrorHandler
			
			Graph = mobjGraph
			
TidyUpAndExit: 
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	Public ReadOnly Property Layout() As GdpLayout
		Get
			On Error GoTo ErrorHandler
			
			Layout = mobjLayout
			
TidyUpAndExit: 
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Layout(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	Public Property BaseEdge() As i2.Notebook.GraphPack.GmpEdge
		Get
			On Error GoTo ErrorHandler
			
			BaseEdge = mobjBaseEdge
			
TidyUpAndExit: 
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BaseEdge(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
		Set(ByVal Value As i2.Notebook.GraphPack.GmpEdge)
			On Error GoTo ErrorHandler
			
			mobjBaseEdge = Value
			
TidyUpAndExit: 
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BaseEdge(Set)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	Public Property BaseFlip() As Boolean
		Get
			On Error GoTo ErrorHandler
			
			BaseFlip = mblnBaseFlip
			
TidyUpAndExit: 
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BaseFlip(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
		Set(ByVal Value As Boolean)
			On Error GoTo ErrorHandler
			
			mblnBaseFlip = Value
			
TidyUpAndExit: 
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BaseFlip(Let)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	Public Property BaseRatio() As Double
		Get
			On Error GoTo ErrorHandler
			
			BaseRatio = mdblBaseRatio
			
TidyUpAndExit: 
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BaseRatio(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
		Set(ByVal Value As Double)
			On Error GoTo ErrorHandler
			
			mdblBaseRatio = Value
			
TidyUpAndExit: 
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BaseRatio(Let)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	
	Public Property GridSize() As Integer
		Get
			On Error GoTo ErrorHandler
			
			GridSize = mlngGridSize
			
TidyUpAndExit: 
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GridSize(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
		Set(ByVal Value As Integer)
			On Error GoTo ErrorHandler
			
			mlngGridSize = Value
			
TidyUpAndExit: 
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GridSize(Let)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	Public Property OrderEdges() As Boolean
		Get
			On Error GoTo ErrorHandler
			
			OrderEdges = mblnOrderEdges
			
TidyUpAndExit: 
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OrderEdges(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
		Set(ByVal Value As Boolean)
			On Error GoTo ErrorHandler
			
			mblnOrderEdges = Value
			
TidyUpAndExit: 
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OrderEdges(Let)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	Public Property EmbedNonPlanar() As Boolean
		
		Get
			On Error GoTo ErrorHandler
			
			EmbedNonPlanar = mblnEmbedNonPlanar
			
TidyUpAndExit: 
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EmbedNonPlanar(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
		Set(ByVal Value As Boolean)
			On Error GoTo ErrorHandler
			
			mblnEmbedNonPlanar = Value
			
TidyUpAndExit: 
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EmbedNonPlanar(Let)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	Public Property InternalCrossings() As Boolean
		
		Get
			On Error GoTo ErrorHandler
			
			InternalCrossings = mblnInternalCrossings
			
TidyUpAndExit: 
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InternalCrossings(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
		Set(ByVal Value As Boolean)
			On Error GoTo ErrorHandler
			
			mblnInternalCrossings = Value
			
TidyUpAndExit: 
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InternalCrossings(Let)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	''' <summary>
	''' Steps run in a fixed order: place small graphs, else build the planarised copy and pick its
	''' base edge, lay out the copy, map it back, then compact bends. The order matters because the
	''' copy's base edge must exist before the embedder is configured.
	''' </summary>
	Public Sub DoLayout(ByRef Graph As i2.Notebook.GraphPack.GmpGraph, ByRef Layout As GdpLayout)
		On Error GoTo ErrorHandler
		
		Dim objBaseEdgeInCopy As i2.Notebook.GraphPack.GmpEdge
		Dim objPlaneGraphCopy As GdpPlaneGraphCopy
		Dim objCopyLayout As GdpLayout
		Dim objEmbedder As GdpOrthoLayoutImpl
		
		objBaseEdgeInCopy = Nothing
		
		mobjGraph = Graph
		mobjLayout = Layout
		
		If DoSmallLayout() Then
			' was small graph  and layout done - nothing left to do!
			Exit Sub
		End If
		
		'create the copy of the graph, which will be planarised
		objPlaneGraphCopy = MakePlanarisedCopy(objBaseEdgeInCopy)
		
		objCopyLayout = New GdpLayout
		' This layout covers the copy graph, which may hold more elements than the original once
		' removed edges are reinserted.
		objCopyLayout.Initialise(objPlaneGraphCopy.CopyGraph, False)
		
		' create the layout object
		objEmbedder = New GdpOrthoLayoutImpl
		' Only the base edge, ratio and grid step reach the embedder. OrderEdges, EmbedNonPlanar
		' and InternalCrossings act only while the copy is built.
		objEmbedder.BaseEdge = objBaseEdgeInCopy
		objEmbedder.BaseRatio = mdblBaseRatio
		objEmbedder.GridSize = mlngGridSize
		objEmbedder.DoLayout(objPlaneGraphCopy.CopyGraph, objCopyLayout)
		
		' The positions computed for the copy (the second argument) are mapped onto the caller's
		' layout (the first).
		objPlaneGraphCopy.TransformLayout(mobjLayout, objCopyLayout)
		
		' Compaction runs on the caller's layout, after the mapping back from the copy.
		mobjLayout.CompactAllBends()
		
TidyUpAndExit: 
		Exit Sub
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoLayout", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	'-----------------------------------------------------------------------------------
	'  STEP 1: Handle graphs with 1 or 2 nodes
	'-----------------------------------------------------------------------------------
	Private Function DoSmallLayout() As Boolean
		' Example: two nodes A and B joined by A→B, with BaseFlip False and GridSize 100, put A at
		' (0,0) and B at (100,0). With BaseFlip True the edge is reversed, so B goes to (0,0) and
		' A to (100,0).
		On Error GoTo ErrorHandler
		
		Dim blnSuccess As Boolean
		Dim objEdge As i2.Notebook.GraphPack.GmpEdge
		Dim objPoint As i2.Notebook.GraphPack.GmpPoint
		
		blnSuccess = False
		
		' A graph with 0 nodes also passes this test. It returns True after its bends are removed,
		' with no points set.
		If mobjGraph.NodeCount <= 2 Then
			
			blnSuccess = True
			
			mobjLayout.RemoveAllBends()
			
			If mobjGraph.NodeCount = 1 Then
				' A single node sits at the origin.
				objPoint = mobjLayout(mobjGraph.Nodes.First)
				objPoint.x = 0
				objPoint.y = 0
			Else
				If mobjGraph.NodeCount = 2 Then
					' A caller-set base edge takes priority over the graph's first edge.
					If (mobjBaseEdge Is Nothing) Then
						objEdge = mobjGraph.Edges.First
					Else
						objEdge = mobjBaseEdge
					End If
					If objEdge Is Nothing Then
						' No edge joins the two nodes: they go one grid step apart in node order.
						objPoint = mobjLayout(mobjGraph.Nodes.First)
						objPoint.x = 0
						objPoint.y = 0
						objPoint = mobjLayout(mobjGraph.Nodes.Last)
						objPoint.x = mlngGridSize
						objPoint.y = 0
						GoTo TidyUpAndExit
					End If
					
					If mblnBaseFlip Then
						objEdge = objEdge.Reversal
					End If
					
					objPoint = mobjLayout(objEdge.Source)
					objPoint.x = 0
					objPoint.y = 0
					
					objPoint = mobjLayout(objEdge.Target)
					
					objPoint.x = mlngGridSize
					objPoint.y = 0
				End If
			End If
		End If
		
TidyUpAndExit: 
		' The no-edge branch jumps here after blnSuccess is already True, so it also reports the
		' layout as done.
		DoSmallLayout = blnSuccess
		Exit Function
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoSmallLayout", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	
	'-----------------------------------------------------------------------------------
	' STEP 2: Planarise a copy of the graph, test planarity and select base edge.
	'-----------------------------------------------------------------------------------
	Private Function MakePlanarisedCopy(ByRef objBaseEdgeInCopy As i2.Notebook.GraphPack.GmpEdge) As GdpPlaneGraphCopy
		' Returns the copy to lay out. If the graph is already planar, it is copied whole.
		' Otherwise a planar subgraph is taken, the copy is built from the graph and the list of
		' removed edges, and the removed edges are optionally reinserted.
		On Error GoTo ErrorHandler
		
        Dim objPlanarSubGraph As GdpPlanarSubGraph
        Dim objShortestPathInserter As GdpShortestPathInserter
        Dim objNonPlanarEdges As i2.Notebook.GraphPack.GmpEdgeList
        Dim objPlaneGraphCopy As GdpPlaneGraphCopy
		
		objPlaneGraphCopy = New GdpPlaneGraphCopy
		
		If TestPlanarity() Then
            ' Nothing means no edges were removed.
            objPlaneGraphCopy.Initialise(mobjGraph, Nothing)        'already planar

            objBaseEdgeInCopy = SelectBaseEdge(objPlaneGraphCopy)

        Else

            objPlanarSubGraph = New GdpPlanarSubGraph

            'create planar copy
            objNonPlanarEdges = objPlanarSubGraph.DoPlanarSubGraph(mobjGraph)

            'Initialise copying of edges/nodes
            objPlaneGraphCopy.Initialise(mobjGraph, objNonPlanarEdges)

            'take planar version of copy
            i2.Notebook.GraphPack.GmpSingletons.TheGraphManager.PlanarHT(objPlaneGraphCopy.CopyGraph, True, Nothing)

            ' The base edge is chosen before reinsertion because the inserter uses it as its outer
            ' edge.
            objBaseEdgeInCopy = SelectBaseEdge(objPlaneGraphCopy)

            ' When this option is False, the copy is left as planarised, with no shortest-path
            ' reinsertion.
            If mblnEmbedNonPlanar Then

                ' insert edges
                objShortestPathInserter = New GdpShortestPathInserter

                If mblnInternalCrossings Then
                    ' The inserter's outer edge is set only when InternalCrossings is on.
                    objShortestPathInserter.OuterEdge = objBaseEdgeInCopy.Reversal
                End If

                objShortestPathInserter.DoCommand(objPlaneGraphCopy, objNonPlanarEdges)

            End If

        End If

TidyUpAndExit: 
        MakePlanarisedCopy = objPlaneGraphCopy
        Exit Function

ErrorHandler: 
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakePlanarisedCopy", False)
        TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	
	Private Function TestPlanarity() As Boolean
		On Error GoTo ErrorHandler
		
		TestPlanarity = False
		
		' With OrderEdges on, the layout's own EmbedGraph is tried first. PlanarHT on the original
		' graph runs only when that returns False.
		If mblnOrderEdges Then
			TestPlanarity = mobjLayout.EmbedGraph
		End If
		
        If Not TestPlanarity Then
            TestPlanarity = i2.Notebook.GraphPack.GmpSingletons.TheGraphManager.PlanarHT(mobjGraph, True, Nothing)
        End If

TidyUpAndExit: 
		Exit Function
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TestPlanarity", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	Private Function SelectBaseEdge(ByRef objPlaneGraphCopy As GdpPlaneGraphCopy) As i2.Notebook.GraphPack.GmpEdge
		On Error GoTo ErrorHandler
		
        ' The search first looks for a maximal face on the caller's base edge. If that yields
        ' Nothing, it searches over all faces.
        SelectBaseEdge = MUtilityFunctions.FindMaxFaceOnEdge(objPlaneGraphCopy, mobjBaseEdge)

        If (SelectBaseEdge Is Nothing) Then
            SelectBaseEdge = MUtilityFunctions.FindMaxFace(objPlaneGraphCopy)
        End If

TidyUpAndExit:
        ' IIf returns the found edge unchanged when BaseFlip is True, and its Reversal when
        ' BaseFlip is False.
        SelectBaseEdge = IIf(mblnBaseFlip, SelectBaseEdge, SelectBaseEdge.Reversal)
        Exit Function

ErrorHandler: 
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SelectBaseEdge", False)
        TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
End Class

' Represents one face of a graph as the cycle of edges bounding it. Initialise starts from any
' edge on that cycle and walks its FaceCycleSucc links back to the start. It collects each edge in
' order and points each edge's AdjFace at this face. The collected list is exposed read-only
' through a GmpEdges view that shares it. TearDown releases the graph and edge references.
Option Strict Off
Option Explicit On

Public Class GmpFace
	
	'##ModelId=3A97D7C105AA
	Private Const strCOMPONENT_NAME As String = "GmpFace"
	
	'##ModelId=3A97D7CB035C
	Private mobjGraph As GmpGraph
	
	'##ModelId=3A97D7CB0366
	Private mlngIndex As Integer
	
	'##ModelId=3A97D7CB0370
	Private mstrKey As String
	
	'##ModelId=3A97D7CB0398
	Private mobjAdjEdges As GmpEdges
	
	'##ModelId=3A97D7CB03A1
	Private mobjAdjEdgeList As GmpEdgeList
	
	'##ModelId=3A97D7CB01CF
	Public ReadOnly Property Graph() As GmpGraph
		Get
			On Error GoTo lngErrHandler
			
			Graph = mobjGraph
			
			Exit Property
lngErrHandler: 
			MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Graph(Get)")
			MGlobals.TheErrorManager.ReRaiseSavedErr()
		End Get
	End Property
	
	'##ModelId=3A97D7CB01EA
	Public ReadOnly Property Index() As Integer
		Get
			On Error GoTo lngErrHandler
			
			Index = mlngIndex
			
			Exit Property
lngErrHandler: 
			MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Index(Get)")
			MGlobals.TheErrorManager.ReRaiseSavedErr()
		End Get
	End Property
	
	'##ModelId=3A97D7CB020C
	Public ReadOnly Property Key() As String
		Get
			On Error GoTo lngErrHandler
			
			Key = mstrKey
			
			Exit Property
lngErrHandler: 
			MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Key(Get)")
			MGlobals.TheErrorManager.ReRaiseSavedErr()
		End Get
	End Property
	
	'##ModelId=3A97D7CB023A
	Public ReadOnly Property AdjEdges() As GmpEdges
		Get
			On Error GoTo lngErrHandler
			
			AdjEdges = mobjAdjEdges
			
			Exit Property
lngErrHandler: 
			MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AdjEdges(Get)")
			MGlobals.TheErrorManager.ReRaiseSavedErr()
		End Get
	End Property
	
	''' <summary>
	''' Sets the -1 sentinel that Initialise checks before doing its one-time setup.
	''' </summary>
	Private Sub Class_Initialize_Renamed()
		
		On Error GoTo lngErrHandler
		
		mlngIndex = -1
		mobjGraph = Nothing
		mobjAdjEdges = Nothing
		mobjAdjEdgeList = Nothing
		
		Exit Sub
lngErrHandler: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize")
		MGlobals.TheErrorManager.ReRaiseSavedErr()
	End Sub
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	''' <summary>
	''' Runs from the finalizer, so errors here are displayed rather than re-raised.
	''' </summary>
	Private Sub Class_Terminate_Renamed()
		
		On Error GoTo lngErrHandler
		
		Exit Sub
lngErrHandler: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate")
		MGlobals.TheErrorManager.DisplaySavedErrAsException()
	End Sub
	Protected Overrides Sub Finalize()
		Class_Terminate_Renamed()
		MyBase.Finalize()
	End Sub
	
	'##ModelId=3A97D7CC001B
	Friend Sub Initialise(ByRef objFirstEdge As GmpEdge)
		
		On Error GoTo lngErrHandler
		
		Dim objEdge As GmpEdge
		Dim objGuid As System.Guid
		
		' First call only: takes the graph and index from the starting edge, creates a random GUID
		' key, and makes the list together with its view. Later calls keep all of these and only
		' rebuild the edge list.
		If mlngIndex = -1 Then
			mobjGraph = objFirstEdge.Graph
			mlngIndex = mobjGraph.FaceIndex
			
			objGuid = System.Guid.NewGuid
			mstrKey = objGuid.ToString
			
			mobjAdjEdgeList = New GmpEdgeList
			mobjAdjEdges = New GmpEdges
			mobjAdjEdges.Initialise(mobjAdjEdgeList)
		End If
		
		' Emptying the shared list also empties what AdjEdges shows, so a rebuilt face never keeps
		' edges from an earlier cycle.
		mobjAdjEdgeList.Clear()
		
		objEdge = objFirstEdge
		' The test sits at the bottom, so the starting edge is always added. For a cycle
		' e1→e2→e3→e1, the list becomes e1, e2, e3 and each edge's AdjFace is set to this face.
		Do 
			mobjAdjEdgeList.InsertLast((objEdge))
			
			objEdge.AdjFace = Me
			
			objEdge = objEdge.FaceCycleSucc
		Loop While objEdge IsNot objFirstEdge
		
		Exit Sub
lngErrHandler: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise")
		MGlobals.TheErrorManager.ReRaiseSavedErr()
	End Sub
	
	'##ModelId=3A97D7CC0045
	Friend Sub TearDown()
		On Error GoTo lngErrHandler
		
		' Checking for a graph makes a second TearDown do nothing.
		If (mobjGraph IsNot Nothing) Then
			mobjGraph = Nothing
			mobjAdjEdges = Nothing
			
			mobjAdjEdgeList.Clear()
			mobjAdjEdgeList = Nothing
		End If
		
		Exit Sub
lngErrHandler: 
		MGlobals.TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TearDown")
		MGlobals.TheErrorManager.ReRaiseSavedErr()
	End Sub
End Class

' Models one edge of a GmpGraph: its source and target nodes, an optional paired reversal edge and
' an adjacent face, which together support walking face cycles around a node's adjacency list.
' After New, Initialise must be called to bind the edge to its graph, take an index from the graph
' and generate a GUID key. The Move routines first ask the graph to clear the reversal pairing,
' then detach the edge from the affected endpoints and re-attach it. In a directed graph it goes
' on the source's out list and the target's in list; in an undirected graph it goes on the out
' list at both ends. The properties and Friend methods save errors to TheErrorManager with this
' component's name and then re-raise them.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Public Class GmpEdge
	
	''' <summary>
	''' Passed to every SaveError call so saved errors identify this class.
	''' </summary>
	Private Const strCOMPONENT_NAME As String = "GmpEdge"
	
	
	Private mobjGraph As GmpGraph
	''' <summary>
	''' Copied from the graph's EdgeIndex during Initialise and never changed afterwards.
	''' </summary>
	Private mlngIndex As Integer
	Private mstrKey As String
	Private mobjSource As GmpNode
	Private mobjTarget As GmpNode
	''' <summary>
	''' Paired edge used by the face-cycle properties; the graph clears it before any move.
	''' </summary>
	Private mobjReversal As GmpEdge
	''' <summary>
	''' Reset to Nothing by Initialise and TearDown; only the AdjFace setter gives it a value.
	''' </summary>
	Private mobjAdjFace As GmpFace
	
	
	Public ReadOnly Property Graph() As GmpGraph
		Get
			On Error GoTo ErrorHandler
			
			Graph = mobjGraph
			
            Exit Property
ErrorHandler: 
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	
	Public ReadOnly Property Index() As Integer
		Get
			On Error GoTo ErrorHandler
			
			Index = mlngIndex
			
            Exit Property
ErrorHandler: 
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Index(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	
	Public ReadOnly Property Key() As String
		Get
			On Error GoTo ErrorHandler
			
			Key = mstrKey
			
            Exit Property
ErrorHandler: 
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Key(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	
	Public ReadOnly Property Source() As GmpNode
		Get
			On Error GoTo ErrorHandler
			
			Source = mobjSource
			
            Exit Property
ErrorHandler: 
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Source(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	
	Public ReadOnly Property Target() As GmpNode
		Get
			On Error GoTo ErrorHandler
			
			Target = mobjTarget
			
            Exit Property
ErrorHandler: 
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Target(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	
	''' <summary>
	''' Tail and Head are aliases for Source and Target.
	''' </summary>
	Public ReadOnly Property Tail() As GmpNode
		Get
			On Error GoTo ErrorHandler
			
			Tail = mobjSource
			
            Exit Property
ErrorHandler: 
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Tail(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	
	Public ReadOnly Property Head() As GmpNode
		Get
			On Error GoTo ErrorHandler
			
			Head = mobjTarget
			
            Exit Property
ErrorHandler: 
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Head(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	
	''' <summary>
	''' Returns the other endpoint, so Opposite(A) on A-&gt;B gives B and Opposite(B) gives A. For a
	''' self-loop it returns the same node, and for a node that is not an endpoint it returns
	''' Nothing.
	''' </summary>
	Default Public ReadOnly Property Opposite(ByVal Node As GmpNode) As GmpNode
		Get
			On Error GoTo ErrorHandler
			
			If Node Is mobjSource Then
				Opposite = mobjTarget
			ElseIf Node Is mobjTarget Then 
				Opposite = mobjSource
			Else
				Opposite = Nothing
			End If
			
            Exit Property
ErrorHandler: 
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Opposite(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	
	Public ReadOnly Property IsSelfLoop() As Boolean
		Get
			On Error GoTo ErrorHandler
			
			IsSelfLoop = (mobjSource Is mobjTarget)
			
            Exit Property
ErrorHandler: 
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsSelfLoop(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	
	Public Property Reversal() As GmpEdge
		Get
			On Error GoTo ErrorHandler
			
			Reversal = mobjReversal
			
            Exit Property
ErrorHandler: 
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Reversal(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
		Set(ByVal Value As GmpEdge)
			On Error GoTo ErrorHandler
			
			mobjReversal = Value
			
            Exit Property
ErrorHandler: 
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Reversal(Set)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	
	Public Property AdjFace() As GmpFace
		Get
			On Error GoTo ErrorHandler
			
			AdjFace = mobjAdjFace
			
            Exit Property
ErrorHandler: 
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AdjFace(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
		Set(ByVal Value As GmpFace)
			On Error GoTo ErrorHandler
			
			mobjAdjFace = Value
			
            Exit Property
ErrorHandler: 
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "AdjFace(Set)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Set
	End Property
	
	
	''' <summary>
	''' Looks up the reversal in the target node's adjacency list and takes its cyclic predecessor.
	''' For u-&gt;v with reversal v-&gt;u, that is the edge just before v-&gt;u in v's list. With no
	''' reversal the result is Nothing.
	''' </summary>
	Public ReadOnly Property FaceCycleSucc() As GmpEdge
		Get
			On Error GoTo ErrorHandler
			
			If mobjReversal Is Nothing Then
				FaceCycleSucc = Nothing
			Else
				FaceCycleSucc = mobjTarget.AdjEdges.CyclicPred(mobjReversal)
			End If
			
            Exit Property
ErrorHandler: 
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FaceCycleSucc(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	
	''' <summary>
	''' Takes the edge cyclically after this one in the source's adjacency list and returns that
	''' edge's Reversal. There is no Nothing check here, so the result is whatever that neighbour
	''' holds.
	''' </summary>
	Public ReadOnly Property FaceCyclePred() As GmpEdge
		Get
			On Error GoTo ErrorHandler
			
			FaceCyclePred = mobjSource.AdjEdges.CyclicSucc(Me).Reversal
			
            Exit Property
ErrorHandler: 
			Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FaceCyclePred(Get)", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	
	Friend Sub ReverseEdge()
		On Error GoTo ErrorHandler
		
		' Swaps the endpoints by passing the current target as the new source and the current
		' source as the new target.
		Call MoveEdge(mobjTarget, mobjSource)
		
        Exit Sub
ErrorHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReverseEdge", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	
	''' <summary>
	''' The new endpoints are appended rather than placed at a position; MoveEdge2 to MoveEdge4
	''' handle positioned insertion.
	''' </summary>
	Friend Sub MoveEdge(ByRef objNewSource As GmpNode, ByRef objNewTarget As GmpNode)
		On Error GoTo ErrorHandler
		
		Dim objTmp As GmpNode
		
		
		' The pairing is dropped before the endpoints change, so a stale reversal cannot outlive
		' the move.
		Call mobjGraph.ClearReversal(Me)
		
		
		
		' Both endpoints are detached even if one of them stays the same. For a self-loop both
		' calls go to the same node.
		Call mobjSource.RemoveEdge(Me)
		Call mobjTarget.RemoveEdge(Me)
		
		' The ByRef arguments may be this object's own fields, as in ReverseEdge. Take A->B:
		' objNewTarget aliases mobjSource, so objTmp saves A before mobjSource becomes B. Without
		' the temporary, mobjTarget would read the already-overwritten B and give B->B.
		objTmp = objNewTarget
		mobjSource = objNewSource
		mobjTarget = objTmp
		
		If mobjGraph.Directed Then
			Call mobjSource.AddOutEdge(Me)
			Call mobjTarget.AddInEdge(Me)
		Else
			Call mobjSource.AddOutEdge(Me)
			Call mobjTarget.AddOutEdge(Me)
		End If
		
        Exit Sub
ErrorHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveEdge", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	
	
	''' <summary>
	''' Places the edge at enmSourcePos relative to objSourceEdge in that edge's source list, and
	''' appends it at objTargetNode.
	''' </summary>
	Friend Sub MoveEdge2(ByRef objSourceEdge As GmpEdge, ByRef objTargetNode As GmpNode, ByRef enmSourcePos As GmpGraphManager.GmpListPos)
		
		On Error GoTo ErrorHandler
		
		Call mobjGraph.ClearReversal(Me)
		
		' Passing this edge itself as the reference leaves the source untouched.
		If Not (objSourceEdge Is Me) Then
			
			Call mobjSource.RemoveEdge(Me)
			
			' The new source is taken from the reference edge, because the insertion position is
			' relative to that edge in the same list.
			mobjSource = objSourceEdge.Source
			
			If mobjGraph.Directed Then
				Call mobjSource.AddOutEdgeAt(Me, enmSourcePos, objSourceEdge)
			Else
				Call mobjSource.AddOutEdgeAt(Me, enmSourcePos, objSourceEdge)
			End If
			
		End If
		
		' Nothing changes at the target end when the target node stays the same.
		If Not (objTargetNode Is mobjTarget) Then
			
			Call mobjTarget.RemoveEdge(Me)
			
			mobjTarget = objTargetNode
			
			If mobjGraph.Directed Then
				Call mobjTarget.AddInEdge(Me)
			Else
				Call mobjTarget.AddOutEdge(Me)
			End If
			
		End If
		
        Exit Sub
ErrorHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveEdge2", False)
		TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	
	
	''' <summary>
	''' Mirror of MoveEdge2: the source node is given directly, and the edge is placed at
	''' enmTargetPos relative to objTargetEdge in the target's in list (directed) or out list
	''' (undirected).
	''' </summary>
	Friend Sub MoveEdge3(ByRef objSourceNode As GmpNode, ByRef objTargetEdge As GmpEdge, ByRef enmTargetPos As GmpGraphManager.GmpListPos)
		
		On Error GoTo ErrorHandler
		
		Call mobjGraph.ClearReversal(Me)
		
		If Not (objSourceNode Is mobjSource) Then
			Call mobjSource.RemoveEdge(Me)
			mobjSource = objSourceNode
			If mobjGraph.Directed Then
				Call mobjSource.AddOutEdge(Me)
			Else
				Call mobjSource.AddOutEdge(Me)
			End If
		End If
		
		If Not (objTargetEdge Is Me) Then
			Call mobjTarget.RemoveEdge(Me)
			' The new target is the reference edge's target, so the positioned insert happens in
			' the list that holds objTargetEdge.
			mobjTarget = objTargetEdge.Target
			If mobjGraph.Directed Then
				Call mobjTarget.AddInEdgeAt(Me, enmTargetPos, objTargetEdge)
			Else
				Call mobjTarget.AddOutEdgeAt(Me, enmTargetPos, objTargetEdge)
			End If
		End If
		
        Exit Sub
ErrorHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveEdge3", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	
	
	''' <summary>
	''' Combines both positioned forms. Each end is re-linked only when its reference edge is not
	''' this edge.
	''' </summary>
	Friend Sub MoveEdge4(ByRef objSourceEdge As GmpEdge, ByRef objTargetEdge As GmpEdge, ByRef enmSourcePos As GmpGraphManager.GmpListPos, ByRef enmTargetPos As GmpGraphManager.GmpListPos)
		
		On Error GoTo ErrorHandler
		
		Call mobjGraph.ClearReversal(Me)
		
		If Not (objSourceEdge Is Me) Then
			Call mobjSource.RemoveEdge(Me)
			mobjSource = objSourceEdge.Source
			If mobjGraph.Directed Then
				Call mobjSource.AddOutEdgeAt(Me, enmSourcePos, objSourceEdge)
			Else
				Call mobjSource.AddOutEdgeAt(Me, enmSourcePos, objSourceEdge)
			End If
		End If
		
		If Not (objTargetEdge Is Me) Then
			Call mobjTarget.RemoveEdge(Me)
			mobjTarget = objTargetEdge.Target
			If mobjGraph.Directed Then
				Call mobjTarget.AddInEdgeAt(Me, enmTargetPos, objTargetEdge)
			Else
				Call mobjTarget.AddOutEdgeAt(Me, enmTargetPos, objTargetEdge)
			End If
		End If
		
        Exit Sub
ErrorHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveEdge4", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	
	''' <summary>
	''' Runs from New, so every instance starts with empty references until Initialise is called.
	''' </summary>
	Private Sub Class_Initialize_Renamed()
		On Error GoTo ErrorHandler
		
		mobjGraph = Nothing
		mobjSource = Nothing
		mobjTarget = Nothing
		mobjReversal = Nothing
		
        Exit Sub
ErrorHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
		TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub New()
        MyBase.New()

        Class_Initialize_Renamed()
    End Sub
	
	
	''' <summary>
	''' Runs from Finalize; an error here is displayed through TheErrorManager instead of being
	''' re-raised.
	''' </summary>
	Private Sub Class_Terminate_Renamed()
		On Error GoTo ErrorHandler
		
        Exit Sub
ErrorHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
		Call TheErrorManager.DisplaySavedErrAsException()
		
    End Sub
    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub


    ''' <summary>
    ''' Each call creates a new GUID string for the key and clears any earlier reversal and face. It
    ''' does not add the edge to the nodes' adjacency lists.
    ''' </summary>
    Friend Sub Initialise(ByRef objGraph As GmpGraph, ByRef objSource As GmpNode, ByRef objTarget As GmpNode)
		On Error GoTo ErrorHandler
		
		mobjGraph = objGraph
		mlngIndex = objGraph.EdgeIndex
        mstrKey = System.Guid.NewGuid.ToString
		mobjSource = objSource
		mobjTarget = objTarget
		mobjReversal = Nothing
		mobjAdjFace = Nothing
		
        Exit Sub
ErrorHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise", False)
		TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	
	
	''' <summary>
	''' Only releases references and does not call RemoveEdge on the endpoints. The graph check
	''' means a second call does nothing.
	''' </summary>
	Friend Sub TearDown()
		On Error GoTo ErrorHandler
		
		If Not mobjGraph Is Nothing Then
			mobjGraph = Nothing
			mobjSource = Nothing
			mobjTarget = Nothing
			mobjReversal = Nothing
			mobjAdjFace = Nothing
		End If
		
        Exit Sub
ErrorHandler: 
		Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TearDown", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
End Class

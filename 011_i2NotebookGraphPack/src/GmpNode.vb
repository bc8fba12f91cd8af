' Represents one vertex of a GmpGraph, holding a reference to that graph, an index read from it, a
' generated GUID key, and two edge lists, one for incoming and one for outgoing edges. New leaves
' everything unset. Initialise must run before any degree or edge property is read, because it
' builds each list with a GmpEdges object over it and a GmpUEdges object initialised with both
' lists. Edges enter and leave through the Friend add and remove methods, which also adjust the
' self-loop counter kept on the GmpUEdges object. MakeDirected and MakeUnDirected move edges
' between the two lists, and TearDown empties and releases everything, including the graph
' reference.
Option Strict Off
Option Explicit On
Public Class GmpNode
    '--------------------------------------------------------------------------------
    '    Component  : GmpNode
    '    Project    : Generic Model Pack
    '
    '    Description: Node item in a graph.
    '                 Contains lists of in- and out-edges
    '
    '    Modified   : 22/03/02
    '--------------------------------------------------------------------------------
    '--------------------------------------------------------------------------------
    'Constants
    Private Const strCOMPONENT_NAME As String = "GmpNode"
    
    '--------------------------------------------------------------------------------
    'Member variables
    Private mobjGraph As GmpGraph               ' Parent graph obj
    ''' <summary>
    ''' Copied from the graph's NodeIndex when Initialise runs and not refreshed afterwards.
    ''' </summary>
    Private mlngIndex As Integer                ' Item index
    ''' <summary>
    ''' A GUID string made in Initialise. It is unique without consulting the graph, but a node
    ''' built again gets a different key.
    ''' </summary>
    Private mstrKey As String                   ' Unique key
    ''' <summary>
    ''' Initialised with both the out- and in-edge lists. It also carries the LoopCount that the add
    ''' and remove methods adjust.
    ''' </summary>
    Private mobjUEdges As GmpUEdges             ' U-edge list (internal item)
    '
    'Directed edges
    Private mobjInEdges As GmpEdges             ' Incoming edge pointer
    ''' <summary>
    ''' Each list holds the edges themselves, while the matching GmpEdges object is what InEdges and
    ''' OutEdges hand out.
    ''' </summary>
    Private mobjInEdgeList As GmpEdgeList       ' Incoming edge list
    Private mobjOutEdges As GmpEdges            ' Outgoing edge pointer
    Private mobjOutEdgeList As GmpEdgeList      ' Outgoing edge list

#Region "Properties"
    '
    Public ReadOnly Property Graph() As GmpGraph
        Get
            On Error GoTo ErrorHandler

            Graph = mobjGraph

            Exit Property

ErrorHandler:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
            Call TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property
    '
    Public ReadOnly Property Index() As Integer
        Get
            On Error GoTo ErrorHandler

            Index = mlngIndex

            Exit Property

ErrorHandler:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Index(Get)", False)
            Call TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property
    '
    Public ReadOnly Property Key() As String
        Get
            On Error GoTo ErrorHandler

            Key = mstrKey

            Exit Property

ErrorHandler:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Key(Get)", False)
            Call TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property
    '
    Public ReadOnly Property UDegree() As Integer
        Get
            On Error GoTo ErrorHandler

            ' Read from the GmpUEdges object. Like the other degree properties, reading it before
            ' Initialise fails on an unset reference, and the handler re-raises that error.
            UDegree = mobjUEdges.Count

            Exit Property

ErrorHandler:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "UDegree(Get)", False)
            Call TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property
    '
    Public ReadOnly Property UEdges() As GmpUEdges
        Get
            On Error GoTo ErrorHandler

            UEdges = mobjUEdges

            Exit Property

ErrorHandler:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "UEdges(Get)", False)
            Call TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property
    '
    Public ReadOnly Property Degree() As Integer
        Get
            On Error GoTo ErrorHandler

            ' Sums both list counts, so an edge held in both lists, such as a self-loop added as
            ' an in- and an out-edge, adds two.
            Degree = mobjOutEdgeList.Count + mobjInEdgeList.Count

            Exit Property

ErrorHandler:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Degree(Get)", False)
            Call TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property
    '
    Public ReadOnly Property OutDegree() As Integer
        Get
            On Error GoTo ErrorHandler

            OutDegree = mobjOutEdgeList.Count

            Exit Property

ErrorHandler:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "OutDegree(Get)", False)
            Call TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property
    Public ReadOnly Property OutEdges() As GmpEdges
        Get
            On Error GoTo ErrorHandler

            OutEdges = mobjOutEdges

            Exit Property

ErrorHandler:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "OutEdges(Get)", False)
            Call TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property
    '
    Public ReadOnly Property AdjEdges() As GmpEdges
        Get
            On Error GoTo ErrorHandler

            ' Returns the same object as OutEdges, so the adjacent edges here are exactly the
            ' edges listed as outgoing from this node.
            AdjEdges = mobjOutEdges

            Exit Property

ErrorHandler:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "AdjEdges(Get)", False)
            Call TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property
    '
    Public ReadOnly Property InDegree() As Integer
        Get
            On Error GoTo ErrorHandler

            InDegree = mobjInEdgeList.Count

            Exit Property

ErrorHandler:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InDegree(Get)", False)
            Call TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property
    '
    Public ReadOnly Property InEdges() As GmpEdges
        Get
            On Error GoTo ErrorHandler

            InEdges = mobjInEdges

            Exit Property

ErrorHandler:
            Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InEdges(Get)", False)
            Call TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property
#End Region

    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrorHandler

        ' Only the references are cleared here. The lists, index and key come later from
        ' Initialise.
        mobjGraph = Nothing
        mobjUEdges = Nothing

        mobjOutEdgeList = Nothing
        mobjInEdgeList = Nothing

        Exit Sub
ErrorHandler:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        Call TheErrorManager().ReRaiseSavedErr(False)
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Terminate_Renamed()
        On Error GoTo ErrorHandler

        ' Finalization releases nothing itself. Clearing the lists is left to TearDown.
        Exit Sub
ErrorHandler:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        Call TheErrorManager().DisplaySavedErrAsException()
    End Sub
    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub

    '
    Friend Sub Initialise(ByRef objGraph As GmpGraph)
        ' The order of steps matters: each list must exist before its GmpEdges object is
        ' initialised over it, and GmpUEdges comes last because it takes both lists. Calling
        ' Initialise again replaces both lists with new empty ones and gives the node a new key.
        On Error GoTo ErrorHandler

        'Save reference
        mobjGraph = objGraph

        'Get my index
        mlngIndex = objGraph.NodeIndex

        'Create unique key
        mstrKey = System.Guid.NewGuid.ToString

        'Create internal lists:
        'InEdges
        mobjInEdgeList = New GmpEdgeList
        mobjInEdges = New GmpEdges
        Call mobjInEdges.Initialise(mobjInEdgeList)
        'OutEdges
        mobjOutEdgeList = New GmpEdgeList
        mobjOutEdges = New GmpEdges
        Call mobjOutEdges.Initialise(mobjOutEdgeList)
        'U-edges
        mobjUEdges = New GmpUEdges
        Call mobjUEdges.Initialise(mobjOutEdgeList, mobjInEdgeList)

        Exit Sub
ErrorHandler:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Initialise", False)
        Call TheErrorManager().ReRaiseSavedErr(False)
    End Sub
    '
    Friend Sub TearDown()
        On Error GoTo ErrorHandler

        ' The graph reference serves as the sign that the node is initialised. A node that was
        ' never initialised, or was already torn down, skips the block, so repeated calls do
        ' nothing.
        If Not (mobjGraph Is Nothing) Then
            mobjGraph = Nothing
            '
            mobjUEdges = Nothing
            mobjInEdges = Nothing
            ' Each list is emptied before it is released, so a GmpEdges object obtained earlier
            ' from InEdges or OutEdges sees an empty list if it still refers to that list.
            Call mobjInEdgeList.Clear()
            mobjInEdgeList = Nothing
            '
            mobjOutEdges = Nothing
            Call mobjOutEdgeList.Clear()
            mobjOutEdgeList = Nothing
        End If

        Exit Sub
ErrorHandler:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "TearDown", False)
        Call TheErrorManager().ReRaiseSavedErr(False)
    End Sub
    '
    Friend Sub AddInEdge(ByRef objEdge As GmpEdge)
        On Error GoTo ErrorHandler

        ' Appends to the end of the in-list. A self-loop raises LoopCount by one here and again
        ' when it is added as an out-edge, so a loop added both ways counts two.
        Call mobjInEdgeList.InsertLast(objEdge)
        'Increment loop edge counter
        If (objEdge.IsSelfLoop) Then
            mobjUEdges.LoopCount = (mobjUEdges.LoopCount + 1)
        End If

        Exit Sub
ErrorHandler:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "AddInEdge", False)
        Call TheErrorManager().ReRaiseSavedErr(False)
    End Sub
    '
    Friend Sub AddInEdgeAt(ByRef objEdge As GmpEdge, ByRef enmAtPos As GmpGraphManager.GmpListPos, ByRef objAtEdge As GmpEdge)
        On Error GoTo ErrorHandler

        'Insert edge before/after the given edge
        If (enmAtPos = GmpGraphManager.GmpListPos.Before) Then
            Call mobjInEdgeList.InsertBefore(objEdge, objAtEdge)
        Else
            Call mobjInEdgeList.InsertAfter(objEdge, objAtEdge)
        End If
        'Increment loop edge counter
        If (objEdge.IsSelfLoop) Then
            mobjUEdges.LoopCount = (mobjUEdges.LoopCount + 1)
        End If

        Exit Sub
ErrorHandler:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "AddInEdgeAt", False)
        Call TheErrorManager().ReRaiseSavedErr(False)
    End Sub
    '
    Friend Sub AddOutEdge(ByRef objEdge As GmpEdge)
        On Error GoTo ErrorHandler

        ' Appends to the end of the out-list. This is the same count rule as AddInEdge, applied to
        ' the outgoing side.
        Call mobjOutEdgeList.InsertLast(objEdge)
        'Increment loop edge counter
        If (objEdge.IsSelfLoop) Then
            mobjUEdges.LoopCount = (mobjUEdges.LoopCount + 1)
        End If

        Exit Sub
ErrorHandler:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "AddOutEdge", False)
        Call TheErrorManager().ReRaiseSavedErr(False)
    End Sub
    Friend Sub AddOutEdgeAt(ByRef objEdge As GmpEdge, ByRef enmAtPos As GmpGraphManager.GmpListPos, ByRef objAtEdge As GmpEdge)
        On Error GoTo ErrorHandler

        'Insert edge before/after the given edge
        If (enmAtPos = GmpGraphManager.GmpListPos.Before) Then
            Call mobjOutEdgeList.InsertBefore(objEdge, objAtEdge)
        Else
            Call mobjOutEdgeList.InsertAfter(objEdge, objAtEdge)
        End If
        'Increment loop edge counter
        If (objEdge.IsSelfLoop) Then
            mobjUEdges.LoopCount = (mobjUEdges.LoopCount + 1)
        End If

        Exit Sub
ErrorHandler:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "AddOutEdgeAt", False)
        Call TheErrorManager().ReRaiseSavedErr(False)
    End Sub
    '
    Friend Sub RemoveEdge(ByRef objEdge As GmpEdge)
        On Error GoTo ErrorHandler

        'Remove from in-edge list if present
        If (mobjInEdgeList.Contains(objEdge)) Then
            Call mobjInEdgeList.Remove(objEdge)
        End If
        'Remove from out-edge list if present
        If (mobjOutEdgeList.Contains(objEdge)) Then
            Call mobjOutEdgeList.Remove(objEdge)
        End If

        'Decrement loop edge counter
        If (objEdge.IsSelfLoop) Then
            mobjUEdges.LoopCount = (mobjUEdges.LoopCount - 2)
        End If
        Exit Sub
ErrorHandler:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "RemoveEdge", False)
        Call TheErrorManager().ReRaiseSavedErr(False)
    End Sub
    '
    Friend Sub MakeDirected()
        On Error GoTo ErrorHandler

        'Move all edges with me as the target to the in-edge list
        Dim objEdge As GmpEdge

        ' Only edges whose target is this node move, and they are appended to the in-list in
        ' out-list order. Edges whose target is another node stay as out-edges. A self-loop also
        ' has this node as its target, so it is moved too.
        For Each objEdge In mobjOutEdgeList
            If (objEdge.Target Is Me) Then
                'Move to in-list
                Call mobjOutEdgeList.Remove(objEdge)
                Call mobjInEdgeList.InsertLast(objEdge)
            End If
        Next

        Exit Sub
ErrorHandler:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "MakeDirected", False)
        Call TheErrorManager().ReRaiseSavedErr(False)
    End Sub
    Friend Sub MakeUnDirected()
        On Error GoTo ErrorHandler

        Dim objEdge As GmpEdge

        'Move all in-edges to the out-edges list
        Do While (mobjInEdgeList.Count > 0)
            objEdge = mobjInEdgeList.PopFirst()

            Call mobjOutEdgeList.InsertLast(objEdge)

        Loop

        'Delete duplicate loop edges in out-edge list
        Dim colLoopEdge As New GmpEdgeList

        ' Self-loops are gathered from the merged out-list into a separate list and passed as one
        ' batch to the owning graph's DeleteEdges. A loop that was in both lists now appears twice
        ' in the out-list, so it is gathered twice.
        For Each objEdge In mobjOutEdgeList
            If (objEdge.Source Is objEdge.Target) Then
                Call colLoopEdge.InsertLast(objEdge)
            End If
        Next
        Call mobjGraph.DeleteEdges(colLoopEdge)

        Exit Sub
ErrorHandler:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "MakeUnDirected", False)
        Call TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    '
    Friend Sub SortEdges(ByRef CompareEdges As CustomCompare, ByRef blnReverse As Boolean)
        On Error GoTo ErrorHandler

        'Sort both in and out edge lists
        Call mobjInEdgeList.Sort(CompareEdges, blnReverse)
        Call mobjOutEdgeList.Sort(CompareEdges, blnReverse)

        Exit Sub
ErrorHandler:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "SortEdges", False)
        Call TheErrorManager().ReRaiseSavedErr(False)
    End Sub
    Friend Sub OrderEdges(ByRef objEdgeMap As GmpEdgeMap, ByRef blnReverse As Boolean)
        On Error GoTo ErrorHandler

        'Order both in and out edge lists
        Call mobjInEdgeList.Order(objEdgeMap, blnReverse)
        Call mobjOutEdgeList.Order(objEdgeMap, blnReverse)

        Exit Sub
ErrorHandler:
        Call TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "OrderEdges", False)
        Call TheErrorManager().ReRaiseSavedErr(False)
    End Sub
End Class

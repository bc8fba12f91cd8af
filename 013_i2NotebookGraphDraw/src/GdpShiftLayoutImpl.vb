' Computes a straight-line grid drawing of a graph from a canonical order rooted at a chosen base
' edge, then writes scaled node positions into a layout. DoLayout stores the graph and layout,
' asks the order object for an order, runs DoShiftLayout, and copies the grid coordinates,
' multiplied by GridSize, into the layout. DoShiftLayout keeps an outer contour list and stores x
' values in shared node maps as relative offsets. SetAbsX has to run after it to turn those
' offsets into absolute columns. DoLayout reads BaseEdge and GridSize, so set them before calling
' it.
Option Strict Off
Option Explicit On

Imports i2.Notebook.GraphPack

Public Class GdpShiftLayoutImpl
    Implements _IGdpLayoutModule
    ''' <summary>
    ''' Tags every error saved through the error manager; each member saves the error under its own
    ''' name and then re-raises it.
    ''' </summary>
    Const strCOMPONENT_NAME As String = "GdpShiftLayoutImpl"

    Private mobjGraph As GmpGraph
    Private mobjLayout As GdpLayout
    Private mobjBaseEdge As GmpEdge
    Private mlngGridSize As Integer
    ''' <summary>
    ''' Supplies both the ordered node sets that DoShiftLayout walks and the node-by-index lookup
    ''' that SetAbsX uses.
    ''' </summary>
    Private mobjOrder As GdpTriCanonicalOrder
    ''' <summary>
    ''' For each node covered by a later insertion, holds the inserted node that its x offset is
    ''' measured from.
    ''' </summary>
    Private mobjParent As GmpNodeMap
    ''' <summary>
    ''' Holds an x offset relative to the contour predecessor or the parent during DoShiftLayout,
    ''' and holds absolute grid columns once SetAbsX has run.
    ''' </summary>
    Private mlngX As GmpNodeMap
    ''' <summary>
    ''' Holds absolute grid rows.
    ''' </summary>
    Private mlngY As GmpNodeMap

    ''' <summary>
    ''' Interface entry point; it forwards to the public DoLayout.
    ''' </summary>
    Private Sub IGdpLayoutModule_DoLayout(ByRef Graph As GmpGraph, ByRef Layout As GdpLayout) Implements _IGdpLayoutModule.DoLayout
        On Error GoTo CatchAll
        DoLayout(Graph, Layout)
        Exit Sub

CatchAll:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "IGdpLayoutModule_DoLayout", False)
        TheErrorManager().ReRaiseSavedErr(False)
    End Sub


    '#####################################################################################################
    Public ReadOnly Property Graph() As GmpGraph
        Get
            On Error GoTo CatchAll
            Graph = mobjGraph
            Exit Property

CatchAll:
            TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
            TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property Layout() As GdpLayout
        Get
            On Error GoTo CatchAll
            Layout = mobjLayout
            Exit Property

CatchAll:
            TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Layout(Get)", False)
            TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property

    '#####################################################################################################
    Public Property BaseEdge() As GmpEdge
        Get
            On Error GoTo CatchAll
            BaseEdge = mobjBaseEdge
            Exit Property

CatchAll:
            TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "BaseEdge(Get)", False)
            TheErrorManager().ReRaiseSavedErr(False)
        End Get

        Set(value As GmpEdge)
            On Error GoTo CatchAll
            mobjBaseEdge = value
            Exit Property

CatchAll:
            TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "BaseEdge(Set)", False)
            TheErrorManager().ReRaiseSavedErr(False)
        End Set
    End Property

    '#####################################################################################################
    Public Property GridSize() As Integer
        Get
            On Error GoTo CatchAll
            GridSize = mlngGridSize
            Exit Property

CatchAll:
            TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "GridSize(Get)", False)
            TheErrorManager().ReRaiseSavedErr(False)
        End Get

        Set(value As Integer)
            On Error GoTo CatchAll
            mlngGridSize = value
            Exit Property

CatchAll:
            TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "GridSize(Let)", False)
            TheErrorManager().ReRaiseSavedErr(False)
        End Set
    End Property

    '#####################################################################################################
    Public Sub DoLayout(ByRef Graph As GmpGraph,
                        ByRef Layout As GdpLayout)

        On Error GoTo CatchAll
        Dim objNode As GmpNode

        mobjGraph = Graph
        mobjLayout = Layout
        ' If no order exists for this base edge, the exception raised here goes to the handler
        ' below, which saves it and re-raises it.
        If Not mobjOrder.ComputeOrder(mobjGraph, mobjBaseEdge, 0) Then
            Throw New System.InvalidOperationException("No canonical order exists for the graph and base edge.")
            Exit Sub
        End If
        Call DoShiftLayout()
        ' Existing bends are dropped, because only node positions are written below.
        mobjLayout.RemoveAllBends()
        For Each objNode In mobjGraph.Nodes()
            ' Grid units are scaled here, so with the default grid size of 100, column 3 becomes
            ' NodeX 300.
            mobjLayout.NodeX(objNode) = mlngGridSize * mlngX.Item(objNode)
            mobjLayout.NodeY(objNode) = mlngGridSize * mlngY.Item(objNode)
        Next
        Exit Sub

CatchAll:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "DoLayout", False)
        TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    Private Sub DoShiftLayout()
        On Error GoTo CatchAll
        Dim objNodeV As GmpNode
        Dim objNodeVCW As GmpNode
        Dim objNodeVCCW As GmpNode
        Dim lngI As Integer
        Dim objNodeList As GmpNodeList

        Dim objOrderSet As GdpOrderSet

        Dim lngTempX As Integer
        Dim lngK As Integer

        Dim objNode1 As GmpNode
        Dim objNode2 As GmpNode
        Dim objNodeVK As GmpNode

        mlngX.InitGraph(mobjOrder.Graph, 0)
        mlngY.InitGraph(mobjOrder.Graph, 0)
        mobjParent.InitGraph(mobjOrder.Graph, Nothing)

        ' The first two ordered nodes form the base: node 1 is at (0,0) and node 2 is one column
        ' to its right, so node 2's offset of 1 is already relative.
        objNode1 = mobjOrder.Node(1)
        objNode2 = mobjOrder.Node(2)
        mlngX(objNode1) = 0
        mlngY(objNode1) = 0
        mlngX(objNode2) = 1
        mlngY(objNode2) = 0
        objNodeList = New GmpNodeList
        Call objNodeList.InsertFirst(objNode1)
        Call objNodeList.InsertLast(objNode2)

        ' Each order set after the first places its first node above the contour, between its
        ' LeftNode and its RightNode.
        For lngI = 2 To mobjOrder.Count
            objOrderSet = mobjOrder.Item(lngI)
            objNodeVK = objOrderSet(1)
            objNodeVCW = objOrderSet.LeftNode
            objNodeVCCW = objOrderSet.RightNode
            ' Sums offsets while walking back from the right node to the left node, which gives
            ' their horizontal distance d; the loop body runs at least once and ends only on
            ' reaching the left node.
            lngTempX = 0
            objNodeV = objNodeVCCW
            Do
                lngTempX = lngTempX + mlngX.Item(objNodeV)
                objNodeV = objNodeList.Pred(objNodeV)
            Loop Until (objNodeV Is objNodeVCW)
            ' Example: if the left node is at 0, one node a has offset 1 and the right node has
            ' offset 2, then d is 3. The new node goes one column right of the left node, at
            ' height y(right)+3, and the right node's offset becomes 3, so it and everything after
            ' it shift right by 1.
            mlngX.Item(objNodeVK) = 1
            mlngY.Item(objNodeVK) = mlngY.Item(objNodeVCCW) + lngTempX
            mlngX.Item(objNodeVCCW) = lngTempX
            lngTempX = 0
            ' Nodes strictly between the left and right nodes are now covered; their running
            ' distance from the left node, minus the new node's offset of 1, makes them relative
            ' to the new node, so they move with it later. In the example, a gets offset 0 and
            ' parent VK.
            objNodeV = objNodeList.Succ(objNodeVCW)
            Do Until (objNodeV Is objNodeVCCW)
                lngTempX = lngTempX + mlngX.Item(objNodeV)
                mlngX.Item(objNodeV) = lngTempX - mlngX.Item(objNodeVK)
                mobjParent.Item(objNodeV) = objNodeVK
                objNodeV = objNodeList.Succ(objNodeV)
            Loop
            ' Drops the covered nodes from the contour and links the new node in after the left
            ' node.
            Do Until objNodeList.Succ(objNodeVCW) Is objNodeVCCW
                Call objNodeList.Remove(objNodeList.Succ(objNodeVCW))
            Loop
            Call objNodeList.InsertAfter(objNodeVK, objNodeVCW)
        Next
        Call SetAbsX(objNodeList)
        Exit Sub

CatchAll:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "DoShiftLayout", False)
        TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    Private Sub SetAbsX(ByRef objOuterNodes As GmpNodeList)
        On Error GoTo CatchAll
        Dim lngI As Integer
        Dim lngPos As Integer
        Dim objNode As GmpNode

        ' A running sum along the contour turns offsets into columns; offsets 0, 1, 4 give 0, 1,
        ' 5.
        lngPos = 0
        For Each objNode In objOuterNodes
            lngPos = lngPos + mlngX.Item(objNode)
            mlngX.Item(objNode) = lngPos
        Next
        ' Goes in descending order because a parent is inserted later, and so has a higher index,
        ' than the nodes it covers; each parent is therefore absolute before its children add its
        ' column.
        For lngI = mobjGraph.NodeCount To 1 Step -1
            objNode = mobjOrder.Node(lngI)
            If Not objOuterNodes.Contains(objNode) Then
                mlngX.Item(objNode) = mlngX.Item(objNode) + mlngX.Item(CType(mobjParent.Item(objNode), GmpNode))
            End If
        Next
        Exit Sub

CatchAll:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "SetAbsX", False)
        TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Lists each node's index and current grid x and y in a message box.
    ''' </summary>
    Private Sub ShowCk(ByRef Ck As GmpNodeList)
        On Error GoTo CatchAll
        Dim objNode As GmpNode
        Dim lngM As Integer
        Dim lngXv As Integer
        Dim lngYv As Integer
        Dim strCommand As String

        strCommand = ""
        For Each objNode In Ck
            lngM = objNode.Index
            lngXv = mlngX.Item(objNode)
            lngYv = mlngY.Item(objNode)
            strCommand = strCommand & "Node " & lngM & "  X = " & lngXv & "  Y = " & lngYv & vbCrLf
        Next
        MsgBox(strCommand)

CatchAll:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "ShowCk", False)
        TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    Private Sub Class_Initialize_Renamed()
        On Error GoTo CatchAll
        mobjGraph = Nothing
        mobjBaseEdge = Nothing
        ' The default spacing is 100 layout units per grid step.
        mlngGridSize = 100
        mlngX = New GmpNodeMap
        mlngY = New GmpNodeMap
        mobjParent = New GmpNodeMap
        mobjOrder = New GdpTriCanonicalOrder
        Exit Sub

CatchAll:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        On Error GoTo CatchAll
        mlngX = Nothing
        mlngY = Nothing
        mobjParent = Nothing
        mobjOrder = Nothing
        mobjGraph = Nothing
        mobjLayout = Nothing
        Exit Sub

CatchAll:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        ' Unlike the other members, this reports the error through the error manager instead of
        ' re-raising it.
        TheErrorManager().DisplaySavedErrAsException()
    End Sub

End Class

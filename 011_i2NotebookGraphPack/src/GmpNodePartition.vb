Option Strict On
Option Explicit On

'
'  NAME:        GmpNodePartition.cls
'  DATE:        11/22/99
'
'  PURPOSE:
'   provides a data structure for storing node classification used
'   by the i2LayoutManager for graph layout between compound node
'   start time and end time. Performs traversals and transforms
'   the data in the structure.
'
'  Partition sets are stored as a tree, each point to a parent except for the root
'  that points to itself. This makes lookups and merges faster while avoiding node
'  movement. This algorithm has a very fast discrete time complexity O(m log n)
'  where m is the number of operations performed and n is the number of nodes.

''' <summary>
''' This is a disjoint-set forest. mobjCanonicalNode maps each node to its parent, and a root maps
''' to itself. mlngNodeRank holds an Integer rank that is only read for roots. Lookups compress
''' paths and unions link by rank.
''' </summary>
Public Class GmpNodePartition
    'key of class preset for error reporting purposes
    Private Const strCOMPONENT_NAME As String = "GmpNodePartition"

    'this array maps each node to its parent node with most nodes (canonical node)
    Private mobjCanonicalNode As GmpNodeMap

    'this array stores the rank of each parented node
    Private mlngNodeRank As GmpNodeMap

    'this list keeps references to each node that has ever been in this class
    Private mobjNodeList As GmpNodeList
    Private mobjNodes As GmpNodes


    ' Interface Definition '

    'return the number of nodes stored
    Public ReadOnly Property NodeCount() As Integer
        Get
            On Error GoTo ErrorHandler

            ' This counts every node passed to MakeBlock. Merging blocks does not change it.
            NodeCount = mobjNodeList.Count

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeCount(Get)")
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    'is the node in the partition
    Default Public ReadOnly Property Contains(ByVal Node As GmpNode) As Boolean
        Get
            On Error GoTo ErrorHandler

            ' Membership is decided by the node list, not by the maps.
            Contains = mobjNodeList.Contains(Node)

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Contains(Get)")
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    'set a node to be a block by itself - must be a valid node not yet processed
    Public Sub MakeBlock(ByRef Node As GmpNode)
        On Error GoTo ErrorHandler

        ' Calling this for a node already present would make it its own root again with rank 0,
        ' detaching it from its block while other nodes still point to it.
        mobjNodeList.InsertLast(Node)
        ' A node mapped to itself is the root marker that FindCanonicalNode tests for.
        mobjCanonicalNode.Item(Node) = Node
        ' The first insert fixes each map's value kind. The parent map holds object references and
        ' this one holds Integers, so they must not be mixed.
        mlngNodeRank.Item(Node) = 0

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeBlock")
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    'make all nodes in node list blocks by themselves
    Public Sub InitList(ByRef Nodes As GmpNodeList)
        On Error GoTo ErrorHandler

        Dim objNode As GmpNode

        For Each objNode In Nodes
            'make each node of list a node by itself
            MakeBlock(objNode)
        Next

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InitList")
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    'make all nodes in graph blocks by themselves
    Public Sub InitGraph(ByRef Graph As GmpGraph)
        On Error GoTo ErrorHandler

        Dim objNode As GmpNode

        For Each objNode In Graph.Nodes()
            'make each node a node by itself
            MakeBlock(objNode)
        Next

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InitGraph")
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub


    ' Component Methods '

    'initialize the class
    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrorHandler

        'create new list
        mobjNodeList = New GmpNodeList

        mobjNodes = New GmpNodes
        'do this before we forget!
        mobjNodes.Initialise(mobjNodeList)

        'create new maps
        mobjCanonicalNode = New GmpNodeMap
        mlngNodeRank = New GmpNodeMap

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize")
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    'free the resources used by this class
    Private Sub Class_Terminate_Renamed()
        On Error GoTo ErrorHandler

        ' Only references are dropped here. Each GmpNodeMap clears itself in its own finalizer.
        mobjNodes = Nothing
        mobjNodeList = Nothing
        mobjCanonicalNode = Nothing
        mlngNodeRank = Nothing

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate")
        TheErrorManager.DisplaySavedErrAsException()
    End Sub
    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub


    ' Interface Definition '

    'are these two nodes in the same block in the partition
    Public Function SameBlock(ByRef Node1 As GmpNode, ByRef Node2 As GmpNode) As Boolean
        On Error GoTo ErrorHandler

        ' Roots are compared by reference. Both nodes must already be blocks, or the map lookup
        ' raises 5010.
        SameBlock = FindCanonicalNode(Node1) Is FindCanonicalNode(Node2)

        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SameBlock")
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    'merge blocks containing these two nodes in the same block in the partition into a single block
    Public Function UnionBlocks(ByRef Node1 As GmpNode, ByRef Node2 As GmpNode) As GmpNode
        On Error GoTo ErrorHandler

        Dim objNode1 As GmpNode
        Dim objNode2 As GmpNode

        ' The root chosen by LinkCanonicalNodes is returned. Nothing is returned when both nodes
        ' are already in the same block.
        UnionBlocks = Nothing
        objNode1 = FindCanonicalNode(Node1)
        objNode2 = FindCanonicalNode(Node2)

        ' Linking a root to itself would hit the equal-rank branch and raise its rank for no
        ' merge.
        If objNode1 Is objNode2 Then
            'already the same block
            Exit Function
        End If

        ' Both arguments are roots at this point, as LinkCanonicalNodes requires.
        UnionBlocks = LinkCanonicalNodes(objNode1, objNode2)

        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "UnionBlocks")
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    'split block into a set of singleton blocks - not supported
    'culprit - canonical node is lost if you by chance split a singleton canonical node
    Public Sub SplitBlocks(ByRef Nodes As GmpNodeList)
        On Error GoTo ErrorHandler

        TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NOT_IMPLEMENTED, strCOMPONENT_NAME)

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SplitBlocks")
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    'make node a single element block, remove it from other blocks - not implemented
    Public Sub MakeCanonical(ByRef Node As GmpNode)
        On Error GoTo ErrorHandler

        TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NOT_IMPLEMENTED, strCOMPONENT_NAME)

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeCanonical")
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    'Find canonical node for given node
    Public Function FindCanonical(ByRef Node As GmpNode) As GmpNode
        On Error GoTo ErrorHandler

        'Call pathcompression
        FindCanonical = FindCanonicalNode(Node)

        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FindCanonical")
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    'return a list of canonical nodes - DOESN'T HANDLE SINGLE NODE SPLIT - not implemented
    Public Function CanonicalNodes() As GmpNodeList
        On Error GoTo ErrorHandler

        TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NOT_IMPLEMENTED, strCOMPONENT_NAME)
        CanonicalNodes = Nothing

        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CanonicalNodes")
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    'a list of all the nodes in a block - not implemented
    Public Function BlockNodes(ByRef Node As GmpNode) As GmpNodeList
        On Error GoTo ErrorHandler

        TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NOT_IMPLEMENTED, strCOMPONENT_NAME)
        BlockNodes = Nothing

        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BlockNodes")
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ' Private Methods '

    'Find the node with maximum number of nodes in this nodes parent
    Private Function FindCanonicalNode(ByRef objNode As GmpNode) As GmpNode
        On Error GoTo ErrorHandler

        Dim objParentNode As GmpNode

        'get our parent node
        objParentNode = CType(mobjCanonicalNode.Item(objNode), GmpNode)

        ' Each node on the path is re-pointed straight at the root. For example, with A→B→C and
        ' C→C, finding A sets both A→C and B→C. Recursion depth equals the path length.
        If Not (objNode Is objParentNode) Then
            'not root node : recursively set its parent to the root node
            objParentNode = FindCanonicalNode(objParentNode)
            'store updated parent node
            mobjCanonicalNode.Item(objNode) = objParentNode

        End If

        FindCanonicalNode = objParentNode

        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FindCanonicalNode")
        TheErrorManager.ReRaiseSavedErr(False)
        Exit Function
    End Function

    'combine canonical nodes to make a single block with highest number of nodes
    Private Function LinkCanonicalNodes(ByRef objNodeX As GmpNode, ByRef objNodeY As GmpNode) As GmpNode
        On Error GoTo ErrorHandler

        Dim lngRankX As Integer
        Dim lngRankY As Integer

        'get the relative ranks of the nodes
        lngRankX = CInt(mlngNodeRank.Item(objNodeX))
        lngRankY = CInt(mlngNodeRank.Item(objNodeY))

        ' The lower-ranked root goes under the higher one, so tree height does not grow. With
        ' equal ranks, Y becomes the root and gains 1: two singletons of rank 0 give Y rank 1.
        If lngRankX > lngRankY Then
            'X gets Y added to it
            mobjCanonicalNode.Item(objNodeY) = objNodeX
            LinkCanonicalNodes = objNodeX

        ElseIf lngRankX = lngRankY Then
            'same size - y gets x added to it
            mlngNodeRank.Item(objNodeY) = lngRankY + 1
            mobjCanonicalNode.Item(objNodeX) = objNodeY
            LinkCanonicalNodes = objNodeY

        Else
            'x gets y added to it
            mobjCanonicalNode.Item(objNodeX) = objNodeY
            LinkCanonicalNodes = objNodeY

        End If

        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LinkCanonicalNodes")
        TheErrorManager.ReRaiseSavedErr(False)
        Exit Function
    End Function

    'maximise time efficiency
    Private Sub PathCompression()
        On Error GoTo ErrorHandler

        Dim objParentNode As GmpNode
        Dim objNode As GmpNode

        ' Each node is visited once, leaving every node pointing directly at its root.
        For Each objNode In mobjNodeList
            'call FindCanonicalNode to update its parent
            objParentNode = FindCanonicalNode(objNode)
        Next

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PathCompression")
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub
End Class

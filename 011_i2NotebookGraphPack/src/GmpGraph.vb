Option Explicit On

Public Class GmpGraph

#Region "Class constants"

    ''' <summary>
    ''' Passed to the error manager with each member name, so saved errors show where they were
    ''' raised.
    ''' </summary>
    Private Const strCOMPONENT_NAME As String = "GmpGraph"

#End Region

#Region "Properties"

    '***Purpose: Graph lookup key
    Private mstrKey As String

    '***Purpose: Flag for directed / undirected graph
    Private mblnDirected As Boolean

    '***Purpose: Properties defined by user
    Private mvarGraphProp As Object

    '***Purpose: Node index number
    Private mlngNodeIndex As Integer

    '***Purpose: Node list object
    Private mobjNodes As GmpNodes
    ''' <summary>
    ''' mobjNodes wraps this same list, so Nodes and NodeCount always agree.
    ''' </summary>
    Private mobjNodeList As GmpNodeList

    '***Purpose: Node map object
    Private mobjNodeMap As GmpNodeMap

    '***Purpose: Edge index number
    Private mlngEdgeIndex As Integer

    '***Purpose: Edge list object
    Private mobjEdges As GmpEdges
    Private mobjEdgeList As GmpEdgeList

    '***Purpose: Edge map object
    Private mobjEdgeMap As GmpEdgeMap

    '***Purpose: Flag for face information
    Private mblnFaceData As Boolean

    '***Purpose: Flag for inernal issue
    Private mblnFaceLock As Boolean

    '***Purpose: Face index number
    Private mlngFaceIndex As Integer

    '***Purpose: Face list object
    Private mobjFaces As GmpFaces
    ''' <summary>
    ''' This list is filled only while mblnFaceData is True; RemoveFaces empties it.
    ''' </summary>
    Private mobjFaceList As GmpFaceList

    '***Purpose: Face map object
    Private mobjFaceMap As GmpFaceMap

    '***Purpose: Hidden node list object
    Private mobjHiddenNodes As GmpNodes
    ''' <summary>
    ''' Hidden nodes keep their mobjNodeMap entry, so RestoreNode brings their data back with them.
    ''' </summary>
    Private mobjHiddenNodeList As GmpNodeList


    '***Purpose: Hidden edge list object
    Private mobjHiddenEdges As GmpEdges
    ''' <summary>
    ''' Hidden edges keep their mobjEdgeMap entry but lose their reversal.
    ''' </summary>
    Private mobjHiddenEdgeList As GmpEdgeList

#End Region

#Region "Properties - Public"

    '***Purpose: Graph lookup key
    Public ReadOnly Property Key() As String
        Get
            ' Each member saves the error under its own name and re-raises it, so callers receive
            ' the original error.
            On Error GoTo Err_Renamed

            '*** Return the key value

            Key = mstrKey

            Exit Property

Err_Renamed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Key(Get)")
            TheErrorManager.ReRaiseSavedErr()

        End Get

    End Property


    '***Purpose: Properties defined by user
    Public Property GraphProp() As Object
        Get
            On Error GoTo Err_Renamed

            '*** Set reference or value according to property type

            If IsReference(mvarGraphProp) Then
                GraphProp = mvarGraphProp
            Else
                GraphProp = mvarGraphProp
            End If

            Exit Property

Err_Renamed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GraphProp(Get)")
            TheErrorManager.ReRaiseSavedErr()

        End Get
        Set(ByVal Value As Object)
            On Error GoTo Err_Renamed

            '* Always store by value
            mvarGraphProp = Value

            Exit Property

Err_Renamed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GraphProp(Set)")
            TheErrorManager.ReRaiseSavedErr()

        End Set

    End Property


    '***Purpose: Node index number
    Public ReadOnly Property NodeIndex() As Integer
        Get
            ' This counts every node ever created; deleting or hiding does not lower it. For
            ' example, creating 3 nodes and deleting 1 gives NodeIndex 3 and NodeCount 2.
            On Error GoTo Err_Renamed

            '*** Return the node index

            NodeIndex = mlngNodeIndex

            Exit Property

Err_Renamed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeIndex(Get)")
            TheErrorManager.ReRaiseSavedErr()

        End Get

    End Property


    '***Purpose: Node list object
    Public ReadOnly Property Nodes() As GmpNodes
        Get
            On Error GoTo Err_Renamed

            '*** Return the node list object

            Nodes = mobjNodes

            Exit Property

Err_Renamed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Nodes(Get)")
            TheErrorManager.ReRaiseSavedErr()

        End Get

    End Property

    Public ReadOnly Property NodeCount() As Integer
        Get
            On Error GoTo Err_Renamed

            ' Only visible nodes are counted.
            If Not mobjNodeList Is Nothing Then NodeCount = mobjNodeList.Count

            Exit Property

Err_Renamed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeCount(Get)")
            TheErrorManager.ReRaiseSavedErr()

        End Get
    End Property

    '***Purpose: Node map object
    Default Public Property NodeProp(ByVal Node As GmpNode) As Object
        Get
            On Error GoTo Err_Renamed

            '*** Set reference or value according to property type

            If mobjNodeMap.ObjectValues Then
                NodeProp = mobjNodeMap(Node)
            Else

                NodeProp = mobjNodeMap(Node)
            End If

            Exit Property

Err_Renamed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeProp(Get)")
            TheErrorManager.ReRaiseSavedErr()

        End Get
        Set(ByVal Value As Object)
            On Error GoTo Err_Renamed

            '* Always store by value
            mobjNodeMap(Node) = Value

            Exit Property

Err_Renamed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeProp(Set)")
            TheErrorManager.ReRaiseSavedErr()

        End Set

    End Property


    '***Purpose: Hidden node list object
    Public ReadOnly Property HiddenNodes() As GmpNodes
        Get
            On Error GoTo Err_Renamed

            '*** Return the hidden node list object

            HiddenNodes = mobjHiddenNodes

            Exit Property

Err_Renamed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "HiddenNodes(Get)")
            TheErrorManager.ReRaiseSavedErr()

        End Get

    End Property


    '***Purpose: Edge index number
    Public ReadOnly Property EdgeIndex() As Integer
        Get
            ' This counts every edge ever created, so it can exceed EdgeCount.
            On Error GoTo Err_Renamed

            '*** Return the edge index

            EdgeIndex = mlngEdgeIndex

            Exit Property

Err_Renamed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EdgeIndex(Get)")
            TheErrorManager.ReRaiseSavedErr()

        End Get

    End Property


    '***Purpose: Edge list object
    Public ReadOnly Property Edges() As GmpEdges
        Get
            On Error GoTo Err_Renamed

            '*** Return the edge list object

            Edges = mobjEdges

            Exit Property

Err_Renamed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Edges(Get)")
            TheErrorManager.ReRaiseSavedErr()

        End Get

    End Property

    Public ReadOnly Property EdgeCount() As Integer
        Get
            On Error GoTo Err_Renamed

            ' Only visible edges are counted.
            EdgeCount = mobjEdgeList.Count

            Exit Property

Err_Renamed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EdgeCount(Get)")
            TheErrorManager.ReRaiseSavedErr()

        End Get
    End Property

    '***Purpose: Edge map object
    Public Property EdgeProp(ByVal Edge As GmpEdge) As Object
        Get
            On Error GoTo Err_Renamed

            Return mobjEdgeMap(Edge)
            Exit Property

Err_Renamed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EdgeProp(Get)")
            TheErrorManager.ReRaiseSavedErr()
        End Get
        Set(ByVal Value As Object)
            On Error GoTo Err_Renamed
            mobjEdgeMap(Edge) = Value
            Exit Property

Err_Renamed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EdgeProp(Set)")
            TheErrorManager.ReRaiseSavedErr()
        End Set
    End Property

    Public ReadOnly Property Directed() As Boolean
        Get
            On Error GoTo Err_Renamed

            Directed = mblnDirected

            Exit Property

Err_Renamed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Directed(Get)")
            TheErrorManager.ReRaiseSavedErr()

        End Get

    End Property


    '***Purpose: Hidden edge list object
    Public ReadOnly Property HiddenEdges() As GmpEdges
        Get
            On Error GoTo Err_Renamed

            '*** Return the hidden edge list object

            HiddenEdges = mobjHiddenEdges

            Exit Property

Err_Renamed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "HiddenEdges(Get)")
            TheErrorManager.ReRaiseSavedErr()

        End Get

    End Property

    '***Purpose: Face index (index number)
    Public ReadOnly Property FaceIndex() As Integer
        Get
            On Error GoTo Err_Renamed

            FaceIndex = mlngFaceIndex

            Exit Property

Err_Renamed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FaceIndex(Get)")
            TheErrorManager.ReRaiseSavedErr()

        End Get

    End Property

    '***Purpose: Face list object
    Public ReadOnly Property Faces() As GmpFaces
        Get
            On Error GoTo Err_Renamed

            Faces = mobjFaces

            Exit Property

Err_Renamed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Faces(Get)")
            TheErrorManager.ReRaiseSavedErr()

        End Get

    End Property

    Public ReadOnly Property FaceCount() As Integer
        Get
            On Error GoTo Err_Renamed

            ' This is 0 whenever face data has been dropped.
            FaceCount = mobjFaceList.Count

            Exit Property

Err_Renamed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FaceCount(Get)")
            TheErrorManager.ReRaiseSavedErr()

        End Get
    End Property

    '***Purpose: Face map object
    Public Property FaceProp(ByVal Face As GmpFace) As Object
        Get
            On Error GoTo Err_Renamed

            '*** Set reference or value according to property type

            If mobjFaceMap.ObjectValues Then
                FaceProp = mobjFaceMap(Face)
            Else

                FaceProp = mobjFaceMap(Face)
            End If

            Exit Property

Err_Renamed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FaceProp(Get)")
            TheErrorManager.ReRaiseSavedErr()

        End Get
        Set(ByVal Value As Object)
            On Error GoTo Err_Renamed

            '*** Always store by value
            mobjFaceMap(Face) = Value

            Exit Property

Err_Renamed:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FaceProp(Set)")
            TheErrorManager.ReRaiseSavedErr()

        End Set

    End Property

#End Region

#Region "Constructors and destructors"

    ''' <summary>
    ''' The graph starts directed and empty. Each instance gets a new GUID as its key, so a copy
    ''' does not share the key of its original.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        On Error GoTo Err_Renamed

        '* Generate Key
        mstrKey = Guid.NewGuid().ToString()

        '* Directed
        mblnDirected = True

        '* Nodes
        mlngNodeIndex = 0
        mobjNodeList = New GmpNodeList
        mobjNodes = New GmpNodes
        ' The list must exist before the wrapper is initialised over it.
        mobjNodes.Initialise(mobjNodeList)
        mobjNodeMap = New GmpNodeMap

        '* Edges
        mlngEdgeIndex = 0
        mobjEdgeList = New GmpEdgeList
        mobjEdges = New GmpEdges
        mobjEdges.Initialise(mobjEdgeList)
        mobjEdgeMap = New GmpEdgeMap

        '* Faces
        mblnFaceData = False
        mblnFaceLock = False
        mlngFaceIndex = 0
        mobjFaceList = New GmpFaceList
        mobjFaces = New GmpFaces
        mobjFaces.Initialise(mobjFaceList)
        mobjFaceMap = New GmpFaceMap

        '* Hidden nodes
        mobjHiddenNodeList = New GmpNodeList
        mobjHiddenNodes = New GmpNodes
        mobjHiddenNodes.Initialise(mobjHiddenNodeList)

        '* Hidden edges
        mobjHiddenEdgeList = New GmpEdgeList
        mobjHiddenEdges = New GmpEdges
        mobjHiddenEdges.Initialise(mobjHiddenEdgeList)

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize")
        TheErrorManager.ReRaiseSavedErr()
    End Sub


    '***Purpose: Purpose: Class constructor
    Sub New()

        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        On Error GoTo Err_Renamed

        Clear()
        mobjNodes = Nothing
        mobjNodeList = Nothing
        mobjNodeMap = Nothing

        mobjEdges = Nothing
        mobjEdgeList = Nothing
        mobjEdgeMap = Nothing

        mobjFaces = Nothing
        mobjFaceList = Nothing
        mobjFaceMap = Nothing

        mobjHiddenNodeList = Nothing
        mobjHiddenNodes = Nothing

        mobjHiddenEdgeList = Nothing
        mobjHiddenEdges = Nothing

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate")
        ' This runs from Finalize, where there is no caller to catch an error, so the saved error
        ' is displayed instead of re-raised.
        TheErrorManager.DisplaySavedErrAsException()
    End Sub

    '***Purpose: Purpose: Class destructor
    Protected Overrides Sub Finalize()

        Class_Terminate_Renamed()

        ' Own cleanup runs before the base finalizer.
        MyBase.Finalize()
    End Sub

    ''' <summary>
    ''' After this, the node, edge and hidden lists and the node and edge maps are Nothing. Only the
    ''' face list and face map remain.
    ''' </summary>
    Public Sub Clear()
        ' Faces are removed first, while mobjEdgeList still exists, because RemoveFaces walks it
        ' to clear each edge's face.
        On Error GoTo Err_Renamed

        '* Remove faces
        Me.RemoveFaces()

        '* Remove node data
        If Not (mobjNodeMap Is Nothing) Then
            mobjNodeMap.Clear()
            mobjNodeMap = Nothing
        End If

        Dim objo As Object
        Dim objNode As GmpNode
        If Not (mobjNodeList Is Nothing) Then
            For Each objo In mobjNodeList
                If TypeOf objo Is GmpNode Then
                    objNode = objo
                    objNode.TearDown()
                End If
            Next objo
            ' Each node is torn down while the list still holds it, and only then is the list
            ' emptied.
            mobjNodeList.Clear()
            mobjNodeList = Nothing
        End If

        '* Remove edge data
        If Not (mobjEdgeMap Is Nothing) Then
            mobjEdgeMap.Clear()
            mobjEdgeMap = Nothing
        End If

        Dim objEdge As GmpEdge
        If Not (mobjEdgeList Is Nothing) Then
            For Each objo In mobjEdgeList
                If TypeOf objo Is GmpEdge Then
                    objEdge = objo
                    objEdge.TearDown()
                End If
            Next objo
            mobjEdgeList.Clear()
            mobjEdgeList = Nothing
        End If

        '* Remove hidden node data
        If Not (mobjHiddenNodeList Is Nothing) Then
            ' Hidden nodes and edges still belong to this graph, so they are torn down here as
            ' well.
            For Each objo In mobjHiddenNodeList
                If TypeOf objo Is GmpNode Then
                    objNode = objo
                    objNode.TearDown()
                End If
            Next objo

            mobjHiddenNodeList.Clear()
            mobjHiddenNodeList = Nothing
        End If

        '* Remove hidden edge data
        If Not (mobjHiddenEdgeList Is Nothing) Then
            For Each objo In mobjHiddenEdgeList
                If TypeOf objo Is GmpEdge Then
                    objEdge = objo
                    objEdge.TearDown()
                End If
            Next objo

            mobjHiddenEdgeList.Clear()
            mobjHiddenEdgeList = Nothing
        End If

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

#End Region


#Region "Methods - General"

    '***Purpose: Copy the graph
    Public Function Copy() As GmpGraph
        ' The copy holds only visible nodes and edges; hidden ones are not copied. Its user data
        ' points back at this graph: GraphProp is this graph, each node's data is the matching
        ' original node, and each edge's data is the matching original edge. When faces are
        ' copied, each face's data is the matching original face.
        On Error GoTo Err_Renamed

        Dim objNewGraph As GmpGraph
        Dim objNode As GmpNode
        Dim objEdge As GmpEdge
        Dim objFace As GmpFace
        Dim objEdge1 As GmpEdge
        Dim objNodeMap As GmpNodeMap
        Dim objEdgeMap As GmpEdgeMap

        '* Create new graph
        objNewGraph = New GmpGraph

        '* Set user-defined properties
        objNewGraph.GraphProp = Me

        '* Set graph to directed/undirected
        If Not Me.Directed Then
            ' Undirected mode is set before any edge is added, so CreateEdge builds neighbour
            ' lists directly.
            objNewGraph.MakeUnDirected()
        End If

        '* Create node map for copy
        objNodeMap = New GmpNodeMap

        '* Create nodes in new graph
        For Each objNode In Me.Nodes
            objNodeMap(objNode) = objNewGraph.CreateNode(objNode)
        Next objNode

        '* Create edge map for copy
        objEdgeMap = New GmpEdgeMap

        '* Create edges in new graph
        For Each objNode In Me.Nodes
            For Each objEdge In objNode.AdjEdges
                ' An edge is copied only while visiting its source node, so reaching it again from
                ' its target does not create it twice.
                If objEdge.Source Is objNode Then
                    objEdgeMap(objEdge) = objNewGraph.CreateEdge(objNodeMap(objEdge.Source), objNodeMap(objEdge.Target), objEdge)
                End If
            Next objEdge
        Next objNode

        '* Create reversals in new graph
        For Each objEdge In Me.Edges
            ' Reversals are linked only after every edge exists, because both partners must
            ' already be in objEdgeMap. An undirected original holds no reversals, so SetReversal
            ' is never reached there.
            If Not (objEdge.Reversal Is Nothing) Then
                objNewGraph.SetReversal(objEdgeMap(objEdge), objEdgeMap(objEdge.Reversal))
            End If
        Next objEdge

        '* If we're copying face data
        If mblnFaceData Then

            '* Compute face data in copied graph
            objNewGraph.ComputeFaces()

            '* Set the face property of each new face
            For Each objFace In objNewGraph.Faces

                '*** Take any edge of the face. Its edge property in the new graph
                '*** is the matching edge of this graph

                objEdge1 = objFace.AdjEdges.First
                ' The copy's edge data is the original edge, so its AdjFace gives the original
                ' face that matches this new face.
                objEdge = objNewGraph.EdgeProp(objEdge1)

                '* Store the matching face of this graph as the face property
                objNewGraph.FaceProp(objFace) = objEdge.AdjFace
            Next objFace

        End If

        '* Return value
        Copy = objNewGraph
        Exit Function

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Copy")
        TheErrorManager.ReRaiseSavedErr()
    End Function

#End Region

#Region "Methods - Node"


    '***Purpose: Purpose: Create a new node
    Public Function CreateNode(Optional ByVal NodeData As Object = Nothing) As GmpNode
        ' Creating a node drops any face data unless the faces are locked. Nothing given as
        ' NodeData leaves no map entry.
        On Error GoTo Err_Renamed


        '* Remove faces
        Me.RemoveFaces()

        '* Increment node index number
        mlngNodeIndex = mlngNodeIndex + 1

        '* Initialise node object
        Dim objNode As New GmpNode()
        objNode.Initialise(Me)

        '* Store the node in the node list
        mobjNodeList.InsertLast(objNode)

        '* If the client is storing any information with the node then store it
        If Not IsNothing(NodeData) Then
            If IsReference(NodeData) Then
                mobjNodeMap(objNode) = NodeData
            Else

                mobjNodeMap(objNode) = NodeData

            End If

        End If

        '* Set return value
        CreateNode = objNode
        Exit Function

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CreateNode")
        TheErrorManager.ReRaiseSavedErr()
    End Function

    '***Purpose: Delete a Node
    Public Sub DeleteNode(ByRef Node As GmpNode)
        ' Edges are deleted through DeleteEdge, so their reversals, map entries and face data go
        ' too. After that the node's map entry and list entry are removed, and only then is the
        ' node torn down.
        On Error GoTo Err_Renamed

        Dim objEdge As GmpEdge

        '* Remove faces
        Me.RemoveFaces()

        '* Remove all edges adjacent to the source node
        Do While Node.InEdges.Count > 0
            objEdge = Node.InEdges.First
            Me.DeleteEdge(objEdge)
        Loop

        '* Remove all edges adjacent to the target node
        Do While Node.OutEdges.Count > 0
            objEdge = Node.OutEdges.First
            Me.DeleteEdge(objEdge)
        Loop

        '* Remove the node from the node store
        mobjNodeMap.Remove(Node)
        mobjNodeList.Remove(Node)

        '* Tear down the node
        Node.TearDown()

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DeleteNode")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Delete a list of Nodes
    Public Sub DeleteNodes(ByRef NodeList As GmpNodeList)
        On Error GoTo Err_Renamed

        Dim objNode As GmpNode

        '* Remove all nodes
        For Each objNode In NodeList
            ' The caller's list is emptied once every node in it is deleted.
            DeleteNode(objNode)
        Next objNode

        '* Empty node list
        NodeList.Clear()

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DeleteNodes")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Delete all nodes
    Public Sub DeleteAllNodes()
        On Error GoTo Err_Renamed

        '* Delete every visible node
        Do While mobjNodeList.Count > 0
            Me.DeleteNode(mobjNodeList.First)
        Loop

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DeleteAllNodes")
        TheErrorManager.ReRaiseSavedErr()
    End Sub


    '***Purpose: Sort the node list
    Public Sub SortNodes(Optional ByVal CompareNodes As CustomCompare = Nothing, Optional ByRef Reverse As Boolean = False)
        On Error GoTo Err_Renamed

        '* Reorder the node list
        Call mobjNodeList.Sort(CompareNodes, Reverse)

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SortNodes")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Order the node list according to values in a map
    Public Sub OrderNodes(ByRef NodeMap As GmpNodeMap, Optional ByRef Reverse As Boolean = False)
        On Error GoTo Err_Renamed

        '* Reorder the node list
        Call mobjNodeList.Order(NodeMap, Reverse)

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OrderNodes")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Hide a Node
    Public Sub HideNode(ByRef Node As GmpNode, Optional ByRef HiddenEdges As GmpEdgeList = Nothing)
        ' The node must be visible, otherwise error 5049 is raised. Its incident edges are hidden,
        ' not deleted, and the node keeps its map entry. When HiddenEdges is given, each hidden
        ' edge is appended to it so the caller can restore exactly those edges later.
        On Error GoTo Err_Renamed

        Dim blnHide As Boolean
        Dim objEdge As GmpEdge
        Dim objEdges As GmpEdges

        '* Check that the node is in the graph
        If Not mobjNodeList.Contains(Node) Then

            '* Node is not in this graph
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_HIDE_NODE, strCOMPONENT_NAME)

            Exit Sub

        End If

        '* Remove faces
        Me.RemoveFaces()

        '* Set flag for adding edges to hidden edge list
        blnHide = Not (HiddenEdges Is Nothing)

        '* Delete all incident edges
        objEdges = Node.AdjEdges
        ' HideEdge removes the edge from this node's lists, so taking First each time drains the
        ' list. A For Each would walk a list that changes under it.
        Do While objEdges.Count > 0
            objEdge = objEdges.First
            If blnHide Then
                HiddenEdges.InsertLast(objEdge)
            End If
            Call Me.HideEdge(objEdge)
        Loop

        ' A second pass takes any in-edges still attached after the first loop.
        objEdges = Node.InEdges
        Do While objEdges.Count > 0
            objEdge = objEdges.First
            If blnHide Then
                HiddenEdges.InsertLast(objEdge)
            End If
            Call Me.HideEdge(objEdge)
        Loop

        '* Remove the node from the node list
        mobjNodeList.Remove(Node)

        '* Add node to hidden node list
        mobjHiddenNodeList.InsertLast(Node)

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "HideNode")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Hide a list of Nodes
    Public Sub HideNodes(ByRef NodeList As GmpNodeList, Optional ByRef HiddenEdges As GmpEdgeList = Nothing)
        On Error GoTo Err_Renamed

        Dim objNode As GmpNode
        For Each objNode In NodeList
            Me.HideNode(objNode, HiddenEdges)
        Next objNode

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "HideNodes")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    Public Function IsHiddenNode(ByRef Node As GmpNode) As Boolean

        On Error GoTo Err_Renamed

        IsHiddenNode = mobjHiddenNodeList.Contains(Node)

        Exit Function

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsHiddenNode")
        TheErrorManager.ReRaiseSavedErr()
    End Function

    '***Purpose: Restore hidden node
    Public Sub RestoreNode(ByRef Node As GmpNode)
        ' Only the node is brought back, appended to the end of the node list; its edges stay
        ' hidden. It must be in the hidden list, otherwise error 5050 is raised.
        On Error GoTo Err_Renamed

        '* Check that the node is in the hidden node list
        If Not Me.IsHiddenNode(Node) Then

            '* Node is not in the hidden node list
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_RESTORE_NODE, strCOMPONENT_NAME)

            Exit Sub

        End If

        '* Add node to node list
        mobjNodeList.InsertLast(Node)

        '* Remove node from hidden node list
        mobjHiddenNodeList.Remove(Node)

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RestoreNode")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Restore hidden nodes without restoring edges
    Public Sub RestoreNodes(ByRef NodeList As GmpNodeList)
        On Error GoTo Err_Renamed

        Dim objNode As GmpNode

        For Each objNode In NodeList
            RestoreNode(objNode)
        Next objNode

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RestoreNodes")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Restore hidden nodes without restoring edges
    Public Sub RestoreAllNodes()
        On Error GoTo Err_Renamed

        ' RestoreNode removes the node from the hidden list, so taking First each time empties it.
        Do While mobjHiddenNodeList.Count > 0
            Me.RestoreNode(mobjHiddenNodeList.First)
        Loop

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RestoreAllNodes")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

#End Region

#Region "Methods - Edges"

    '***Purpose: Purpose: Create a new Edge
    Public Function CreateEdge(ByVal Source As Object, ByVal Target As Object, Optional ByVal EdgeData As Object = Nothing) As GmpEdge
        ' Lets callers pass Object-typed values. DirectCast raises InvalidCastException when a
        ' value is not a GmpNode.
        Return CreateEdge(DirectCast(Source, GmpNode), DirectCast(Target, GmpNode), EdgeData)
    End Function

    '***Purpose: Purpose: Create a new Edge
    Public Function CreateEdge(ByVal Source As GmpNode, ByVal Target As GmpNode, Optional ByVal EdgeData As Object = Nothing) As GmpEdge
        ' In an undirected graph a self loop raises error 5039, and the edge is added to the
        ' single neighbour list of each end. Nothing given as EdgeData leaves no map entry.
        On Error GoTo Err_Renamed

        '* Remove faces
        Me.RemoveFaces()

        '* Is this a directed graph ?
        If Not mblnDirected And Source Is Target Then

            '* No, can't insert self loops
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_CREATE_SELF_LOOP_IN_UNDIRECTED_GRAPH, strCOMPONENT_NAME)

        End If

        '* Increment edge index number
        mlngEdgeIndex = mlngEdgeIndex + 1

        '* Initialise edge object
        Dim objEdge1 As New GmpEdge
        objEdge1.Initialise(Me, Source, Target)
        If mblnDirected Then

            '*** Directed Graph Case
            '* Add the edge to the edge lists of the source and target nodes
            '* Add the new edge to the end of the source node out list
            Source.AddOutEdge(objEdge1)
            '* Add the new edge to the end of the target node in list
            Target.AddInEdge(objEdge1)
        Else

            '*** Undirected Graph Case
            '* Add the new edge to the end of the neighbour list of the source node
            Source.AddOutEdge(objEdge1)
            '* Add the new edge to the end of the neighbour list of the target node
            Target.AddOutEdge(objEdge1)

        End If

        '* Store the edge in the edge list
        mobjEdgeList.InsertLast(objEdge1)

        '* If the client is storing any information with the Edge then store it
        If Not IsNothing(EdgeData) Then

            mobjEdgeMap(objEdge1) = EdgeData

        End If

        '* Set return value
        CreateEdge = objEdge1
        Exit Function

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CreateEdge")
        TheErrorManager.ReRaiseSavedErr()
    End Function

    '***Purpose: Purpose: Create a new Edge
    Public Function CreateEdge2(ByRef SourceEdge As GmpEdge, ByRef TargetNode As GmpNode, Optional ByRef SourcePos As GmpGraphManager.GmpListPos = GmpGraphManager.GmpListPos.After, Optional ByRef EdgeData As Object = Nothing) As GmpEdge
        ' The new edge's source is SourceEdge's source. It is placed at SourcePos next to
        ' SourceEdge in that node's out-list, and its target end is appended. For example, an
        ' out-list [a, b] with SourceEdge b and Before gives [a, new, b].
        On Error GoTo Err_Renamed

        '* Remove faces
        Me.RemoveFaces()

        '* Is this a directed graph ?
        Dim objNode1 As GmpNode
        objNode1 = SourceEdge.Source
        If Not mblnDirected And objNode1 Is TargetNode Then

            '* No, can't insert self loops
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_CREATE_SELF_LOOP_IN_UNDIRECTED_GRAPH, strCOMPONENT_NAME)

        End If

        '* Increment edge index number
        mlngEdgeIndex = mlngEdgeIndex + 1

        '* Initialise edge object
        Dim objEdge1 As New GmpEdge
        objEdge1.Initialise(Me, objNode1, TargetNode)

        '* Add the edge to the edge list of the source node
        objNode1.AddOutEdgeAt(objEdge1, SourcePos, SourceEdge)

        '* Add the edge to the edge lists of the target node
        If mblnDirected Then
            '* Add the new edge to the end of the target node in list
            TargetNode.AddInEdge(objEdge1)
        Else
            '* Add the new edge to the end of the neighbour list of the target node
            TargetNode.AddOutEdge(objEdge1)
        End If

        '* Store the edge in the edge list
        mobjEdgeList.InsertLast(objEdge1)

        '* If the client is storing any information with the Edge then store it
        If Not IsNothing(EdgeData) Then
            If IsReference(EdgeData) Then
                mobjEdgeMap(objEdge1) = EdgeData
            Else

                mobjEdgeMap(objEdge1) = EdgeData

            End If

        End If

        '* Set return value
        CreateEdge2 = objEdge1
        Exit Function

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CreateEdge2")
        TheErrorManager.ReRaiseSavedErr()
    End Function

    '***Purpose: Purpose: Create a new Edge
    Public Function CreateEdge3(ByRef SourceNode As GmpNode, ByRef TargetEdge As GmpEdge, Optional ByRef TargetPos As GmpGraphManager.GmpListPos = GmpGraphManager.GmpListPos.After, Optional ByRef EdgeData As Object = Nothing) As GmpEdge
        ' The new edge's target is TargetEdge's target. It is placed at TargetPos next to
        ' TargetEdge in that node's in-list, or in its neighbour list when undirected. The source
        ' end is appended.
        On Error GoTo Err_Renamed

        '* Remove faces
        Me.RemoveFaces()

        '* Is this a directed graph ?
        Dim objNode2 As GmpNode
        objNode2 = TargetEdge.Target
        If Not mblnDirected And SourceNode Is objNode2 Then

            '* No, can't insert self loops
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_CREATE_SELF_LOOP_IN_UNDIRECTED_GRAPH, strCOMPONENT_NAME)

        End If

        '* Increment edge index number
        mlngEdgeIndex = mlngEdgeIndex + 1

        '* Initialise edge object
        Dim objEdge1 As New GmpEdge

        objEdge1.Initialise(Me, SourceNode, objNode2)

        '* Add the edge to the edge lists of the source node
        SourceNode.AddOutEdge(objEdge1)

        If mblnDirected Then
            '* Add the edge to the edge lists of the target nodes
            '* Add the new edge to the end of the target node in list
            objNode2.AddInEdgeAt(objEdge1, TargetPos, TargetEdge)
        Else
            '* Add the new edge to the end of the neighbour list of the target node
            objNode2.AddOutEdgeAt(objEdge1, TargetPos, TargetEdge)
        End If

        '* Store the edge in the edge list
        mobjEdgeList.InsertLast(objEdge1)

        '* If the client is storing any information with the Edge then store it
        If Not IsNothing(EdgeData) Then
            If IsReference(EdgeData) Then
                mobjEdgeMap(objEdge1) = EdgeData
            Else

                mobjEdgeMap(objEdge1) = EdgeData

            End If

        End If

        '* Set return value
        CreateEdge3 = objEdge1
        Exit Function

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CreateEdge3")
        TheErrorManager.ReRaiseSavedErr()
    End Function


    '***Purpose: Purpose: Create a new Edge
    Public Function CreateEdge4(ByRef SourceEdge As GmpEdge, ByRef TargetEdge As GmpEdge, Optional ByRef SourcePos As GmpGraphManager.GmpListPos = GmpGraphManager.GmpListPos.After, Optional ByRef TargetPos As GmpGraphManager.GmpListPos = GmpGraphManager.GmpListPos.After, Optional ByRef EdgeData As Object = Nothing) As GmpEdge
        ' Both ends are placed: the source next to SourceEdge, the target next to TargetEdge. Each
        ' end node is taken from the matching edge.
        On Error GoTo Err_Renamed

        '* Remove faces
        Me.RemoveFaces()

        '* Is this a directed graph ?
        Dim objNode1 As GmpNode
        Dim objNode2 As GmpNode
        objNode1 = SourceEdge.Source
        objNode2 = TargetEdge.Target
        If Not mblnDirected And objNode1 Is objNode2 Then

            '* No, can't insert self loops
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_CREATE_SELF_LOOP_IN_UNDIRECTED_GRAPH, strCOMPONENT_NAME)

        End If

        '* Increment edge index number
        mlngEdgeIndex = mlngEdgeIndex + 1

        '* Initialise edge object
        Dim objEdge1 As New GmpEdge
        objEdge1.Initialise(Me, objNode1, objNode2)

        '* Add the edge to the edge lists of the source node
        objNode1.AddOutEdgeAt(objEdge1, SourcePos, SourceEdge)

        If mblnDirected Then
            '* Add the edge to the edge lists of the target nodes
            '* Add the new edge to the end of the target node in list
            objNode2.AddInEdgeAt(objEdge1, TargetPos, TargetEdge)
        Else
            '* Add the new edge to the end of the neighbour list of the target node
            objNode2.AddOutEdgeAt(objEdge1, TargetPos, TargetEdge)
        End If

        '* Store the edge in the edge list
        mobjEdgeList.InsertLast(objEdge1)

        '* If the client is storing any information with the Edge then store it
        If Not IsNothing(EdgeData) Then
            If IsReference(EdgeData) Then
                mobjEdgeMap(objEdge1) = EdgeData
            Else

                mobjEdgeMap(objEdge1) = EdgeData

            End If

        End If

        '* Set return value
        CreateEdge4 = objEdge1
        Exit Function

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CreateEdge4")
        TheErrorManager.ReRaiseSavedErr()
    End Function

    '***Purpose: Split an edge of a map by inserting a new node
    Public Function SplitMapEdge(ByRef Edge As GmpEdge) As GmpEdge
        ' Splits Edge, which must have a reversal, by putting a new node N between its ends. Take
        ' Edge as S->T with reversal T->S. CreateEdge3 makes N->T, placed before Edge in T's
        ' in-list. CreateEdge2 makes T->N, placed before the reversal in T's out-list. These two
        ' become a reversal pair. Edge and its reversal are then moved so their positions sit next
        ' to the two new edges, and they are paired again. The function returns the new N->T edge.
        On Error GoTo Err_Renamed

        Dim objEdge1 As GmpEdge
        Dim objEdge2 As GmpEdge
        Dim objEdge3 As GmpEdge
        Dim objReversal1 As GmpEdge
        Dim objSource As GmpNode
        Dim objNewNode As GmpNode
        Dim objTarget As GmpNode

        '* Lock the face data while editing
        mblnFaceLock = mblnFaceData

        '* Note source and target nodes of edge
        objEdge1 = Edge
        objReversal1 = Edge.Reversal

        objSource = Edge.Source
        objTarget = Edge.Target

        '* Create new node to join old source and target
        objNewNode = Me.CreateNode()

        '* Create edges from old source to new node and from new node to old target
        objEdge3 = Me.CreateEdge3(objNewNode, objEdge1, GmpGraphManager.GmpListPos.Before)
        ' The reversal is read into objReversal1 before any edits, because the moves below change
        ' which edges meet at T.
        objEdge2 = Me.CreateEdge2(objReversal1, objNewNode, GmpGraphManager.GmpListPos.Before)

        '* Set reversals on the two new edges
        Me.SetReversal(objEdge3, objEdge2)

        '* Move the old reversal to the end of the edge list in the target
        Me.MoveEdge4(objEdge1, objEdge1, objEdge2, GmpGraphManager.GmpListPos.After, GmpGraphManager.GmpListPos.Before)

        '* Move the new edge (old reversal) to the beginning of the edge list in the source
        Me.MoveEdge4(objReversal1, objEdge3, objReversal1, GmpGraphManager.GmpListPos.Before, GmpGraphManager.GmpListPos.After)

        '* Set the new edge as the sources replace
        Me.SetReversal(objEdge1, objReversal1)

        '* If we are maintaing face data then
        If mblnFaceData Then

            '* Initailise the "new" faces
            objEdge1.AdjFace.Initialise(objEdge1)
            ' The face lock is copied from mblnFaceData at the start. While it is set, the
            ' RemoveFaces calls made by CreateNode, CreateEdge2, CreateEdge3, SetReversal and
            ' MoveEdge4 leave the faces in place. The faces of the two moved edges are then
            ' re-based on those edges.
            objReversal1.AdjFace.Initialise(objReversal1)

        End If

        '* Set the return value
        SplitMapEdge = objEdge3
        mblnFaceLock = False
        Exit Function

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SplitMapEdge")
        mblnFaceLock = False
        TheErrorManager.ReRaiseSavedErr()

    End Function

    '***Purpose: Delete a Edge
    Public Sub DeleteEdge(ByRef Edge As GmpEdge)
        ' Source and Target are read from the edge before TearDown, so the teardown comes last.
        ' The map entry is removed so the data does not outlive the edge.
        On Error GoTo Err_Renamed

        '* Remove faces
        Me.RemoveFaces()

        '* Clear any reversal
        Me.ClearReversal(Edge)

        '* Remove the edge from the source and target nodes
        Edge.Source.RemoveEdge(Edge)
        Edge.Target.RemoveEdge(Edge)

        '* Remove the edge from the edge store
        mobjEdgeMap.Remove(Edge)
        mobjEdgeList.Remove(Edge)

        '* Tear down the edge
        Edge.TearDown()

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DeleteEdge")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Delete a list of Edges
    Public Sub DeleteEdges(ByRef EdgeList As GmpEdgeList)
        On Error GoTo Err_Renamed

        Dim objEdge As GmpEdge

        '* Remove all edges in the list
        For Each objEdge In EdgeList
            ' The caller's list is emptied once every edge in it is deleted.
            DeleteEdge(objEdge)
        Next objEdge

        '* Empty the edge list
        EdgeList.Clear()

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DeleteEdges")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Delete all Edges
    Public Sub DeleteAllEdges()
        On Error GoTo Err_Renamed

        Do While mobjEdgeList.Count > 0
            Me.DeleteEdge(mobjEdgeList.First)
        Loop

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DeleteAllEdges")
        TheErrorManager.ReRaiseSavedErr()
    End Sub


    '***Purpose: Reverse an Edge
    Public Sub ReverseEdge(ByRef Edge As GmpEdge)
        ' Face data is dropped before the edge changes direction.
        On Error GoTo Err_Renamed

        '* Remove faces
        Me.RemoveFaces()

        Edge.ReverseEdge()

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReverseEdge")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Reverse a list of Edges
    Public Sub ReverseEdges(ByRef EdgeList As GmpEdgeList)
        On Error GoTo Err_Renamed

        Dim objEdge As GmpEdge

        '* Reverse all Edges
        For Each objEdge In EdgeList
            Call ReverseEdge(objEdge)
        Next objEdge

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReverseEdges")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Reverse all Edges
    Public Sub ReverseAllEdges()
        On Error GoTo Err_Renamed

        Call ReverseEdges(mobjEdgeList)

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReverseAllEdges")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Move an edge between nodes
    Public Sub MoveEdge(ByRef Edge As GmpEdge, ByRef NewSource As GmpNode, ByRef NewTarget As GmpNode)
        On Error GoTo Err_Renamed

        '* Remove faces
        Me.RemoveFaces()

        Edge.MoveEdge(NewSource, NewTarget)

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveEdge")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Move an edge between nodes, with a custom position in the new source list
    Public Sub MoveEdge2(ByRef Edge As GmpEdge, ByRef SourceEdge As GmpEdge, ByRef TargetNode As GmpNode, Optional ByRef SourcePos As GmpGraphManager.GmpListPos = GmpGraphManager.GmpListPos.After)
        On Error GoTo Err_Renamed

        '* Remove faces
        Me.RemoveFaces()

        Edge.MoveEdge2(SourceEdge, TargetNode, SourcePos)

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveEdge2")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Move an edge between nodes, with a custom position in the new target list
    Public Sub MoveEdge3(ByRef Edge As GmpEdge, ByRef SourceNode As GmpNode, ByRef TargetEdge As GmpEdge, Optional ByRef TargetPos As GmpGraphManager.GmpListPos = GmpGraphManager.GmpListPos.After)
        On Error GoTo Err_Renamed

        '* Remove faces
        Me.RemoveFaces()

        Edge.MoveEdge3(SourceNode, TargetEdge, TargetPos)

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveEdge3")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Move an edge between nodes, with custom positions in the new source and target lists
    Public Sub MoveEdge4(ByRef Edge As GmpEdge, ByRef SourceEdge As GmpEdge, ByRef TargetEdge As GmpEdge, Optional ByRef SourcePos As GmpGraphManager.GmpListPos = GmpGraphManager.GmpListPos.After, Optional ByRef TargetPos As GmpGraphManager.GmpListPos = GmpGraphManager.GmpListPos.After)
        On Error GoTo Err_Renamed

        '* Remove faces
        Me.RemoveFaces()

        Edge.MoveEdge4(SourceEdge, TargetEdge, SourcePos, TargetPos)

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MoveEdge4")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Sort the edge list
    Public Sub SortEdges(Optional ByVal CompareEdges As CustomCompare = Nothing, Optional ByRef Reverse As Boolean = False)
        ' The graph's edge list and every visible node's lists are sorted with the same comparer,
        ' so the orders agree. Hidden nodes are not re-sorted.
        On Error GoTo Err_Renamed

        Dim objNode As GmpNode

        '* Reorder the edge list
        mobjEdgeList.Sort(CompareEdges, Reverse)

        '* Reorder the edge lists in each node
        For Each objNode In mobjNodeList
            Call objNode.SortEdges(CompareEdges, Reverse)
        Next objNode

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SortEdges")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Order the edge list according to values in a map
    Public Sub OrderEdges(ByRef EdgeMap As GmpEdgeMap, Optional ByRef Reverse As Boolean = False)
        On Error GoTo Err_Renamed

        Dim objNode As GmpNode

        '* Reorder the edge list
        mobjEdgeList.Order(EdgeMap, Reverse)

        '* Reorder the edge lists in each node
        For Each objNode In mobjNodeList
            Call objNode.OrderEdges(EdgeMap, Reverse)
        Next objNode

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OrderEdges")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Find an edge joining two nodes
    Public Function FindEdge(ByRef NodeA As GmpNode, ByRef NodeB As GmpNode, Optional ByRef AnyEdge As Boolean = False) As GmpEdge
        ' Scans whichever candidate list is shorter. For example, if A has 10 out-edges and B has
        ' 2 in-edges, only B's 2 in-edges are checked. When the degrees are equal, the second list
        ' is the one scanned. In a directed graph only A->B is looked for, unless AnyEdge also
        ' allows B->A. Returns Nothing when no edge is found.
        On Error GoTo Err_Renamed

        Dim objEdge As GmpEdge

        FindEdge = Nothing

        If mblnDirected Then

            If NodeA.OutDegree < NodeB.InDegree Then

                For Each objEdge In NodeA.OutEdges
                    If objEdge.Target Is NodeB Then

                        Return objEdge

                    End If
                Next objEdge

            Else

                For Each objEdge In NodeB.InEdges
                    If objEdge.Source Is NodeA Then

                        Return objEdge

                    End If
                Next objEdge

            End If

            If AnyEdge Then

                '* Consider edges with end points on the adjacent nodes
                If NodeB.OutDegree < NodeA.InDegree Then

                    For Each objEdge In NodeB.OutEdges
                        If objEdge.Target Is NodeA Then

                            Return objEdge

                        End If
                    Next objEdge

                Else

                    For Each objEdge In NodeA.InEdges
                        If objEdge.Source Is NodeB Then

                            Return objEdge

                        End If
                    Next objEdge

                End If

            End If

        Else

            If NodeA.OutDegree < NodeB.OutDegree Then
                For Each objEdge In NodeA.OutEdges
                    If objEdge(NodeA) Is NodeB Then

                        Return objEdge

                    End If
                Next objEdge
            Else

                For Each objEdge In NodeB.OutEdges
                    If objEdge(NodeB) Is NodeA Then

                        Return objEdge

                    End If
                Next objEdge
            End If

        End If

        FindEdge = Nothing
        Exit Function

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FindEdge")
        TheErrorManager.ReRaiseSavedErr()
    End Function

    '***Purpose: Make graph directed
    Public Sub MakeDirected()
        ' Clearing reversals goes through ClearReversal, which also drops any face data when there
        ' are edges.
        On Error GoTo Err_Renamed

        Dim objNode As GmpNode

        If Not mblnDirected Then

            '* Make all reversals undefined
            Me.ClearAllReversals()

            '* Go through each of the nodes in turn, removing the parallel lists into separate in and out lists
            For Each objNode In mobjNodeList
                objNode.MakeDirected()
            Next objNode

            '* End of processing, change directed flag
            mblnDirected = True

        End If

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeDirected")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Make graph undirected
    Public Sub MakeUnDirected()
        On Error GoTo Err_Renamed

        Dim objNode As GmpNode

        ' Reversals are cleared before the lists are merged, because an undirected graph cannot
        ' hold them.
        If mblnDirected Then

            '* Remove faces
            Me.RemoveFaces()

            '* Make all reversals undefined
            Me.ClearAllReversals()

            '* Go through each of the nodes in turn, merging the separate in and out lists into a single neighbour list
            For Each objNode In mobjNodeList
                objNode.MakeUnDirected()
            Next objNode

            '* End of processing, change directed flag
            mblnDirected = False

        End If

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MakeUnDirected")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    ''' <summary>
    ''' Same as the typed overload, for Object-typed values. DirectCast raises InvalidCastException
    ''' for anything that is not a GmpEdge.
    ''' </summary>
    Public Sub SetReversal(ByVal Edge As Object, ByVal RevEdge As Object)
        Call SetReversal(DirectCast(Edge, GmpEdge), DirectCast(RevEdge, GmpEdge))
    End Sub
    '***Purpose: Set a reversal
    Public Sub SetReversal(ByVal Edge As GmpEdge, ByVal RevEdge As GmpEdge)
        ' RevEdge must run opposite to Edge: for S->T it must be T->S. It must also be a different
        ' edge, which is what rejects a self loop paired with itself. Reversals exist only in
        ' directed graphs; an undirected graph raises error 5040.
        On Error GoTo Err_Renamed

        '* Remove faces
        Me.RemoveFaces()

        '* Check that this is not an undirected graph
        If Not mblnDirected Then

            '* Cannot define edge reversals in an undirected graph
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_SET_REVERSALS_IN_UNDIRECTED_GRAPH, strCOMPONENT_NAME)

            Exit Sub

        End If

        '* Check this is a valid reversal
        If (Edge.Source Is RevEdge.Target) And (Edge.Target Is RevEdge.Source) And Not (Edge Is RevEdge) Then

            '* Set both reversals (first clear any existing reversals on the two edges)
            Me.ClearReversal(Edge)
            ' Existing pairs on both edges are cleared before the new pair is set, so no third
            ' edge still points at either one. For example, with A<->B and C<->D paired,
            ' SetReversal(A, D) leaves B and C unpaired.
            Me.ClearReversal(RevEdge)
            Edge.Reversal = RevEdge
            RevEdge.Reversal = Edge

        Else

            '* This is not an edge reversal
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_INCONSISTENT_REVERSAL_EDGES, strCOMPONENT_NAME)

            Exit Sub

        End If

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SetReversal")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Clear any reversal on the given edge
    Public Sub ClearReversal(ByRef Edge As GmpEdge)
        ' Both sides of the pair are cleared. An edge with no reversal is left as it is.
        On Error GoTo Err_Renamed

        '* Declarations
        Dim objReversal As GmpEdge

        '* Remove faces
        Me.RemoveFaces()

        '* Clear any reversal on the given edge
        objReversal = Edge.Reversal
        If Not (objReversal Is Nothing) Then
            Edge.Reversal = Nothing
            objReversal.Reversal = Nothing
        End If

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ClearReversal")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Clear any reverses on the given edges
    Public Sub ClearReversals(ByRef EdgeList As GmpEdgeList)
        On Error GoTo Err_Renamed

        Dim objEdge As GmpEdge

        '* Clear any reversals on each in turn
        For Each objEdge In EdgeList
            ClearReversal(objEdge)
        Next objEdge

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ClearReversals")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Clear any revesals on the edges of the graph
    Public Sub ClearAllReversals()
        On Error GoTo Err_Renamed

        '* Remove reversals on all edges
        Call ClearReversals(mobjEdgeList)

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ClearAllReversals")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Hide a Edge
    Public Sub HideEdge(ByRef Edge As GmpEdge)
        ' The edge must be visible, otherwise error 5051 is raised. Its reversal link is dropped,
        ' but its map entry is kept so its data is still there after RestoreEdge.
        On Error GoTo Err_Renamed

        '* Check that the edge is in the graph
        If Not mobjEdgeList.Contains(Edge) Then

            '* Edge is not in this graph
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_HIDE_EDGE, strCOMPONENT_NAME)

            Exit Sub

        End If

        '* Remove faces
        Me.RemoveFaces()

        '* Clear any reversal
        Me.ClearReversal(Edge)

        '* Remove the edge from the source and target nodes
        Edge.Source.RemoveEdge(Edge)
        ' For a self loop, Source and Target are the same node, so RemoveEdge is called on it
        ' twice.
        Edge.Target.RemoveEdge(Edge)

        '* Remove the edge from the edge store
        mobjEdgeList.Remove(Edge)

        '* Add edge to hidden edge list
        mobjHiddenEdgeList.InsertLast(Edge)

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "HideEdge")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Hide a list of Edges
    Public Sub HideEdges(ByRef EdgeList As GmpEdgeList)
        On Error GoTo Err_Renamed

        Dim objEdge As GmpEdge
        For Each objEdge In EdgeList
            HideEdge(objEdge)
        Next objEdge

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "HideEdges")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    Public Function IsHiddenEdge(ByRef Edge As GmpEdge) As Boolean

        On Error GoTo Err_Renamed

        IsHiddenEdge = mobjHiddenEdgeList.Contains(Edge)

        Exit Function

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsHiddenEdge")
        TheErrorManager.ReRaiseSavedErr()
    End Function

    '***Purpose: Restore hidden edge
    Public Sub RestoreEdge(ByRef Edge As GmpEdge)
        ' Rules for restoring an edge. The edge must be hidden, otherwise error 5052 is raised.
        ' Both end nodes must be visible, which raises the same code 5052 if not. A self loop is
        ' refused with error 5039 if the graph has become undirected since the edge was hidden.
        ' The edge is appended to the ends of the node and edge lists, so its old position and its
        ' reversal are not brought back.
        On Error GoTo Err_Renamed

        '* Check that the edge is in the hidden edge list
        If Not Me.IsHiddenEdge(Edge) Then

            '* Edge is not in the hidden edge list
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_RESTORE_EDGE, strCOMPONENT_NAME)

            Exit Sub

        End If

        '* Check that the edge end nodes are visible
        If Me.IsHiddenNode(Edge.Source) Or Me.IsHiddenNode(Edge.Target) Then

            '* An end node of the edge is hidden
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_RESTORE_EDGE, strCOMPONENT_NAME)

            Exit Sub

        End If

        '* Check that the edge is not a self loop in an undirected graph
        If Not mblnDirected And Edge.IsSelfLoop Then

            '* Self loops are not allowed in an undirected graph
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_CANNOT_CREATE_SELF_LOOP_IN_UNDIRECTED_GRAPH, strCOMPONENT_NAME)

            Exit Sub

        End If

        '* Remove faces
        Me.RemoveFaces()

        '* Add the new edge to the edge lists of the source and target nodes
        If mblnDirected Then

            '*** Directed Graph Case
            '* Add the new edge to the end of the source node out list
            Edge.Source.AddOutEdge(Edge)
            '* Add the new edge to the end of the target node in list
            Edge.Target.AddInEdge(Edge)

        Else

            '*** Undirected Graph Case
            '* Add the new edge to the end of the neighbour list of the source node
            Edge.Source.AddOutEdge(Edge)
            '* Add the new edge to the end of the neighbour list of the target node
            Edge.Target.AddOutEdge(Edge)

        End If

        '* Add the edge to the edge list
        mobjEdgeList.InsertLast(Edge)

        '* Remove edge from hidden edge list
        mobjHiddenEdgeList.Remove(Edge)

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RestoreEdge")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Restore a list of hidden edges
    Public Sub RestoreEdges(ByRef EdgeList As GmpEdgeList)
        On Error GoTo Err_Renamed

        Dim objEdge As GmpEdge

        For Each objEdge In EdgeList
            RestoreEdge(objEdge)
        Next objEdge

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RestoreEdges")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Restore all hidden edges
    Public Sub RestoreAllEdges()
        On Error GoTo Err_Renamed

        ' Restore hidden nodes before calling this, because an edge with a hidden end raises error
        ' 5052.
        Do While mobjHiddenEdgeList.Count > 0
            Me.RestoreEdge(mobjHiddenEdgeList.First)
        Loop

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RestoreAllEdges")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

#End Region

#Region "Methods - Faces"

    '***Purpose: Compute the face data from scratch
    Public Sub ComputeFaces()
        ' Builds the faces only when none are held, so a second call does nothing. The graph must
        ' pass IsMap, otherwise error 5042 is raised. FaceIndex is not reset, so it keeps counting
        ' across rebuilds.
        On Error GoTo Err_Renamed

        Dim objStartEdge As GmpEdge
        Dim objFace As GmpFace

        '* If we are already maintaining a face list then
        If mblnFaceData Then

            '* No need to do anything
            Exit Sub

        End If

        '* Check again that the graph is a map
        If Not (IsMap(Me)) Then

            '* Graph is not a map
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_GRAPH_IS_NOT_A_MAP, strCOMPONENT_NAME)

        End If

        '* Initilise new face list and add each face to the list
        For Each objStartEdge In mobjEdgeList

            '* Check that currentely we do not belong to a face otherwise
            '* WExtract the face and mark the edge as done
            If (objStartEdge.AdjFace Is Nothing) Then

                ' An edge already given a face by an earlier face's walk is skipped, so each face
                ' cycle is created once.
                objFace = Me.CreateFace(objStartEdge)

            End If

        Next objStartEdge

        '* Mark the face data as valid
        mblnFaceData = True

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ComputeFaces")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Set up a face a add the face to the graph's face list
    Private Function CreateFace(ByRef objFirstEdge As GmpEdge, Optional ByRef FaceData As Object = Nothing) As GmpFace
        ' Increments FaceIndex and appends the face. Nothing given as FaceData leaves no map
        ' entry.
        On Error GoTo Err_Renamed

        Dim objFace As GmpFace

        '* Increment the face counter
        mlngFaceIndex = mlngFaceIndex + 1

        '* Set up the new face object
        objFace = New GmpFace
        objFace.Initialise(objFirstEdge)

        '* Add the point to the face list
        mobjFaceList.InsertLast(objFace)

        '* If the client is storing any information with the face then store it
        If Not IsNothing(FaceData) Then

            If IsReference(FaceData) Then
                mobjFaceMap(objFace) = FaceData
            Else
                mobjFaceMap(objFace) = FaceData
            End If

        End If

        '* Set return value
        CreateFace = objFace
        Exit Function

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CreateFace")
        TheErrorManager.ReRaiseSavedErr()
    End Function


    '***Purpose: Remove all faces = setup faces from scratch
    Private Sub RemoveFaces()
        ' Drops all face data. It does nothing when no faces have been computed, or while
        ' SplitMapEdge or SplitFace hold the lock. Every member that removes an edge from
        ' mobjEdgeList calls this first, while the edge is still in the list. That way no hidden
        ' or deleted edge keeps an AdjFace.
        On Error GoTo Err_Renamed

        Dim objFace As GmpFace
        Dim objEdge As GmpEdge

        '* If we are not "maintaining" faces or if we are currently "unavailable" exit
        If Not mblnFaceData Or mblnFaceLock Then

            '* Do not remove the faces as they have not yet been computed or we are currenetly working on a face complete operation
            Exit Sub

        End If

        '* Mark face info as unavailable
        '* Remove all references to the face list from the edges
        For Each objEdge In mobjEdgeList
            ' Edge references to faces are cleared before the faces are torn down, so no edge
            ' points at a torn-down face.
            objEdge.AdjFace = Nothing
        Next objEdge

        '* Remove the face map
        mobjFaceMap.Clear()

        '* Remove all faces from the edge list (tear down the faces)
        For Each objFace In mobjFaceList
            objFace.TearDown()
        Next objFace

        '* Remove all faces from the face list
        mobjFaceList.Clear()

        '* Take off the available tag
        mblnFaceData = False

        Exit Sub

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RemoveFaces")
        TheErrorManager.ReRaiseSavedErr()
    End Sub

    '***Purpose: Split a face into two faces by inserting a new edge between the two edges provided
    Public Function SplitFace(ByRef Edge1 As GmpEdge, ByRef Edge2 As GmpEdge) As GmpEdge
        ' Adds a pair of reversal edges inside one face and, when face data is kept, splits that
        ' face into two. objEdge1 runs from Edge1's source to Edge2's source and is placed after
        ' Edge1 in that node's out-list. objEdge2 runs back the other way. For example, Edge1 A->B
        ' and Edge2 C->D give A->C and C->A. The two edges must be on the same face cycle,
        ' otherwise error 5045 is raised. SetReversal limits this to directed graphs.
        On Error GoTo Err_Renamed

        Dim objFace As GmpFace
        Dim objEdge1 As GmpEdge
        Dim objEdge2 As GmpEdge

        '* Lock the face data while editing
        mblnFaceLock = mblnFaceData

        '* Get Source and target nodes
        '* Are the two edges in the same face ?
        If Not Me.SameFaceCycle(Edge1, Edge2) Then
            '* Split face cornot join edges in two different face cycles
            Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_INVALID_SPLIT_EDGES, strCOMPONENT_NAME)

        End If

        '* Create two new edges in the graph, one joining the end of edge1 to the start of edge2
        '* The other joining the end of edge2 to the start of edge1
        objEdge1 = Me.CreateEdge2(Edge1, Edge2.Source)
        objEdge2 = Me.CreateEdge2(Edge2, Edge1.Source)

        '* Set the reversal of one to the other
        Me.SetReversal(objEdge1, objEdge2)

        ' The old face is re-based on objEdge2 and a new face is built from objEdge1. Because
        ' faces are locked, the face list is kept and extended rather than rebuilt.
        If mblnFaceData Then

            '* Edge1.Face is the parent face
            '* Set objEdge1 to be the base edge for the parent face
            Edge1.AdjFace.Initialise(objEdge2)

            '* Create a new face and set base edge as edge 1
            objFace = Me.CreateFace(objEdge1)

        End If

        '* Return the new edge joining the two end points, may be used by client
        '* to switch nodes
        SplitFace = objEdge1
        mblnFaceLock = False

        Exit Function

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SplitFace")
        mblnFaceLock = False
        TheErrorManager.ReRaiseSavedErr()
    End Function

    '***Purpose: Returns True if two edges appear in the same cycle of edges
    Private Function SameFaceCycle(ByRef objEdge1 As GmpEdge, ByRef objEdge2 As GmpEdge) As Boolean
        On Error GoTo Err_Renamed

        Dim objEdgeNext As GmpEdge

        '* Check we can find each edge in the cycle of the otherone
        '* If we have face data then
        If mblnFaceData Then
            '* Check for same face pointer
            SameFaceCycle = (objEdge1.AdjFace Is objEdge2.AdjFace)
        Else

            '* Check successive nodes in the face cycle for a matching node
            objEdgeNext = objEdge1
            ' Without face data, the face cycle is walked from objEdge1 through FaceCycleSucc
            ' until it comes back to objEdge1. The test runs before the first step, so Edge1 Is
            ' Edge2 returns True.
            Do
                If (objEdgeNext Is objEdge2) Then

                    Return True

                End If

                '* Step to the next face edge
                objEdgeNext = objEdgeNext.FaceCycleSucc

                '* If we have done a complete loop then exit
            Loop Until (objEdgeNext Is objEdge1)

            SameFaceCycle = False

        End If

        Exit Function

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SameFaceCycle")
        TheErrorManager.ReRaiseSavedErr()
    End Function

    '***Purpose: Join two adjacent faces by deleting the edges between the adjacent faces
    Public Function JoinFaces(ByRef Edge As GmpEdge) As GmpFace
        On Error GoTo Err_Renamed

        '* Lock the face data while editing
        mblnFaceLock = mblnFaceData

        '* Not implemented
        Call TheErrorManager.RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NOT_IMPLEMENTED, strCOMPONENT_NAME)

        mblnFaceLock = False

        Exit Function

Err_Renamed:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "JoinFaces")
        mblnFaceLock = False
        TheErrorManager.ReRaiseSavedErr()
    End Function

#End Region


End Class

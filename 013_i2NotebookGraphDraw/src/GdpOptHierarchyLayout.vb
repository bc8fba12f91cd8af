' Computes node positions and edge bends for a layered hierarchy and writes them into the layout
' it is given. DoLayout takes the graph copy from the hierarchy, places nodes within each rank by
' solving a network simplex problem (DoAssignCoordX), spaces the ranks apart from node heights and
' edge slopes (DoAssignCoordY), then copies node positions and dummy-node bends back onto the
' original graph (SaveLayout). The three steps must run in that order, since each reads arrays
' filled by the one before it. Node sizes are read from the layout during the run, so it must
' already hold them. Each member records any error under its own name and re-raises it.
Imports i2.Notebook.GraphPack
Imports Interop.GRAPHPACKUTILLib
Public Class GdpOptHierarchyLayout

Implements _IGdpHierarchyLayoutModule
'---------------------------------------------------------------------------
' Desc: This class implements a hierarchy layout module, it takes a
'   hierarchy object and returns a layout object
'
'---------------------------------------------------------------------------

  Private Const strCOMPONENT_NAME As String = "GdpOptHierarchyLayout"

Private mobjHierarchy As GdpHierarchy
Private mobjGraphCopy As GdpGraphCopy
''' <summary>
''' Copy graph that holds the layered nodes, including dummy nodes; its node Index values address
''' mlngNodeX.
''' </summary>
Private mobjGraph As GmpGraph
''' <summary>
''' Original graph; SaveLayout writes positions and bends only for its nodes and edges.
''' </summary>
Private mobjTheGraph As GmpGraph
''' <summary>
''' Target layout; it is written by SaveLayout and is also the source of node widths and heights
''' while coordinates are computed.
''' </summary>
Private mobjTheLayout As GdpLayout
Private mdblLayerSeparation As Double
Private mdblNodeSeparation As Double
Private menmJustification As GdpPublicEnums.GdpLayerJustification
Private menmOrientation As GdpPublicEnums.GdpHierarchyOrientation
''' <summary>
''' Derived from menmOrientation by the Orientation setter; True for TopToBottom and BottomToTop. It
''' decides whether widths and heights, and the two separations, are swapped.
''' </summary>
Private mblnAlignVertical As Boolean
Private mblnCurvedEdges As Boolean

Private Const PI As Double = 3.14159265358979
Private Const TWO_PI As Double = 2 * PI
Private Const PI_BY_TWO As Double = PI / 2

''' <summary>
''' Position of each copy-graph node along its rank, indexed by node Index; filled by
''' DoAssignCoordX.
''' </summary>
Private mlngNodeX() As Integer
''' <summary>
''' Rank line coordinate for each rank from 1 to MaxRank; element 0 is never written by
''' DoAssignCoordY.
''' </summary>
Private mlngRankY() As Integer

''' <summary>
''' Sets defaults matching a top-to-bottom layout. AlignVertical is set True directly here, so it
''' agrees with the TopToBottom orientation without going through the setter.
''' </summary>
Private Sub Class_Initialize_Renamed()
  On Error GoTo ErrLabel
  
  mobjHierarchy = Nothing
  mobjGraphCopy = Nothing
  mobjGraph = Nothing
  mobjTheGraph = Nothing
  mobjTheLayout = Nothing

  mdblLayerSeparation = 80
  mdblNodeSeparation = 80
  menmOrientation = GdpPublicEnums.GdpHierarchyOrientation.TopToBottom
  mblnAlignVertical = True
  menmJustification = GdpPublicEnums.GdpLayerJustification.Middle
  mblnCurvedEdges = False
  ' Gives both arrays a size before any layout runs; DoAssignCoordX and DoAssignCoordY redimension
  ' them for each graph.
  ReDim mlngNodeX(1)
  ReDim mlngRankY(1)

  Exit Sub

ErrLabel:
  ' Records the error with this component and member name, then re-raises it so the caller sees
  ' the failure; every member here follows this pattern.
  MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "Class_Initialize", False)
  MGlobals.TheErrorManager().ReRaiseSavedErr(False)
End Sub

Public Sub New()
  MyBase.New()
  Class_Initialize_Renamed()
End Sub

''' <summary>
''' Drops all object references and the coordinate arrays. Unlike the other members, an error here
''' is displayed rather than re-raised.
''' </summary>
Private Sub Class_Terminate_Renamed()
  On Error GoTo ErrLabel
  
  mobjHierarchy = Nothing
  mobjGraphCopy = Nothing
  mobjGraph = Nothing
  mobjTheGraph = Nothing
  mobjTheLayout = Nothing

  Erase mlngNodeX
  Erase mlngRankY

  Exit Sub

ErrLabel:
  MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "Class_Terminate", False)
  MGlobals.TheErrorManager().DisplaySavedErrAsException()
End Sub

''' <summary>
''' Interface entry point; it forwards to the public DoLayout so both routes run the same steps.
''' </summary>
Private Sub _IGdpHierarchyLayoutModule_DoLayout(ByRef Hierarchy As GdpHierarchy, _
  ByRef Layout As GdpLayout) Implements _IGdpHierarchyLayoutModule.DoLayout
  
  On Error GoTo ErrLabel

  DoLayout(Hierarchy, Layout)
  
  Exit Sub

ErrLabel:
  MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "IGdpHierarchyLayoutModule_DoLayout", False)
  MGlobals.TheErrorManager().ReRaiseSavedErr(False)
End Sub

''' <summary>
''' Returns the hierarchy stored by the last DoLayout call, or Nothing if none has run.
''' </summary>
Public ReadOnly Property Hierarchy() As GdpHierarchy
  Get
    On Error GoTo ErrLabel
    
    Hierarchy = mobjHierarchy

    Exit Property

ErrLabel:
    MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "Hierarchy(Get)", False)
    MGlobals.TheErrorManager().ReRaiseSavedErr(False)
  End Get
End Property

''' <summary>
''' Returns the layout object from the last DoLayout call; it is the same object the caller passed
''' in.
''' </summary>
Public ReadOnly Property Layout() As GdpLayout
  Get
    On Error GoTo ErrLabel
    
    Layout = mobjTheLayout

    Exit Property

ErrLabel:
    MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "Layout(Get)", False)
    MGlobals.TheErrorManager().ReRaiseSavedErr(False)
  End Get
End Property

Public Property LayerSeparation() As Double
  Get
    On Error GoTo ErrLabel
    
    LayerSeparation = mdblLayerSeparation

    Exit Property

ErrLabel:
    MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "LayerSeparation(Get)", False)
    MGlobals.TheErrorManager().ReRaiseSavedErr(False)
  End Get
  Set(ByVal dblLayerSeparation As Double)
    On Error GoTo ErrLabel
    
    mdblLayerSeparation = dblLayerSeparation

    Exit Property

ErrLabel:
    MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "LayerSeparation(Let)", False)
    MGlobals.TheErrorManager().ReRaiseSavedErr(False)
  End Set
End Property

Public Property NodeSeparation() As Double
  Get
    On Error GoTo ErrLabel
    
    NodeSeparation = mdblNodeSeparation

    Exit Property

ErrLabel:
    MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "NodeSeparation(Get)", False)
    MGlobals.TheErrorManager().ReRaiseSavedErr(False)
  End Get
  Set(ByVal dblNodeSeparation As Double)
    On Error GoTo ErrLabel
    
    mdblNodeSeparation = dblNodeSeparation

    Exit Property

ErrLabel:
    MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "NodeSeparation(Let)", False)
    MGlobals.TheErrorManager().ReRaiseSavedErr(False)
  End Set
End Property

Public Property Orientation() As GdpPublicEnums.GdpHierarchyOrientation
  Get
    On Error GoTo ErrLabel
    
    Orientation = menmOrientation

    Exit Property

ErrLabel:
    MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "Orientation(Get)", False)
    MGlobals.TheErrorManager().ReRaiseSavedErr(False)
  End Get
  Set(ByVal HierarchyOrientation As GdpPublicEnums.GdpHierarchyOrientation)
    On Error GoTo ErrLabel
    
    menmOrientation = HierarchyOrientation
    ' Any orientation other than the two vertical ones makes the layout horizontal, so later size
    ' and separation reads are swapped.
    mblnAlignVertical = ((menmOrientation = GdpPublicEnums.GdpHierarchyOrientation.TopToBottom) Or (menmOrientation = GdpPublicEnums.GdpHierarchyOrientation.BottomToTop))

    Exit Property

ErrLabel:
    MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "Orientation(Let)", False)
    MGlobals.TheErrorManager().ReRaiseSavedErr(False)
  End Set
End Property

Public Property Justification() As GdpPublicEnums.GdpLayerJustification
  Get
    On Error GoTo ErrLabel
    
    Justification = menmJustification

    Exit Property

ErrLabel:
    MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "Justification(Get)", False)
    MGlobals.TheErrorManager().ReRaiseSavedErr(False)
  End Get
  Set(ByVal LayerJustification As GdpPublicEnums.GdpLayerJustification)
    On Error GoTo ErrLabel

    menmJustification = LayerJustification

    Exit Property

ErrLabel:
    MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "Justification(Let)", False)
    MGlobals.TheErrorManager().ReRaiseSavedErr(False)
  End Set
End Property

Public Property CurvedEdges() As Boolean
  Get
    On Error GoTo ErrLabel

    CurvedEdges = mblnCurvedEdges

    Exit Property

ErrLabel:
    MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "CurvedEdges(Get)", False)
    MGlobals.TheErrorManager().ReRaiseSavedErr(False)
  End Get
  Set(ByVal HierarchyCurvedEdges As Boolean)
    On Error GoTo ErrLabel

    mblnCurvedEdges = HierarchyCurvedEdges

    Exit Property

ErrLabel:
    MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "CurvedEdges(Let)", False)
    MGlobals.TheErrorManager().ReRaiseSavedErr(False)
  End Set
End Property

''' <summary>
''' Gap between ranks in internal units. In horizontal orientations it returns the NodeSeparation
''' value instead, because the axes are swapped. CInt rounds the Double value.
''' </summary>
Private ReadOnly Property LayerSep() As Integer
  Get
    On Error GoTo ErrLabel
    
    If mblnAlignVertical Then
      LayerSep = CInt(mdblLayerSeparation)
    Else
      LayerSep = CInt(mdblNodeSeparation)
    End If

    Exit Property

ErrLabel:
    MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "LayerSep(Get)", False)
    MGlobals.TheErrorManager().ReRaiseSavedErr(False)
  End Get
End Property

''' <summary>
''' Minimum gap between neighbours in a rank; it is swapped with LayerSeparation in horizontal
''' orientations in the same way as LayerSep.
''' </summary>
Private ReadOnly Property NodeSep() As Integer
  Get
    On Error GoTo ErrLabel
    If mblnAlignVertical Then
      NodeSep = CInt(mdblNodeSeparation)
    Else
      NodeSep = CInt(mdblLayerSeparation)
    End If

    Exit Property

ErrLabel:
    MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "NodeSep(Get)", False)
    MGlobals.TheErrorManager().ReRaiseSavedErr(False)
  End Get
End Property

Private ReadOnly Property IsDummyNode(ByVal objNode As GmpNode) As Boolean
  Get
    On Error GoTo ErrLabel
    
    IsDummyNode = mobjGraphCopy.IsDummyNode(objNode)

    Exit Property

ErrLabel:
    MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "IsDummyNode(Get)", False)
    MGlobals.TheErrorManager().ReRaiseSavedErr(False)
  End Get
End Property

Private ReadOnly Property IsCrossNode(ByVal objNode As GmpNode) As Boolean
  Get
    On Error GoTo ErrLabel
    
    IsCrossNode = (mobjGraphCopy.IsDummyNode(objNode) And (objNode.OutDegree = 4))

    Exit Property

ErrLabel:
    MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "IsCrossNode(Get)", False)
    MGlobals.TheErrorManager().ReRaiseSavedErr(False)
  End Get
End Property

''' <summary>
''' Smallest centre-to-centre gap from node A to its right neighbour B: A's index-2 width, plus the
''' separation, plus B's index-1 width. For example, 20 + 80 + 15 gives 115.
''' </summary>
Private ReadOnly Property NodeRho(ByVal objNodeA As GmpNode, ByVal objNodeB As GmpNode) As Integer
  Get
    On Error GoTo ErrLabel
    
    NodeRho = NodeWidth(objNodeA, 2) + NodeSep + NodeWidth(objNodeB, 1)

    Exit Property

ErrLabel:
    MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "NodeRho(Get)", False)
    MGlobals.TheErrorManager().ReRaiseSavedErr(False)
  End Get
End Property

''' <summary>
''' Cost weight for an edge's horizontal stretch: 1 between real nodes, 2 when one end is a dummy
''' node, and 8 when both ends are. This pulls chains of dummy nodes straighter than ordinary edges.
''' </summary>
Private ReadOnly Property EdgeOmega(ByVal objEdge As GmpEdge) As Integer
  Get
    On Error GoTo ErrLabel

    Dim objNodeSource As GmpNode
    Dim objNodeTarget As GmpNode
    Dim blnIsDummySource As Boolean
    Dim blnIsDummyTarget As Boolean
      
    objNodeSource = objEdge.Source
    objNodeTarget = objEdge.Target

    blnIsDummySource = IsDummyNode(objNodeSource)
    blnIsDummyTarget = IsDummyNode(objNodeTarget)
      
    If blnIsDummySource Then
      If blnIsDummyTarget Then
        EdgeOmega = 8
      Else
        EdgeOmega = 2
      End If
    Else
      If blnIsDummyTarget Then
        EdgeOmega = 2
      Else
        EdgeOmega = 1
      End If
    End If

    Exit Property

ErrLabel:
    MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "EdgeOmega(Get)", False)
    MGlobals.TheErrorManager().ReRaiseSavedErr(False)
  End Get
End Property

''' <summary>
''' Extent of a node along its rank. Index 1 and 2 select parts of the size as stored in the layout.
''' In horizontal orientations it reads the layout height, so the result always runs along the rank
''' axis.
''' </summary>
Private ReadOnly Property NodeWidth(ByVal objNode As GmpNode, _
           Optional ByVal i As Integer = 0) As Integer
  Get
    On Error GoTo ErrLabel
    
    Dim objNodeCopy As GmpNode
      
    objNodeCopy = mobjGraphCopy(objNode)
    ' A node that the graph copy maps to Nothing has no entry in the layout, so it takes up no
    ' space.
    If (objNodeCopy Is Nothing) Then
      NodeWidth = 0
      Exit Property
    End If
    If mblnAlignVertical Then
      NodeWidth = CInt(mobjTheLayout.NodeWidth(objNodeCopy, i))
    Else
      NodeWidth = CInt(mobjTheLayout.NodeHeight(objNodeCopy, i))
    End If

    Exit Property

ErrLabel:
    MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "NodeWidth(Get)", False)
    MGlobals.TheErrorManager().ReRaiseSavedErr(False)
  End Get
End Property

''' <summary>
''' Extent of a node across its rank, which is the counterpart of NodeWidth. It reads the layout
''' width instead of the height in horizontal orientations.
''' </summary>
Private ReadOnly Property NodeHeight(ByVal objNode As GmpNode, _
           Optional ByVal i As Integer = 0) As Integer
  Get
    On Error GoTo ErrLabel
    
    Dim objNodeCopy As GmpNode
      
    objNodeCopy = mobjGraphCopy(objNode)
    If (objNodeCopy Is Nothing) Then
      NodeHeight = 0
      Exit Property
    End If
    If mblnAlignVertical Then
      NodeHeight = CInt(mobjTheLayout.NodeHeight(objNodeCopy, i))
    Else
      NodeHeight = CInt(mobjTheLayout.NodeWidth(objNodeCopy, i))
    End If

    Exit Property

ErrLabel:
    MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "NodeHeight(Get)", False)
    MGlobals.TheErrorManager().ReRaiseSavedErr(False)
  End Get
End Property

''' <summary>
''' Valid only after DoAssignCoordX has filled mlngNodeX for the current graph.
''' </summary>
Private ReadOnly Property NodeCoordX(ByVal objNode As GmpNode) As Integer
  Get
    On Error GoTo ErrLabel
    
    NodeCoordX = mlngNodeX(objNode.Index)

    Exit Property

ErrLabel:
    MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "NodeCoordX(Get)", False)
    MGlobals.TheErrorManager().ReRaiseSavedErr(False)
  End Get
End Property

''' <summary>
''' Node position across ranks, derived from its rank line. Top shifts the node back by its index-2
''' height, Bottom shifts it forward by its index-1 height, and Middle leaves it on the line. Any
''' other justification value returns 0.
''' </summary>
Private ReadOnly Property NodeCoordY(ByVal objNode As GmpNode) As Integer
  Get
    On Error GoTo ErrLabel
    
    Dim lngRank As Integer
    Dim lngRankCoordY As Integer
      
    lngRank = mobjHierarchy.NodeRank(objNode)
    lngRankCoordY = mlngRankY(lngRank)
    If (menmJustification = GdpPublicEnums.GdpLayerJustification.Top) Then
      NodeCoordY = lngRankCoordY - NodeHeight(objNode, 2)
    ElseIf (menmJustification = GdpPublicEnums.GdpLayerJustification.Middle) Then
      NodeCoordY = lngRankCoordY
    ElseIf (menmJustification = GdpPublicEnums.GdpLayerJustification.Bottom) Then
      NodeCoordY = lngRankCoordY + NodeHeight(objNode, 1)
    End If

    Exit Property

ErrLabel:
    MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "NodeCoordY(Get)", False)
    MGlobals.TheErrorManager().ReRaiseSavedErr(False)
  End Get
End Property

''' <summary>
''' Lays out the hierarchy into Layout. The layout must already hold node sizes, because the
''' coordinate steps read them. The references are stored before the steps run because every helper
''' reads them from fields.
''' </summary>
Public Sub DoLayout(ByRef Hierarchy As GdpHierarchy, _
           ByRef Layout As GdpLayout)

  On Error GoTo ErrLabel
  
  mobjHierarchy = Hierarchy

  mobjGraphCopy = mobjHierarchy.GraphCopy
  mobjGraph = mobjGraphCopy.CopyGraph
  mobjTheGraph = mobjGraphCopy.OriginalGraph
  mobjTheLayout = Layout

  ' The order is required: DoAssignCoordY reads mlngNodeX, and SaveLayout reads both coordinate
  ' arrays.
  DoAssignCoordX()
  DoAssignCoordY()
  SaveLayout()
  
  Exit Sub

ErrLabel:
  MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "DoLayout", False)
  MGlobals.TheErrorManager().ReRaiseSavedErr(False)
End Sub

''' <summary>
''' Builds an auxiliary network for the engine and takes each node's resulting rank as its position
''' in the rank. Neighbours in a layer are joined by arcs with weight 0 and a spacing delta. Each
''' edge gets an extra node with weighted arcs to both of its ends, so the engine's minimum cost
''' keeps connected nodes close.
''' </summary>
Private Sub DoAssignCoordX()
  On Error GoTo ErrLabel
  
  Dim objNetSimplex As NetworkSimplexEngine
  Dim lngMaxRank As Integer
  Dim lngNodeCount As Integer
  Dim lngArcCount As Integer
  Dim lngArcIndex As Integer
  Dim lngIndexSource As Integer
  Dim lngIndexTarget As Integer
  Dim lngNodeIndex As Integer
  Dim lngOmega As Integer
  Dim lngDelta As Integer
  Dim lngOptimumCost As Integer
  Dim lngLayer As Integer
  Dim lngNodeCount2 As Integer
  Dim i As Integer
  Dim objEdge As GmpEdge
  Dim objLayer As GdpLayer
  Dim objNode As GmpNode
  Dim objNodeSource As GmpNode
  Dim objNodeTarget As GmpNode
  Dim alngTempNode() As Integer
 
    
  lngMaxRank = mobjHierarchy.MaxRank

  lngNodeCount = mobjGraph.NodeCount + mobjGraph.EdgeCount
  ' The counts cover one extra node per edge, and arcs equal to two per edge plus n-1 per layer of
  ' n nodes. This matches when every node sits in one of MaxRank non-empty layers. For example,
  ' layers of 2 and 3 nodes with 4 edges give 9 nodes and 8+5-2 = 11 arcs.
  lngArcCount = (2 * mobjGraph.EdgeCount) + mobjGraph.NodeCount - lngMaxRank

  objNetSimplex = New NetworkSimplexEngine
  objNetSimplex.Initialise(lngNodeCount, lngArcCount)

  lngNodeIndex = 0
  ' Maps node Index to engine node numbers 1 to NodeCount. lngNodeIndex then continues past
  ' NodeCount, so the extra per-edge nodes are numbered after the real ones.
  ReDim alngTempNode(mobjGraph.NodeIndex)

  For Each objNode In mobjGraph.Nodes
    lngNodeIndex = lngNodeIndex + 1
    alngTempNode(objNode.Index) = lngNodeIndex
  Next

  lngArcIndex = 0
          
  For lngLayer = 1 To lngMaxRank
    objLayer = mobjHierarchy.Layer(lngLayer)
    lngNodeCount2 = objLayer.Length
    
    For i = 1 To lngNodeCount2
          
      objNodeSource = objLayer.Node(i)
      lngIndexSource = alngTempNode(objNodeSource.Index)
              
      ' Each node except the last in its layer gets an arc to its right neighbour, with the rho
      ' gap as delta, which keeps the layer order and spacing.
      If (i < lngNodeCount2) Then

        objNodeTarget = objLayer.Node(i + 1)
        lngIndexTarget = alngTempNode(objNodeTarget.Index)

        lngArcIndex = lngArcIndex + 1
        lngOmega = 0
        lngDelta = NodeRho(objNodeSource, objNodeTarget)
        objNetSimplex.AddArc(lngArcIndex, lngIndexSource, lngIndexTarget)
        objNetSimplex.ArcWeight(lngArcIndex) = lngOmega
        objNetSimplex.ArcDelta(lngArcIndex) = lngDelta

      End If

      For Each objEdge In objNodeSource.OutEdges

        objNodeTarget = objEdge.Target
        
        lngIndexTarget = alngTempNode(objNodeTarget.Index)
      
        ' A new engine node stands for this edge. Its two arcs to the source and the target carry
        ' the edge's weight, so the cost grows with how far apart the ends are placed.
        lngNodeIndex = lngNodeIndex + 1
        lngOmega = EdgeOmega(objEdge)
        lngDelta = 0

        lngArcIndex = lngArcIndex + 1
        objNetSimplex.AddArc(lngArcIndex, lngNodeIndex, lngIndexSource)
        objNetSimplex.ArcWeight(lngArcIndex) = lngOmega
        objNetSimplex.ArcDelta(lngArcIndex) = lngDelta

        lngArcIndex = lngArcIndex + 1
        objNetSimplex.AddArc(lngArcIndex, lngNodeIndex, lngIndexTarget)
        objNetSimplex.ArcWeight(lngArcIndex) = lngOmega
        objNetSimplex.ArcDelta(lngArcIndex) = lngDelta
        
      Next
      
    Next
    
  Next

  ' The optimum cost is not read afterwards; the result is taken from the engine's node ranks.
  lngOptimumCost = objNetSimplex.Run
  
  ' Sized by the copy graph's NodeIndex so that every node Index can address it; each node's
  ' engine rank becomes its coordinate.
  ReDim mlngNodeX(mobjGraph.NodeIndex)

  For Each objNode In mobjGraph.Nodes
  
    lngLayer = objNetSimplex.NodeRank(alngTempNode(objNode.Index))
    mlngNodeX(objNode.Index) = lngLayer
  Next


  Exit Sub

ErrLabel:
  MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "DoAssignCoordX", False)
  MGlobals.TheErrorManager().ReRaiseSavedErr(False)
End Sub

''' <summary>
''' Places each rank line from the previous one. The distance is the largest part of the previous
''' layer below its line, plus a gap, plus the largest part of the current layer above its line. The
''' gap widens when edges into the layer would be nearly flat.
''' </summary>
Private Sub DoAssignCoordY()
  On Error GoTo ErrLabel
  
  Dim dblAlpha As Double
  Dim lngCoordY As Integer
  Dim lngDy12 As Integer
  Dim lngDx12 As Integer
  Dim lngTempDx12 As Integer
  Dim lngTempHeight2 As Integer
  Dim lngHeight1 As Integer
  Dim lngHeight2 As Integer
  Dim lngLayer As Integer
  Dim lngMaxRank As Integer
  Dim lngNodeCount As Integer
  Dim lngIndex As Integer
  Dim lngPreviousHeight2 As Integer
  Dim objEdge As GmpEdge
  Dim objLayer As GdpLayer
  Dim objNode As GmpNode
  Dim objSource As GmpNode
    

  lngMaxRank = mobjHierarchy.MaxRank
  ReDim mlngRankY(lngMaxRank)

  For lngLayer = 1 To lngMaxRank
    
    objLayer = mobjHierarchy.Layer(lngLayer)
    lngNodeCount = objLayer.Length
    lngHeight1 = 0
    lngHeight2 = 0
    lngDy12 = 0
    
    For lngIndex = 1 To lngNodeCount

      objNode = objLayer.Node(lngIndex)

      lngTempDx12 = NodeHeight(objNode, 1)
      lngTempHeight2 = NodeHeight(objNode, 2)
      ' Top puts a node's whole height on the index-1 side and Bottom puts it on the index-2 side,
      ' which matches the shifts NodeCoordY applies.
      If (menmJustification = GdpPublicEnums.GdpLayerJustification.Top) Then
        lngTempDx12 = lngTempDx12 + lngTempHeight2
        lngTempHeight2 = 0
      ElseIf (menmJustification = GdpPublicEnums.GdpLayerJustification.Bottom) Then
        lngTempHeight2 = lngTempDx12 + lngTempHeight2
        lngTempDx12 = 0
      End If

      lngHeight1 = IIf((lngTempDx12 > lngHeight1), lngTempDx12, lngHeight1)
      lngHeight2 = IIf((lngTempHeight2 > lngHeight2), lngTempHeight2, lngHeight2)

      ' lngDy12 ends up as the largest distance along the rank between any node of this layer and
      ' the source of one of its incoming edges.
      lngCoordY = NodeCoordX(objNode)
          
      For Each objEdge In objNode.InEdges

        objSource = objEdge.Opposite(objNode)

        lngTempDx12 = Math.Abs(lngCoordY - NodeCoordX(objSource))
        lngDy12 = IIf((lngTempDx12 > lngDy12), lngTempDx12, lngDy12)

      Next
    
    Next
    
    ' The first rank sits at 0, and all later ranks build on it.
    If (lngLayer = 1) Then
      mlngRankY(1) = 0
    Else
      ' Arguments are in (x, y) order, so alpha is the angle whose tangent is LayerSep / lngDy12.
      ' If no edge spans any distance, alpha is PI/2 and the plain separation is used.
      dblAlpha = Atn2(lngDy12, LayerSep())

      ' If edges would be flatter than PI/18, the gap grows with the spread instead. With LayerSep
      ' 80, a spread of 200 gives atan(0.4) = 0.38 and a gap of 80, while a spread of 1000 gives
      ' atan(0.08) = 0.08 and a gap of CInt(174.5) = 175.
      If (dblAlpha > (PI / 18)) Then
        lngDx12 = LayerSep()
      Else
        lngDx12 = CInt((PI / 18) * lngDy12)
      End If
      
      ' For example, a previous line at 0 whose layer extends 20 below it, a gap of 80 and 15
      ' above the new line gives 0 + 20 + 80 + 15 = 115.
      mlngRankY(lngLayer) = mlngRankY(lngLayer - 1) + lngPreviousHeight2 + lngDx12 + lngHeight1
    End If
    ' Keeps this layer's extent below its line for the next rank's calculation.
    lngPreviousHeight2 = lngHeight2
    
  Next

  Exit Sub

ErrLabel:
  MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "DoAssignCoordY", False)
  MGlobals.TheErrorManager().ReRaiseSavedErr(False)
End Sub

''' <summary>
''' Writes results onto the original graph. Each node takes the position of its copy node, and each
''' edge gets one bend per dummy node along its copy chain. The layout is then reflected for the
''' reversed orientations.
''' </summary>
Private Sub SaveLayout()
  On Error GoTo ErrLabel

  Dim lngIndex As Integer
  Dim dblCoordX As Double
  Dim dblCoordY As Double
  Dim objEdge As GmpEdge
  Dim objEdgeList As GmpEdgeList
  Dim objChainEdge As GmpEdge
  Dim objNode As GmpNode
  Dim objNodeCopy As GmpNode
        
  For Each objNode In mobjTheGraph.Nodes

    objNodeCopy = mobjGraphCopy.CopyNode(objNode)
  
    GetNodeCoordXY(objNodeCopy, dblCoordX, dblCoordY)
    mobjTheLayout.NodeX(objNode) = dblCoordX
    mobjTheLayout.NodeY(objNode) = dblCoordY

  Next

  ' Existing bends are cleared first, so repeated layouts do not accumulate them.
  mobjTheLayout.RemoveAllBends()
  
  For Each objEdge In mobjTheGraph.Edges
  
    ' Reversed edges pass index 1 to AddBend and the others pass 0.
    lngIndex = IIf(mobjGraphCopy.IsReversed(objEdge), 1, 0)
    
    objEdgeList = mobjGraphCopy.CopyChain(objEdge)
    
    For Each objChainEdge In objEdgeList
      ' Only dummy targets become bends, so the chain's final real node, which is already placed
      ' as a node, adds no bend.
      If IsDummyNode(objChainEdge.Target) Then
        GetNodeCoordXY(objChainEdge.Target, dblCoordX, dblCoordY)
        mobjTheLayout.AddBend(objEdge, lngIndex, dblCoordX, dblCoordY)
      End If
    Next
       
  Next

  mobjTheLayout.CompactAllBends()

  ' Coordinates are built for top-to-bottom or left-to-right, so only the two reversed
  ' orientations need a reflection.
  If (menmOrientation = GdpPublicEnums.GdpHierarchyOrientation.BottomToTop) Then
    mobjTheLayout.ReflectY()
  ElseIf (menmOrientation = GdpPublicEnums.GdpHierarchyOrientation.RightToLeft) Then
    mobjTheLayout.ReflectX()
  End If

  Exit Sub

ErrLabel:
  MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "SaveLayout", False)
  MGlobals.TheErrorManager().ReRaiseSavedErr(False)
End Sub

''' <summary>
''' Converts internal coordinates, where X runs along a rank and Y across ranks, into layout X and Y
''' for the current orientation.
''' </summary>
Private Sub GetNodeCoordXY(ByRef objNode As GmpNode, ByRef dblCoordX As Double, ByRef dblCoordY As Double)
  On Error GoTo ErrLabel

  Dim dblCX As Double
  Dim dblCY As Double

  dblCX = NodeCoordX(objNode)
  dblCY = NodeCoordY(objNode)
  If mblnAlignVertical Then
    dblCoordX = dblCX
    dblCoordY = dblCY
  Else
    ' In horizontal orientations the rank position becomes layout X and the in-rank position
    ' becomes negated layout Y. For example, internal (30, 115) becomes (115, -30).
    dblCoordX = dblCY
    dblCoordY = -dblCX
  End If

  Exit Sub

ErrLabel:
  MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "GetNodeCoordXY", False)
  MGlobals.TheErrorManager().ReRaiseSavedErr(False)
End Sub

''' <summary>
''' Quadrant-aware arctangent of dblY / dblX with the x argument first, giving a result in the range
''' -PI to PI. For example, (-1, 1) gives atan(-1) + PI = 3PI/4.
''' </summary>
Private Function Atn2(ByRef dblX As Double, ByRef dblY As Double) As Double

  On Error GoTo ErrLabel
  
  Dim dblTemp As Double

  ' Handles a zero x before the division: ±PI/2 according to the sign of y, or 0 when both are
  ' zero.
  If (dblX = 0) Then

    If (dblY > 0) Then
      Atn2 = PI_BY_TWO
    ElseIf (dblY < 0) Then
      Atn2 = -PI_BY_TWO
    Else
      Atn2 = 0
    End If
    Exit Function
  End If

  dblTemp = Math.Atan(dblY / dblX)

  If (dblX > 0) Then
    Atn2 = dblTemp
  ElseIf (dblY >= 0) Then
    Atn2 = PI + dblTemp
  Else
    Atn2 = dblTemp - PI
  End If

  Exit Function

ErrLabel:
  MGlobals.TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "Atn2", False)
  MGlobals.TheErrorManager().ReRaiseSavedErr(False)
End Function

End Class

' Counts edge crossings between adjacent layers of a layered hierarchy, and the change in
' crossings that swapping two neighbouring nodes in a layer would cause. Initialise sizes three
' shared work buffers from the hierarchy's largest layer and edge counts; every counting call
' refills them, so Initialise must come first and calls must not overlap. CrossCount sums layer
' pairs, and CrossCount2 and CrossCount3 count one layer against one or both neighbours by
' bucketing edges and counting inversions in an accumulator tree. CrossDelta2 and CrossDelta3 run
' the same tree over just the edges of the two nodes being swapped.
Option Strict Off
Option Explicit On

Imports i2.Notebook.GraphPack

Public Class GdpCrossingCounter
    
    Private Const strCOMPONENT_NAME As String = "GdpCrossingCounter"
    
    Private mobjHierarchy As GdpHierarchy
    
    Private mlngMaxLayerNodes As Integer
    Private mlngMaxLayerEdges As Integer
    ''' <summary>
    ''' One record per edge, used from element 1; BiLayerCrossCount fills only SouthPos, while
    ''' CrossDelta2 fills both fields.
    ''' </summary>
    Private mlngNorthSouthArray() As MHierarchy.NorthSouthRecord
    
    ''' <summary>
    ''' Entry i is the next free record slot for edges of the north node at position i.
    ''' </summary>
    Private mlngBucketPointer() As Integer
    
    Private mlngMaxTreeSize As Integer
    ''' <summary>
    ''' Accumulator tree in 0-based heap layout: node k has children 2k+1 and 2k+2, and the leaves
    ''' sit at the end of the used part.
    ''' </summary>
    Private mlngTree() As Integer
    
    
    
    
    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrorHandler
        
        mobjHierarchy = Nothing
        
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
        
        mobjHierarchy = Nothing
        
        Exit Sub
        
ErrorHandler: 
        
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        
        TheErrorManager.DisplaySavedErrAsException()
        
    End Sub
    
    
    Public Sub Initialise(ByRef Hierarchy As GdpHierarchy)
        On Error GoTo ErrorHandler
        
        
        mobjHierarchy = Hierarchy
        
        mlngMaxLayerNodes = mobjHierarchy.MaxLayerNodes
        mlngMaxLayerEdges = mobjHierarchy.MaxLayerEdges
        
        
        ReDim mlngNorthSouthArray(mlngMaxLayerEdges)
        
        ' One more than the node count because BiLayerCrossCount writes entry i + 1 for the last
        ' north position.
        ReDim mlngBucketPointer(mlngMaxLayerNodes + 1)
        
        Dim i As Integer
        
        i = 1
        
        ' Smallest power of two not below MaxLayerNodes, e.g. 5 nodes gives 8 leaves and a
        ' 15-entry tree indexed 0 to 14, which bounds the positions DoAccumulatorTreeCount can
        ' take.
        While i < mlngMaxLayerNodes
            i = i * 2
        End While
        
        mlngMaxTreeSize = 2 * i - 1
        
        ReDim mlngTree(mlngMaxTreeSize - 1)
        
        
        Exit Sub
        
ErrorHandler: 
        
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise", False)
        
        TheErrorManager.ReRaiseSavedErr(False)
        
    End Sub
    
    
    Public Function CrossCount() As Integer
        On Error GoTo ErrorHandler
        
        CrossCount = 0
        
        Dim i As Integer
        Dim objLayer As GdpLayer
        
        ' Each layer from rank 1 to MaxRank - 1 is counted against its Upward neighbour only; a
        ' layer with no such neighbour adds 0.
        For i = 1 To mobjHierarchy.MaxRank - 1
            objLayer = mobjHierarchy.Layer(i)
            
            CrossCount = CrossCount + CrossCount2(objLayer, GdpHierarchyDirection.Upward)
            
        Next i
        
        
        Exit Function
        
ErrorHandler: 
        
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CrossCount", False)
        
        TheErrorManager.ReRaiseSavedErr(False)
        Exit Function
        
    End Function
    
    
    Public Function CrossCount3(ByRef Layer As GdpLayer) As Integer
        On Error GoTo ErrorHandler
        
        CrossCount3 = CrossCount2(Layer, GdpHierarchyDirection.Upward) + CrossCount2(Layer, GdpHierarchyDirection.Downward)
        
        Exit Function
        
ErrorHandler: 
        
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CrossCount3", False)
        
        TheErrorManager.ReRaiseSavedErr(False)
        
    End Function
    
    
    
    
    Public Function CrossCount2(ByRef Layer As GdpLayer, ByVal AdjDir As GdpHierarchyDirection) As Integer
        On Error GoTo ErrorHandler
        
        Dim lngNNorthNodes As Integer
        Dim lngNSouthNodes As Integer
        Dim lngNorthDir As GdpHierarchyDirection
        Dim lngSouthDir As GdpHierarchyDirection
        
        Dim objNorthLayer As GdpLayer
        Dim objSouthLayer As GdpLayer
        
        
        objNorthLayer = Layer
        
        lngNNorthNodes = objNorthLayer.Length
        ' lngNorthDir is the direction later used to walk from the adjacent layer's nodes back to
        ' Layer; it comes from the hierarchy's default member indexed by AdjDir.
        lngNorthDir = mobjHierarchy(AdjDir)
        
        objSouthLayer = objNorthLayer.AdjLayer(AdjDir)
        
        If objSouthLayer Is Nothing Then
            CrossCount2 = 0
        Else
            lngNSouthNodes = objSouthLayer.Length
            lngSouthDir = AdjDir
            
            ' The layer with more nodes takes the north role so the tree covers the smaller
            ' layer's positions; on a tie the adjacent layer becomes north. Roles do not change
            ' the result, since a crossing is a pair of edges in opposite order on both sides.
            If lngNNorthNodes > lngNSouthNodes Then
                CrossCount2 = BiLayerCrossCount(objNorthLayer, lngNNorthNodes, lngNorthDir, objSouthLayer, lngNSouthNodes, lngSouthDir)
            Else
                CrossCount2 = BiLayerCrossCount(objSouthLayer, lngNSouthNodes, lngSouthDir, objNorthLayer, lngNNorthNodes, lngNorthDir)
            End If
        End If
        
        
        Exit Function
        
ErrorHandler: 
        
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CrossCount2", False)
        
        TheErrorManager.ReRaiseSavedErr(False)
        Exit Function
        
    End Function
    
    ''' <summary>
    ''' First pass: prefix sums of north-node degrees give each node's slot range, e.g. degrees 2,
    ''' 0, 3 give pointers 1, 3, 3, 6 and 5 edges. Second pass scans south nodes left to right, so
    ''' records end up grouped by north position with rising south positions in each group.
    ''' </summary>
    Private Function BiLayerCrossCount(ByRef objNorthLayer As GdpLayer, ByVal lngNorthCount As Integer, ByVal lngNorthDir As GdpHierarchyDirection, ByRef objSouthLayer As GdpLayer, ByVal lngSouthCount As Integer, ByVal lngSouthDir As GdpHierarchyDirection) As Integer
        On Error GoTo ErrorHandler
        
        Dim lngEdgePos As Integer
        Dim lngDegree As Integer
        Dim lngEdgeCount As Integer
        Dim i As Integer
        
        Dim objEdge As GmpEdge
        Dim objEdges As GmpEdges
        Dim objNorthNode As GmpNode
        Dim objSouthNode As GmpNode
        
        
        lngEdgeCount = 0
        
        mlngBucketPointer(1) = 1
        
        For i = 1 To lngNorthCount
            objNorthNode = objNorthLayer.Node(i)
            objEdges = objNorthLayer.AdjEdges(objNorthNode, lngSouthDir)
            
            lngDegree = objEdges.Count
            
            mlngBucketPointer(i + 1) = mlngBucketPointer(i) + lngDegree
            lngEdgeCount = lngEdgeCount + lngDegree
            
        Next i
        
        Dim ii As Integer
        
        For	ii = 1 To lngSouthCount
            objSouthNode = objSouthLayer.Node(ii)
            objEdges = objSouthLayer.AdjEdges(objSouthNode, lngNorthDir)
            
            For	Each objEdge In objEdges
                objNorthNode = objEdge.Opposite(objSouthNode)
                ' NodePos gives the north node's position, the same index the bucket pointers were
                ' built with.
                i = objNorthLayer.NodePos(objNorthNode)
                
                lngEdgePos = mlngBucketPointer(i)
                mlngNorthSouthArray(lngEdgePos).SouthPos = ii
                ' After this pass each pointer has advanced to the start of the next bucket.
                mlngBucketPointer(i) = lngEdgePos + 1
            Next objEdge
            
        Next ii
        
        ' Edges sharing a north node are in rising south order and edges sharing a south node land
        ' on the same leaf, so neither kind of pair counts as a crossing.
        BiLayerCrossCount = DoAccumulatorTreeCount((lngSouthCount), lngEdgeCount)
        
        Exit Function
        
ErrorHandler: 
        
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BiLayerCrossCount", False)
        
        TheErrorManager.ReRaiseSavedErr(False)
        Exit Function
        
    End Function
    
    ''' <summary>
    ''' A negative result means the swap of the nodes at Pos and Pos + 1 would reduce crossings on
    ''' the two sides combined.
    ''' </summary>
    Public Function CrossDelta3(ByRef Layer As GdpLayer, ByVal Pos As Integer) As Integer
        On Error GoTo ErrorHandler
        
        CrossDelta3 = CrossDelta2(Layer, Pos, GdpHierarchyDirection.Upward) + CrossDelta2(Layer, Pos, GdpHierarchyDirection.Downward)
        
        Exit Function
        
ErrorHandler: 
        
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CrossDelta3", False)
        
        TheErrorManager.ReRaiseSavedErr(False)
        
    End Function
    
    
    
    
    
    ''' <summary>
    ''' Only crossings between edges of the two swapped nodes change, so only those edges are
    ''' collected: SouthPos 1 marks the left node, 2 the right, and NorthPos holds the neighbour's
    ''' position. The pairs are counted, the labels flipped to model the swap, counted again, and
    ''' the difference returned. Pos must leave room for Pos + 1 in the layer.
    ''' </summary>
    Public Function CrossDelta2(ByRef Layer As GdpLayer, ByRef Pos As Integer, ByVal AdjDir As GdpHierarchyDirection) As Integer
        On Error GoTo ErrorHandler
        
        Dim lngEdgeCount As Integer
        Dim lngInitialCount As Integer
        Dim lngFinalCount As Integer
        Dim lngSwap As Integer
        Dim lngOtherSwap As Integer
        Dim lngSwapCounter As Integer
        
        Dim objAdjLayer As GdpLayer
        Dim objLayer As GdpLayer
        
        Dim objSwapLeft As GmpNode
        Dim objSwapRight As GmpNode
        Dim objEdge As GmpEdge
        Dim objEdges As GmpEdges
        Dim objAdjNode As GmpNode
        
        objLayer = Layer
        
        objAdjLayer = objLayer.AdjLayer(AdjDir)
        
        If objAdjLayer Is Nothing Then
            CrossDelta2 = 0
            Exit Function
        End If
        
        lngSwap = Pos
        lngOtherSwap = Pos + 1
        
        objSwapLeft = objLayer.Node(lngSwap)
        objSwapRight = objLayer.Node(lngOtherSwap)
        
        lngEdgeCount = 0
        objEdges = objLayer.AdjEdges(objSwapLeft, AdjDir)
        
        ' If either node has no edges toward the adjacent layer, no pair of their edges can cross,
        ' so the swap changes nothing.
        If objEdges.Count = 0 Then
            CrossDelta2 = 0
            Exit Function
        End If
        
        For	Each objEdge In objEdges
            
            lngEdgeCount = lngEdgeCount + 1
            objAdjNode = objEdge.Opposite(objSwapLeft)
            mlngNorthSouthArray(lngEdgeCount).NorthPos = objAdjLayer.NodePos(objAdjNode)
            mlngNorthSouthArray(lngEdgeCount).SouthPos = 1
            
        Next objEdge
        
        
        objEdges = objLayer.AdjEdges(objSwapRight, AdjDir)
        
        If objEdges.Count = 0 Then
            CrossDelta2 = 0
            Exit Function
        End If
        
        For	Each objEdge In objEdges
            
            lngEdgeCount = lngEdgeCount + 1
            objAdjNode = objEdge.Opposite(objSwapRight)
            mlngNorthSouthArray(lngEdgeCount).NorthPos = objAdjLayer.NodePos(objAdjNode)
            mlngNorthSouthArray(lngEdgeCount).SouthPos = 2
            
        Next objEdge
        
        Sort1ToN(mlngNorthSouthArray, lngEdgeCount)
        
        ' A two-leaf tree is enough because only positions 1 and 2 occur.
        lngInitialCount = DoAccumulatorTreeCount(2, lngEdgeCount)
        
        For lngSwapCounter = 1 To lngEdgeCount
            ' Mod binds tighter than +, so this is 1 + (SouthPos Mod 2): 1 becomes 2 and 2 becomes
            ' 1.
            mlngNorthSouthArray(lngSwapCounter).SouthPos = 1 + mlngNorthSouthArray(lngSwapCounter).SouthPos Mod 2
        Next lngSwapCounter
        
        Sort1ToN(mlngNorthSouthArray, lngEdgeCount)
        
        lngFinalCount = DoAccumulatorTreeCount(2, lngEdgeCount)
        
        CrossDelta2 = lngFinalCount - lngInitialCount
        
        Exit Function
        
ErrorHandler: 
        
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CrossDelta2", False)
        
        TheErrorManager.ReRaiseSavedErr(False)
        Exit Function
        
    End Function
    
    
    ''' <summary>
    ''' Gets the same delta by brute force: counts all crossings to the neighbour, swaps the two
    ''' nodes in place, counts again, and swaps back to restore the layer order.
    ''' </summary>
    Private Function HackDelta2(ByRef Layer As GdpLayer, ByRef Pos As Integer, ByVal AdjDir As GdpHierarchyDirection) As Integer
        On Error GoTo ErrorHandler
        
        Dim lngSwapLeft As Integer
        Dim lngSwapRight As Integer
        
        
        lngSwapLeft = Pos
        lngSwapRight = Pos + 1
        
        HackDelta2 = CrossCount2(Layer, AdjDir)
        
        Layer.SwapNodes(lngSwapLeft, lngSwapRight)
        
        HackDelta2 = CrossCount2(Layer, AdjDir) - HackDelta2
        
        Layer.SwapNodes(lngSwapLeft, lngSwapRight)
        
        
        Exit Function
        
ErrorHandler: 
        
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "HackDelta2", False)
        
        TheErrorManager.ReRaiseSavedErr(False)
        
    End Function
    
    
    ''' <summary>
    ''' Counts pairs of records, in array order, where the later record's SouthPos is smaller than
    ''' the earlier one's. Each record increments its leaf and every ancestor; while climbing from a
    ''' left child (odd index), it adds its right sibling's count, which holds earlier records with
    ''' larger positions. Equal positions share a leaf and never count.
    ''' </summary>
    Private Function DoAccumulatorTreeCount(ByVal lngSouthCount As Integer, ByVal lngEdgeCount As Integer) As Integer
        On Error GoTo ErrorHandler
        
        Dim lngSize As Integer
        Dim lngMaxTreeSize As Integer
        Dim lngPos As Integer
        Dim lngCount As Integer
        Dim lngEdgePos As Integer
        
        lngSize = 1
        
        While lngSize < lngSouthCount
            lngSize = lngSize * 2
        End While
        
        lngMaxTreeSize = 2 * lngSize - 1
        ' lngSize becomes leaves - 1, so SouthPos s maps to index s + leaves - 2. Example: 3
        ' positions give 4 leaves at indices 3 to 6; records with SouthPos 2 then 1 land on 4 and
        ' 3, and climbing from 3 adds tree(4) = 1, one crossing.
        lngSize = lngSize - 1
        
        ' Only the part of the shared tree this call uses is cleared.
        For lngPos = 0 To lngMaxTreeSize - 1
            mlngTree(lngPos) = 0
        Next lngPos
        
        
        lngCount = 0
        
        For lngEdgePos = 1 To lngEdgeCount
            lngPos = mlngNorthSouthArray(lngEdgePos).SouthPos + lngSize - 1
            mlngTree(lngPos) = mlngTree(lngPos) + 1
            
            While lngPos > 0
                If lngPos Mod 2 = 1 Then
                    lngCount = lngCount + mlngTree(lngPos + 1)
                End If
                
                lngPos = (lngPos - 1) \ 2
                mlngTree(lngPos) = mlngTree(lngPos) + 1
                
                
            End While
            
        Next lngEdgePos
        
        
        DoAccumulatorTreeCount = lngCount
        
        Exit Function
        
ErrorHandler: 
        
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoAccumulatorTreeCount", False)
        
        TheErrorManager.ReRaiseSavedErr(False)
        Exit Function
        
    End Function
    
    
End Class

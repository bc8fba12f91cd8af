' Supplies the comparison logic for ordering graph-library objects. Arrays of keys are sorted by
' the values a map gives them, lists reorder themselves through their own Sort with a callback,
' and fixed comparers order items by index, size, id or direction. IComparer classes and AddressOf
' callbacks receive only the two items being compared, so each Sort or Order routine first stores
' its map, custom comparison and reverse flag in module fields, then runs the sort, then clears
' them. The comparers read those fields, so they work only while their routine is running.
Imports Interop.GRAPHPACKUTILLib
Imports Interop.cyriRo


Public Module MSortHelper
    '
    ' Helper functions for sorting objects.
    '
    Private mblnReverse As Boolean
    ''' <summary>
    ''' Optional caller-supplied comparison, invoked with the two mapped values in place of the
    ''' numeric comparison; Nothing selects StandardCompareVariants.
    ''' </summary>
    Private mobjCustomCompare As CustomCompare
    Private mobjMap As GmpMap
    Private mobjList As GmpList
    ''' <summary>
    ''' Each map field below is the lookup table read by one comparer. It is set only for the
    ''' duration of one Sort or Order call and reset to Nothing afterwards, so the module does not
    ''' keep a reference to it.
    ''' </summary>
    Private mobjGraphMap As GmpGraphMap
    Private mobjNodeMap As GmpNodeMap
    Private mobjEdgeMap As GmpEdgeMap
    Private mobjFaceMap As GmpFaceMap
    Private mobjBlockMap As GmpBlockMap
    Private mobjArticMap As GmpArticMap
    Private mobjPointMap As GmpPointMap
    ''' <summary>
    ''' Per-edge direction components and per-node coordinates, read by the two geometric edge
    ''' orderings.
    ''' </summary>
    Private mobjEdgeDirX As GmpEdgeMap
    Private mobjEdgeDirY As GmpEdgeMap
    Private mobjNodePosX As GmpNodeMap
    Private mobjNodePosY As GmpNodeMap
    
    '
    ' Helper functions for sorting arrays.
    '

    Public Sub Sort1ToN(ByVal a As Array, ByVal comparer As IComparer)
        ' Sorts only elements 1 through the upper bound and leaves index 0 untouched, for arrays
        ' used as one-based; for bounds 0..5 the call sorts the five elements 1..5 with the given
        ' comparer.
        Array.Sort(a, 1, a.GetUpperBound(0), comparer)
    End Sub

    Public Sub Sort1ToN(ByVal a As Array)
        ' Same range, ordered by the elements' own IComparable implementation.
        Array.Sort(a, 1, a.GetUpperBound(0))
    End Sub

    Public Sub Sort1ToN(ByVal a As Array, ByVal length As Integer)
        ' Sorts length elements starting at index 1, so length may not exceed the upper bound;
        ' Array.Sort throws if the range runs past the end.
        Array.Sort(a, 1, length)
    End Sub

    '
    ' List sorting routines.
    '
    
    Private Class ListComparer
        Implements IComparer

        Public Function Compare(ByVal objItem1 As Object, ByVal objItem2 As Object) As Integer Implements IComparer.Compare
            ' List items are ordered by their Data values, which pass through CompareVariants so
            ' that the custom comparison and the reverse flag apply.
            Compare = CompareVariants(CType(objItem1, GmpListItem).Data, CType(objItem2, GmpListItem).Data)
        End Function

    End Class

    Public Sub SortListArray(ByRef objList As GmpList, ByRef objListArray() As GmpListItem, ByRef objCustomCompare As CustomCompare, ByRef blnReverse As Boolean)
        ' The reverse flag and the custom comparison must be in place before the sort starts,
        ' because ListComparer reads them on every comparison. Afterwards the references are
        ' cleared; mblnReverse is left as it is, but every path that reads it sets it first.
        mblnReverse = blnReverse
        mobjList = objList
        mobjCustomCompare = objCustomCompare
        Sort1ToN(objListArray, New ListComparer)
        mobjCustomCompare = Nothing
        mobjList = Nothing
    End Sub

    '
    ' GraphMap sorting routines.
    '
    
    Private Class GraphMapComparer
        Implements IComparer

        Public Function Compare(ByVal objKey1 As Object, ByVal objKey2 As Object) As Integer Implements IComparer.Compare
            ' Each array element is a graph used as a key, and its map value decides the order. If
            ' the map holds 3 for graph A and 1 for graph B, B sorts before A, or after A when the
            ' reverse flag is set.
            Compare = CompareVariants(mobjGraphMap.Item(CType(objKey1, GmpGraph)), mobjGraphMap.Item(CType(objKey2, GmpGraph)))
        End Function

    End Class

    ''' <summary>
    ''' Reorders objGraphArray in place from index 1 by each graph's map value.
    ''' </summary>
    Public Sub SortGraphMapArray(ByRef objGraphMap As GmpGraphMap, ByRef objGraphArray() As GmpGraph, ByRef objCustomCompare As CustomCompare, ByRef blnReverse As Boolean)
        mblnReverse = blnReverse
        mobjGraphMap = objGraphMap
        mobjCustomCompare = objCustomCompare
        Sort1ToN(objGraphArray, New GraphMapComparer)
        mobjCustomCompare = Nothing
        mobjGraphMap = Nothing
    End Sub

    Public Sub OrderGraphListByMap(ByRef objGraphList As GmpGraphList, ByRef objGraphMap As GmpGraphMap, ByRef blnReverse As Boolean)
        mobjGraphMap = objGraphMap
        ' Hands the work to the list's own Sort, which receives the reverse flag directly. The
        ' callback uses StandardCompareVariants, so no custom comparison applies here and
        ' mblnReverse is not consulted.
        objGraphList.Sort(AddressOf CompareGraphsByMap, blnReverse)
        mobjGraphMap = Nothing
    End Sub

    Private Function CompareGraphsByMap(ByVal objGraph1 As Object, ByVal objGraph2 As Object) As Integer
        CompareGraphsByMap = StandardCompareVariants(mobjGraphMap.Item(CType(objGraph1, GmpGraph)), mobjGraphMap.Item(CType(objGraph2, GmpGraph)))
    End Function

    '
    ' NodeMap sorting routines.
    '
    
    Private Class NodeMapComparer
        Implements IComparer

        Public Function Compare(ByVal objNode1 As Object, ByVal objNode2 As Object) As Integer Implements IComparer.Compare
            ' Reads mobjNodeMap, so it works only while SortNodeMapArray is running; the reverse
            ' flag and the custom comparison apply through CompareVariants.
            Compare = CompareVariants(mobjNodeMap.Item(CType(objNode1, GmpNode)), mobjNodeMap.Item(CType(objNode2, GmpNode)))
        End Function

    End Class

    Public Sub SortNodeMapArray(ByRef objNodeMap As GmpNodeMap, ByRef objNodeArray() As GmpNode, ByVal objCustomCompare As CustomCompare, ByRef blnReverse As Boolean)
        mblnReverse = blnReverse
        mobjNodeMap = objNodeMap
        mobjCustomCompare = objCustomCompare
        Sort1ToN(objNodeArray, New NodeMapComparer)
        mobjCustomCompare = Nothing
        mobjNodeMap = Nothing
    End Sub

    Public Sub OrderNodeListByMap(ByRef objNodeList As GmpNodeList, ByRef objNodeMap As GmpNodeMap, ByRef blnReverse As Boolean)
        mobjNodeMap = objNodeMap
        ' The list reorders itself with CompareNodesByMap, and the reverse flag goes to the list's
        ' Sort rather than into mblnReverse.
        objNodeList.Sort(AddressOf CompareNodesByMap, blnReverse)
        mobjNodeMap = Nothing
    End Sub

    Private Function CompareNodesByMap(ByVal varNode1 As Object, ByVal varNode2 As Object) As Integer
        CompareNodesByMap = StandardCompareVariants(mobjNodeMap.Item(CType(varNode1, GmpNode)), mobjNodeMap.Item(CType(varNode2, GmpNode)))
    End Function

    '
    ' EdgeMap sorting routines.
    '
    
    Private Class EdgeMapComparer
        Implements IComparer

        Public Function Compare(ByVal objEdge1 As Object, ByVal objEdge2 As Object) As Integer Implements IComparer.Compare
            Compare = CompareVariants(mobjEdgeMap.Item(CType(objEdge1, GmpEdge)), mobjEdgeMap.Item(CType(objEdge2, GmpEdge)))
        End Function

    End Class

    Public Sub SortEdgeMapArray(ByRef objEdgeMap As GmpEdgeMap, ByRef objEdgeArray() As GmpEdge, ByVal objCustomCompare As CustomCompare, ByRef blnReverse As Boolean)
        mblnReverse = blnReverse
        mobjEdgeMap = objEdgeMap
        mobjCustomCompare = objCustomCompare
        ' Edges in the array are keys into mobjEdgeMap, and the array is reordered in place from
        ' index 1.
        Sort1ToN(objEdgeArray, New EdgeMapComparer)
        mobjCustomCompare = Nothing
        mobjEdgeMap = Nothing
    End Sub

    Public Sub OrderEdgeListByMap(ByRef objEdgeList As GmpEdgeList, ByRef objEdgeMap As GmpEdgeMap, ByRef blnReverse As Boolean)
        mobjEdgeMap = objEdgeMap
        objEdgeList.Sort(AddressOf CompareEdgesByMap, blnReverse)
        mobjEdgeMap = Nothing
    End Sub

    Private Function CompareEdgesByMap(ByVal varEdge1 As Object, ByVal varEdge2 As Object) As Integer
        CompareEdgesByMap = StandardCompareVariants(mobjEdgeMap.Item(CType(varEdge1, GmpEdge)), mobjEdgeMap.Item(CType(varEdge2, GmpEdge)))
    End Function

    '
    ' FaceMap sorting routines.
    '
    
    Private Class FaceMapComparer
        Implements IComparer

        Public Function Compare(ByVal objFace1 As Object, ByVal objFace2 As Object) As Integer Implements IComparer.Compare
            Compare = CompareVariants(mobjFaceMap.Item(CType(objFace1, GmpFace)), mobjFaceMap.Item(CType(objFace2, GmpFace)))
        End Function

    End Class

    Public Sub SortFaceMapArray(ByRef objFaceMap As GmpFaceMap, ByRef objFaceArray() As GmpFace, ByVal objCustomCompare As CustomCompare, ByRef blnReverse As Boolean)
        mblnReverse = blnReverse
        mobjFaceMap = objFaceMap
        mobjCustomCompare = objCustomCompare
        Sort1ToN(objFaceArray, New FaceMapComparer)
        mobjCustomCompare = Nothing
        mobjFaceMap = Nothing
    End Sub

    Public Sub OrderFaceListByMap(ByRef objFaceList As GmpFaceList, ByRef objFaceMap As GmpFaceMap, ByRef blnReverse As Boolean)
        mobjFaceMap = objFaceMap
        objFaceList.Sort(AddressOf CompareFacesByMap, blnReverse)
        mobjFaceMap = Nothing
    End Sub

    Private Function CompareFacesByMap(ByVal varFace1 As Object, ByVal varFace2 As Object) As Integer
        CompareFacesByMap = StandardCompareVariants(mobjFaceMap.Item(CType(varFace1, GmpFace)), mobjFaceMap.Item(CType(varFace2, GmpFace)))
    End Function

    '
    ' BlockMap sorting routines.
    '
    
    Private Class BlockMapComparer
        Implements IComparer

        Public Function Compare(ByVal objBlock1 As Object, ByVal objBlock2 As Object) As Integer Implements IComparer.Compare
            Compare = CompareVariants(mobjBlockMap.Item(CType(objBlock1, GmpBlock)), mobjBlockMap.Item(CType(objBlock2, GmpBlock)))
        End Function

    End Class

    Public Sub SortBlockMapArray(ByRef objBlockMap As GmpBlockMap, ByRef objBlockArray() As GmpBlock, ByRef objCustomCompare As CustomCompare, ByRef blnReverse As Boolean)
        mblnReverse = blnReverse
        mobjBlockMap = objBlockMap
        mobjCustomCompare = objCustomCompare
        ' Blocks are ordered here by their mapped value, not by size; CompareBlocksBySize below is
        ' a separate ordering.
        Sort1ToN(objBlockArray, New BlockMapComparer)
        mobjCustomCompare = Nothing
        mobjBlockMap = Nothing
    End Sub

    Public Sub OrderBlockListByMap(ByRef objBlockList As GmpBlockList, ByRef objBlockMap As GmpBlockMap, ByRef blnReverse As Boolean)
        mobjBlockMap = objBlockMap
        objBlockList.Sort(AddressOf CompareBlocksByMap, blnReverse)
        mobjBlockMap = Nothing
    End Sub

    Private Function CompareBlocksByMap(ByVal varBlock1 As Object, ByVal varBlock2 As Object) As Integer
        CompareBlocksByMap = StandardCompareVariants(mobjBlockMap.Item(CType(varBlock1, GmpBlock)), mobjBlockMap.Item(CType(varBlock2, GmpBlock)))
    End Function
    '
    ' ArticMap sorting routines.
    '

    Private Class ArticMapComparer
        Implements IComparer

        Public Function Compare(ByVal objArtic1 As Object, ByVal objArtic2 As Object) As Integer Implements IComparer.Compare
            Compare = CompareVariants(mobjArticMap.Item(CType(objArtic1, GmpArtic)), mobjArticMap.Item(CType(objArtic2, GmpArtic)))
        End Function

    End Class

    Public Sub SortArticMapArray(ByRef objArticMap As GmpArticMap, ByRef objArticArray() As GmpArtic, ByRef objCustomCompare As CustomCompare, ByRef blnReverse As Boolean)
        mblnReverse = blnReverse
        mobjArticMap = objArticMap
        mobjCustomCompare = objCustomCompare
        Sort1ToN(objArticArray, New ArticMapComparer)
        mobjCustomCompare = Nothing
        mobjArticMap = Nothing
    End Sub

    Public Sub OrderArticListByMap(ByRef objArticList As GmpArticList, ByRef objArticMap As GmpArticMap, ByRef blnReverse As Boolean)
        mobjArticMap = objArticMap
        objArticList.Sort(AddressOf CompareArticsByMap, blnReverse)
        mobjArticMap = Nothing
    End Sub

    Private Function CompareArticsByMap(ByVal varArtic1 As Object, ByVal varArtic2 As Object) As Integer
        CompareArticsByMap = StandardCompareVariants(mobjArticMap.Item(CType(varArtic1, GmpArtic)), mobjArticMap.Item(CType(varArtic2, GmpArtic)))
    End Function
    '
    ' PointMap sorting routines.
    '

    Private Class PointMapComparer
        Implements IComparer

        Public Function Compare(ByVal objPoint1 As Object, ByVal objPoint2 As Object) As Integer Implements IComparer.Compare
            Compare = CompareVariants(mobjPointMap.Item(CType(objPoint1, GmpPoint)), mobjPointMap.Item(CType(objPoint2, GmpPoint)))
        End Function

    End Class

    Public Sub SortPointMapArray(ByRef objPointMap As GmpPointMap, ByRef objPointArray() As GmpPoint, ByRef objCustomCompare As CustomCompare, ByRef blnReverse As Boolean)
        mblnReverse = blnReverse
        mobjPointMap = objPointMap
        mobjCustomCompare = objCustomCompare
        ' When no custom comparison is given, the standard comparison must be able to convert each
        ' point's mapped value to Double.
        Sort1ToN(objPointArray, New PointMapComparer)
        mobjCustomCompare = Nothing
        mobjPointMap = Nothing
    End Sub

    Public Sub OrderPointListByMap(ByRef objPointList As GmpPointList, ByRef objPointMap As GmpPointMap, ByRef blnReverse As Boolean)
        mobjPointMap = objPointMap
        ' Unlike the array version, this path always compares the map values numerically.
        objPointList.Sort(AddressOf ComparePointsByMap, blnReverse)
        mobjPointMap = Nothing
    End Sub

    Private Function ComparePointsByMap(ByVal varPoint1 As Object, ByVal varPoint2 As Object) As Integer
        ComparePointsByMap = StandardCompareVariants(mobjPointMap.Item(CType(varPoint1, GmpPoint)), mobjPointMap.Item(CType(varPoint2, GmpPoint)))
    End Function

    '
    ' Helper functions for sorting variants.
    '

    Private Function CompareVariants(ByVal varValue1 As Object, ByVal varValue2 As Object) As Integer
        ' Uses the custom comparison when one was supplied and the numeric one otherwise, and the
        ' reverse flag then negates either result. Values 2 and 5 give -1, so 2 sorts first;
        ' reversed, the result is 1 and 5 sorts first.
        If Not (mobjCustomCompare Is Nothing) Then
            CompareVariants = mobjCustomCompare(varValue1, varValue2)
        Else
            CompareVariants = StandardCompareVariants(varValue1, varValue2)
        End If
        If mblnReverse Then CompareVariants = -CompareVariants
    End Function

    Public Function StandardCompareVariants(ByVal varValue1 As Object, ByVal varValue2 As Object) As Integer
        ' Both values are converted with CDbl, so numeric strings compare by value ("10" after
        ' "9"), Nothing converts to 0, and a value that cannot be converted raises a conversion
        ' error out of the sort.
        If CDbl(varValue1) < CDbl(varValue2) Then
            StandardCompareVariants = -1
        ElseIf CDbl(varValue1) > CDbl(varValue2) Then
            StandardCompareVariants = 1
        Else 'value1 = value2:
            StandardCompareVariants = 0
        End If
    End Function

    '
    ' Edge sorting raoutines.
    '
    
    Public Sub SortEdgesByEdgeDir(ByRef objGraph As GmpGraph, ByRef objDx As GmpEdgeMap, ByRef objDy As GmpEdgeMap)
        ' Orders the graph's edges by direction vectors stored in two edge maps, which are held in
        ' module fields only while the graph's SortEdges runs.
        mobjEdgeDirX = objDx
        mobjEdgeDirY = objDy
        objGraph.SortEdges(AddressOf CompareEdgesByEdgeDir, False)
        mobjEdgeDirX = Nothing
        mobjEdgeDirY = Nothing
    End Sub

    Private Function CompareEdgesByEdgeDir(ByVal varEdge1 As Object, ByVal varEdge2 As Object) As Integer
        Dim dx1 As Double
        Dim dx2 As Double
        Dim dy1 As Double
        Dim dy2 As Double
        Dim objEdge1 As GmpEdge
        Dim objEdge2 As GmpEdge
        
        objEdge1 = CType(varEdge1, GmpEdge)
        ' Map values are converted to Double, so both maps need a numeric entry for every edge
        ' being sorted.
        dx1 = CType(mobjEdgeDirX.Item(objEdge1), Double)
        dy1 = CType(mobjEdgeDirY.Item(objEdge1), Double)
        objEdge2 = CType(varEdge2, GmpEdge)
        dx2 = CType(mobjEdgeDirX.Item(objEdge2), Double)
        dy2 = CType(mobjEdgeDirY.Item(objEdge2), Double)
        ' Returns the sign of the cross product of the two directions. For (1,0) against (0,1) the
        ' cross product is 1, so the first edge sorts after the second; parallel or opposite
        ' directions such as (1,0) and (-1,0) give 0 and compare equal.
        CompareEdgesByEdgeDir = System.Math.Sign(dx1 * dy2 - dy1 * dx2)
    End Function

    Public Sub SortEdgesByNodePos(ByRef objGraph As GmpGraph, ByRef objCx As GmpNodeMap, ByRef objCy As GmpNodeMap)
        ' Same ordering as SortEdgesByEdgeDir, except that each direction comes from the node
        ' coordinates held in the two node maps.
        mobjNodePosX = objCx
        mobjNodePosY = objCy
        objGraph.SortEdges(AddressOf CompareEdgesByNodePos, False)
        mobjNodePosX = Nothing
        mobjNodePosY = Nothing
    End Sub

    Private Function CompareEdgesByNodePos(ByVal varEdge1 As Object, ByVal varEdge2 As Object) As Integer
        Dim dx1 As Double
        Dim dx2 As Double
        Dim dy1 As Double
        Dim dy2 As Double
        Dim objEdge1 As GmpEdge
        Dim objEdge2 As GmpEdge
        Dim objSource1 As GmpNode
        Dim objTarget1 As GmpNode
        Dim objSource2 As GmpNode
        Dim objTarget2 As GmpNode
        
        objEdge1 = CType(varEdge1, GmpEdge)
        objSource1 = objEdge1.source
        objTarget1 = objEdge1.target
        ' The direction runs from source to target: a source at (1,1) and a target at (4,3) give
        ' (3,2), so reversing an edge reverses its direction and can flip its comparison results.
        dx1 = CType(mobjNodePosX.Item(objTarget1), Double) - CType(mobjNodePosX.Item(objSource1), Double)
        dy1 = CType(mobjNodePosY.Item(objTarget1), Double) - CType(mobjNodePosY.Item(objSource1), Double)
        objEdge2 = CType(varEdge2, GmpEdge)
        objSource2 = objEdge2.source
        objTarget2 = objEdge2.target
        dx2 = CType(mobjNodePosX.Item(objTarget2), Double) - CType(mobjNodePosX.Item(objSource2), Double)
        dy2 = CType(mobjNodePosY.Item(objTarget2), Double) - CType(mobjNodePosY.Item(objSource2), Double)
        CompareEdgesByNodePos = System.Math.Sign(dx1 * dy2 - dy1 * dx2)
    End Function

    Public Function CompareChartEndsById(ByVal varEndA As Object, ByVal varEndB As Object) As Integer
        Dim lIdA As Integer
        Dim lIdB As Integer

        ' The casts fail if either argument is not an LNEnd; ends are ordered by ascending Id.
        lIdA = (CType(varEndA, LNEnd)).Id
        lIdB = (CType(varEndB, LNEnd)).Id
        If lIdA < lIdB Then
            CompareChartEndsById = -1
        ElseIf lIdA > lIdB Then
            CompareChartEndsById = 1
        Else
            CompareChartEndsById = 0
        End If
    End Function

    Public Function CompareGraphsBySize(ByVal varGraph1 As Object, ByVal varGraph2 As Object) As Integer
        Dim objGraph1 As GmpGraph
        Dim objGraph2 As GmpGraph

        objGraph1 = varGraph1
        objGraph2 = varGraph2
        ' Orders by node count first and by edge count only when node counts are equal: 3 nodes
        ' and 5 edges sorts after 3 nodes and 2 edges, but before 4 nodes and 0 edges.
        If objGraph1.NodeCount < objGraph2.NodeCount Then
            CompareGraphsBySize = -1
        ElseIf objGraph1.NodeCount > objGraph2.NodeCount Then
            CompareGraphsBySize = 1
        ElseIf objGraph1.EdgeCount < objGraph2.EdgeCount Then
            CompareGraphsBySize = -1
        ElseIf objGraph1.EdgeCount > objGraph2.EdgeCount Then
            CompareGraphsBySize = 1
        Else
            CompareGraphsBySize = 0
        End If
    End Function

    Public Function CompareNodesByIndex(ByVal varNode1 As Object, ByVal varNode2 As Object) As Integer
        Dim objNode1 As GmpNode
        Dim objNode2 As GmpNode

        ' The assignment converts from Object at run time, so every argument must be a node; nodes
        ' are ordered by ascending Index.
        objNode1 = varNode1
        objNode2 = varNode2
        If objNode1.Index < objNode2.Index Then
            CompareNodesByIndex = -1
        ElseIf objNode1.Index > objNode2.Index Then
            CompareNodesByIndex = 1
        Else
            CompareNodesByIndex = 0
        End If
    End Function

    Public Function CompareEdgesByIndex(ByVal varEdge1 As Object, ByVal varEdge2 As Object) As Integer
        Dim objEdge1 As GmpEdge
        Dim objEdge2 As GmpEdge

        objEdge1 = varEdge1
        objEdge2 = varEdge2
        ' Edges are ordered by their own Index, ignoring their endpoints; CompareEdgesST gives an
        ' endpoint-based order instead.
        If objEdge1.Index < objEdge2.Index Then
            CompareEdgesByIndex = -1
        ElseIf objEdge1.Index > objEdge2.Index Then
            CompareEdgesByIndex = 1
        Else
            CompareEdgesByIndex = 0
        End If
    End Function
    Public Function CompareFacesByIndex(ByVal varFace1 As Object, ByVal varFace2 As Object) As Integer
        Dim objFace1 As GmpFace
        Dim objFace2 As GmpFace

        objFace1 = varFace1
        objFace2 = varFace2
        If objFace1.Index < objFace2.Index Then
            CompareFacesByIndex = -1
        ElseIf objFace1.Index > objFace2.Index Then
            CompareFacesByIndex = 1
        Else
            CompareFacesByIndex = 0
        End If
    End Function

    Public Function CompareBlocksBySize(ByVal varBlock1 As Object, ByVal varBlock2 As Object) As Integer
        Dim objBlock1 As GmpBlock
        Dim objBlock2 As GmpBlock

        objBlock1 = varBlock1
        objBlock2 = varBlock2
        ' Same two-level rule as CompareGraphsBySize, applied to blocks.
        If objBlock1.NodeCount < objBlock2.NodeCount Then
            CompareBlocksBySize = -1
        ElseIf objBlock1.NodeCount > objBlock2.NodeCount Then
            CompareBlocksBySize = 1
        ElseIf objBlock1.EdgeCount < objBlock2.EdgeCount Then
            CompareBlocksBySize = -1
        ElseIf objBlock1.EdgeCount > objBlock2.EdgeCount Then
            CompareBlocksBySize = 1
        Else
            CompareBlocksBySize = 0
        End If
    End Function

    Public Function CompareArticsByIndex(ByVal varArtic1 As Object, ByVal varArtic2 As Object) As Integer
        Dim objArtic1 As GmpArtic
        Dim objArtic2 As GmpArtic

        objArtic1 = varArtic1
        objArtic2 = varArtic2
        If objArtic1.Index < objArtic2.Index Then
            CompareArticsByIndex = -1
        ElseIf objArtic1.Index > objArtic2.Index Then
            CompareArticsByIndex = 1
        Else
            CompareArticsByIndex = 0
        End If
    End Function
    '
    ' Helper functions for directed edge sorting.
    '

    Public Function CompareEdgesST(ByVal varEdge1 As Object, ByVal varEdge2 As Object) As Integer
        ' Lexicographic on (source index, target index): edge 1→4 sorts before 2→0, and 2→0 before
        ' 2→3; identical endpoints compare equal.
        Dim objEdge1 As GmpEdge
        Dim objEdge2 As GmpEdge

        objEdge1 = varEdge1
        objEdge2 = varEdge2
        If objEdge1.source.Index < objEdge2.source.Index Then
            CompareEdgesST = -1
        ElseIf objEdge1.source.Index > objEdge2.source.Index Then
            CompareEdgesST = 1
        ElseIf objEdge1.target.Index < objEdge2.target.Index Then
            CompareEdgesST = -1
        ElseIf objEdge1.target.Index > objEdge2.target.Index Then
            CompareEdgesST = 1
        Else
            CompareEdgesST = 0
        End If
    End Function

    '
    ' Helper functions for undirected edge sorting.
    '

    Public Function CompareEdgesTS(ByVal varEdge1 As Object, ByVal varEdge2 As Object) As Integer
        ' Lexicographic on (target index, source index), the mirror of CompareEdgesST: 2→0 sorts
        ' before 1→4 because target 0 is less than 4.
        Dim objEdge1 As GmpEdge
        Dim objEdge2 As GmpEdge

        objEdge1 = varEdge1
        objEdge2 = varEdge2
        If objEdge1.target.Index < objEdge2.target.Index Then
            CompareEdgesTS = -1
        ElseIf objEdge1.target.Index > objEdge2.target.Index Then
            CompareEdgesTS = 1
        ElseIf objEdge1.source.Index < objEdge2.source.Index Then
            CompareEdgesTS = -1
        ElseIf objEdge1.source.Index > objEdge2.source.Index Then
            CompareEdgesTS = 1
        Else
            CompareEdgesTS = 0
        End If
    End Function

    Public Function CompareEdgesUndirected(ByVal varEdge1 As Object, ByVal varEdge2 As Object) As Integer
        Dim objEdge1 As GmpEdge
        Dim objEdge2 As GmpEdge
        Dim lSourceIndex1 As Integer
        Dim lSourceIndex2 As Integer
        Dim lTargetIndex1 As Integer
        Dim lTargetIndex2 As Integer
        Dim lTempIndex As Integer

        objEdge1 = varEdge1
        lSourceIndex1 = objEdge1.source.Index
        lTargetIndex1 = objEdge1.target.Index
        ' The endpoints are first put in ascending order, so an edge 5→2 is treated as the pair
        ' (2,5) and compares equal to 2→5.
        If lSourceIndex1 > lTargetIndex1 Then
            lTempIndex = lSourceIndex1
            lSourceIndex1 = lTargetIndex1
            lTargetIndex1 = lTempIndex
        End If
        objEdge2 = varEdge2
        lSourceIndex2 = objEdge2.source.Index
        lTargetIndex2 = objEdge2.target.Index
        If lSourceIndex2 > lTargetIndex2 Then
            lTempIndex = lSourceIndex2
            lSourceIndex2 = lTargetIndex2
            lTargetIndex2 = lTempIndex
        End If
        ' With both pairs normalized, the smaller endpoint decides first: (1,9) sorts before
        ' (2,3), and the larger endpoint breaks ties.
        If lSourceIndex1 < lSourceIndex2 Then
            CompareEdgesUndirected = -1
        ElseIf lSourceIndex1 > lSourceIndex2 Then
            CompareEdgesUndirected = 1
        ElseIf lTargetIndex1 < lTargetIndex2 Then
            CompareEdgesUndirected = -1
        ElseIf lTargetIndex1 > lTargetIndex2 Then
            CompareEdgesUndirected = 1
        Else
            CompareEdgesUndirected = 0
        End If
    End Function
    
End Module

' Reorders the nodes of one layer of a layered hierarchy so that each node sits near the median
' position of its neighbours in an adjacent fixed layer. Initialise stores the hierarchy and sizes
' two scratch arrays to its largest layer. DoCommand then builds one sort record per free-layer
' node and passes the records to that layer's SortNodes. Clear releases the hierarchy and the
' arrays. Initialise must run before DoCommand, because DoCommand indexes the arrays and reads
' node locks from the stored hierarchy.
Option Explicit On

Imports i2.Notebook.GraphPack

Public Class GdpMedianHeuristic
    Implements _IGdpTwoLayerCrossMinModule

#Region " Constants"

    Private Const strCOMPONENT_NAME As String = "GdpMedianHeuristic"
#End Region

#Region " Variables"

    Private mobjHierarchy As GdpHierarchy
    ''' <summary>
    ''' Holds one sort record per free-layer node, filled at indices 1 to the layer length on each
    ''' DoCommand pass.
    ''' </summary>
    Private mobjNodeWeight() As GdpLayer.GdpLayerSortRecord
    ''' <summary>
    ''' Scratch list of neighbour positions for the node being processed; it is reused for every
    ''' node, filled from index 1 and sorted in place by MedianValue.
    ''' </summary>
    Private mlngAdjPosArray() As Integer

#End Region

#Region " Interface functions"

    Private Sub _IGdpTwoLayerCrossMinModule_Initialise(ByRef Hierarchy As GdpHierarchy) Implements _IGdpTwoLayerCrossMinModule.Initialise

        On Error GoTo ErrLabel

        Call Initialise(Hierarchy)

        Exit Sub
ErrLabel:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpTwoLayerCrossMinModule_Initialise")
        Call TheErrorManager.ReRaiseSavedErr()

    End Sub

    Private Sub _IGdpTwoLayerCrossMinModule_Clear() Implements _IGdpTwoLayerCrossMinModule.Clear
        On Error GoTo ErrLabel

        Call Clear()

        Exit Sub

ErrLabel:

        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpTwoLayerCrossMinModule_Clear")
        Call TheErrorManager.ReRaiseSavedErr()

    End Sub

    ''Call this function to make one optimisation pass over the layer FreeLayer
    ''joined to the next layer in the direction FixedDir. FreeLayer is altered
    Private Sub _IGdpTwoLayerCrossMinModule_DoCommand(ByRef FreeLayer As GdpLayer, ByRef FixedDir As GdpPublicEnums.GdpHierarchyDirection) Implements _IGdpTwoLayerCrossMinModule.DoCommand
        On Error GoTo ErrLabel

        Call DoCommand(FreeLayer, FixedDir)
        Exit Sub
ErrLabel:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IGdpTwoLayerCrossMinModule_DoCommand")
        Call TheErrorManager.ReRaiseSavedErr()
    End Sub

#End Region

#Region " Read-only properties"

    Public ReadOnly Property Hierarchy() As GdpHierarchy
        Get
            On Error GoTo ErrLabel

            Hierarchy = mobjHierarchy

            Exit Property

ErrLabel:
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Hierarchy(Get)")
            Call TheErrorManager.ReRaiseSavedErr()

        End Get
    End Property

#End Region

#Region " Class management"

    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrLabel


        mobjHierarchy = Nothing

        Exit Sub
ErrLabel:

        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize")
        Call TheErrorManager.ReRaiseSavedErr()

    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        On Error GoTo ErrLabel

        mobjHierarchy = Nothing

        Exit Sub

ErrLabel:

        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate")
        ' Unlike the other handlers, this one displays the saved error instead of re-raising it.
        Call TheErrorManager.DisplaySavedErrAsException()


    End Sub

#End Region

#Region " Class functions"

    Public Sub Initialise(ByRef Hierarchy As GdpHierarchy)
        On Error GoTo ErrLabel

        mobjHierarchy = Hierarchy

        ' ReDim with upper bound MaxLayerNodes gives indices 0 to MaxLayerNodes, so 1-based
        ' filling of a full layer fits.
        ReDim mobjNodeWeight(mobjHierarchy.MaxLayerNodes)
        ReDim mlngAdjPosArray(mobjHierarchy.MaxLayerNodes)

        Exit Sub

ErrLabel:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise")
        Call TheErrorManager.ReRaiseSavedErr()

    End Sub

    Public Sub Clear()
        On Error GoTo ErrLabel

        mobjHierarchy = Nothing

        mobjNodeWeight = Nothing
        mlngAdjPosArray = Nothing

        Exit Sub

ErrLabel:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear")
        Call TheErrorManager.ReRaiseSavedErr()


    End Sub

    Public Sub DoCommand(ByRef FreeLayer As GdpLayer, ByRef FixedDir As GdpPublicEnums.GdpHierarchyDirection)
        On Error GoTo ErrLabel

        Dim lngAdjCount As Integer
        Dim lngAdjPos As Integer
        Dim j As Integer
        Dim objEdge As GmpEdge
        Dim objEdges As GmpEdges
        Dim objNode As GmpNode
        Dim objAdjOpp As GmpNode
        Dim objFreeLayer As GdpLayer
        Dim objAdjLayer As GdpLayer

        objFreeLayer = FreeLayer

        objAdjLayer = objFreeLayer.AdjLayer(FixedDir)

        ' Each node's record stays at index j, its current position, which is why OldPos is set to
        ' j below.
        For j = 1 To objFreeLayer.Length
            objNode = objFreeLayer.Node(j)

            objEdges = objFreeLayer.AdjEdges(objNode, FixedDir)
            lngAdjCount = 0
            For Each objEdge In objEdges
                objAdjOpp = objEdge.Opposite(objNode)
                ' Neighbour positions are read from the adjacent layer's current order, so the
                ' result depends on how earlier passes left that layer.
                lngAdjPos = objAdjLayer.NodePos(objAdjOpp)
                lngAdjCount = lngAdjCount + 1
                mlngAdjPosArray(lngAdjCount) = lngAdjPos
            Next objEdge

            mobjNodeWeight(j).Node = objNode
            ' Only the first lngAdjCount entries are current; later entries may still hold
            ' positions from a previous node.
            mobjNodeWeight(j).Weight1 = MedianValue(mlngAdjPosArray, lngAdjCount)
            mobjNodeWeight(j).Weight2 = 0
            mobjNodeWeight(j).OldPos = j
            mobjNodeWeight(j).Locked = mobjHierarchy.NodeLock(objNode)
            ' A node with no neighbours toward FixedDir gets the placeholder Weight1 of 0 and is
            ' flagged as not comparable.
            mobjNodeWeight(j).Comparable = (lngAdjCount > 0)

        Next j

        ' The whole array is passed, but only entries 1 to Length were written on this pass;
        ' higher entries may hold records from a longer layer sorted earlier.
        Call objFreeLayer.SortNodes(mobjNodeWeight)
        Exit Sub

ErrLabel:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoCommand")
        Call TheErrorManager.ReRaiseSavedErr()


    End Sub

#End Region

#Region " Class helper functions"

    Private Function MedianValue(ByRef lngPos() As Integer, ByRef lngN As Integer) As Double
        On Error GoTo ErrLabel

        Dim i As Integer
        Dim j As Integer

        If (lngN = 0) Then
            ' Returns 0 as the placeholder when a node has no neighbours.
            MedianValue = 0
        Else
            ' Sorts the first lngN entries in place, so the caller's scratch array is reordered.
            MSortHelper.Sort1ToN(lngPos, lngN)
            ' With lngN = 5, i = 2 and j = 3, so the third value is the median. With lngN = 4 and
            ' positions 1, 4, 6, 9, the median is 0.5 * (4 + 6) = 5.
            i = lngN \ 2
            j = i + 1
            If (lngN Mod 2 = 1) Then
                MedianValue = lngPos(j)
            Else
                MedianValue = 0.5 * (lngPos(i) + lngPos(j))
            End If
        End If

        Exit Function

ErrLabel:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "MedianValue")
        Call TheErrorManager.ReRaiseSavedErr()

    End Function

#End Region

End Class

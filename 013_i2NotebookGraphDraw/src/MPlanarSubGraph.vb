' Sorts a list of graph blocks by edge density, defined here as edge count over twice the node
' count. SortBlocksByEdgeDensity hands GmpGraphList.Sort a comparer delegate, and that comparer
' computes each block's density and orders the blocks by it. The optional flag is passed straight
' to the list's Sort.
Option Strict On
Option Explicit On

Imports i2.Notebook.GraphPack

Friend Module MPlanarSubGraph
    
    Private Const strCOMPONENT_NAME As String = "MPlanarSubGraph"

    '=======================================================================================
    'Sorts the list of blocks by edge density
    '=======================================================================================
    Public Sub SortBlocksByEdgeDensity(ByRef objBlockList As GmpGraphList, Optional ByRef blnReverse As Boolean = False)
        On Error GoTo ErrorLabel
        ' The comparer is passed by address, so the list's own Sort drives the order and calls
        ' CompareBlocksByEdgeDensity for each pair.
        objBlockList.Sort(AddressOf CompareBlocksByEdgeDensity, blnReverse)
        Exit Sub
ErrorLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SortBlocksByEdgeDensity", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Sub

    ''' <summary>
    ''' Items arrive as Object and are cast to GmpGraph; an item of another type fails the cast and
    ''' goes to ErrorLabel.
    ''' </summary>
    Private Function CompareBlocksByEdgeDensity(ByVal varBlockA As Object, ByVal varBlockB As Object) As Integer
        On Error GoTo ErrorLabel

        Dim objBlockA As GmpGraph
        Dim objBlockB As GmpGraph

        Dim dblEdgeDensityA As Double
        Dim dblEdgeDensityB As Double

        objBlockA = CType(varBlockA, GmpGraph)
        objBlockB = CType(varBlockB, GmpGraph)

        dblEdgeDensityA = EdgeDensity(objBlockA)
        dblEdgeDensityB = EdgeDensity(objBlockB)

        ' Lower density sorts first; equal densities return 0, leaving their relative order to the
        ' list's Sort.
        If dblEdgeDensityA < dblEdgeDensityB Then
            CompareBlocksByEdgeDensity = -1
        ElseIf dblEdgeDensityA > dblEdgeDensityB Then
            CompareBlocksByEdgeDensity = 1
        Else
            CompareBlocksByEdgeDensity = 0
        End If
        Exit Function
ErrorLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CompareBlocksByEdgeDensity", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Private Function EdgeDensity(ByRef objBlock As GmpGraph) As Double
        On Error GoTo ErrorLabel

        ' Example: 6 edges over 4 nodes gives 6 / 8 = 0.75.
        EdgeDensity = objBlock.EdgeCount / (2 * objBlock.NodeCount)
        Exit Function
ErrorLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EdgeDensity", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function
End Module

' Sorts part of a CClump array in place by one coordinate. The caller gives the start index, the
' element count and the coordinate index. That index is handed to a comparer that reads each
' clump's value through the CClump default indexer, and Array.Sort then orders only that range.
Option Strict On
Option Explicit On

Friend Module MSortClumps

    Private Const strCOMPONENT_NAME As String = "MSortClumps"

    Private Class ClumpsComparer
        Implements IComparer
        ''' <summary>
        ''' Coordinate index used with the CClump default indexer on both clumps for every
        ''' comparison.
        ''' </summary>
        Private mlngSortCoord As Integer
        Public Sub New(ByVal lngSortCoord As Integer)
            mlngSortCoord = lngSortCoord

        End Sub
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

            Dim objXClump As CClump
            Dim objYClump As CClump

            objXClump = CType(x, CClump)
            objYClump = CType(y, CClump)

            ' Ascending by the chosen coordinate; equal values return 0, and Array.Sort does not
            ' keep ties in their input order.
            If objXClump(mlngSortCoord) < objYClump(mlngSortCoord) Then
                Compare = -1
            ElseIf objXClump(mlngSortCoord) > objYClump(mlngSortCoord) Then
                Compare = 1
            Else
                Compare = 0
            End If

        End Function

    End Class
    ''' <summary>
    ''' Module copy of the last requested coordinate; it is only used to build the comparer.
    ''' </summary>
    Private mlngSortCoord As Integer

    '==============================================================================================
    '  This procedure sorts the given fraction of the clump array by 
    '  increasing left or lower coordinates.
    '==============================================================================================
    Public Sub SortClumpArray(ByRef objClumpArray() As CClump, _
                                ByRef lngFirstIndex As Integer, _
                                ByRef lngClumpCount As Integer, _
                                ByRef lngSortCoord As Integer)


        On Error GoTo ErrorLabel

        mlngSortCoord = lngSortCoord

        ' Only lngClumpCount elements from lngFirstIndex are touched; for example first 3 and
        ' count 4 reorders indices 3 to 6. A range past the array end throws, and ErrorLabel logs
        ' and re-raises that error.
        Array.Sort(objClumpArray, lngFirstIndex, lngClumpCount, New ClumpsComparer(mlngSortCoord))

        Exit Sub
ErrorLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SortClumpArray", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Sub

End Module

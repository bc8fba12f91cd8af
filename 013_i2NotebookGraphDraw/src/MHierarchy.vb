' Comparison rules for ordering records during hierarchy layout. NorthSouthRecord sorts position
' pairs by north position, then by south position. CompareLayerNodes orders layer sort records in
' three cases. Two locked records keep their old order. Two comparable records are ordered by
' Weight1, then Weight2, then old position. Every other pair falls back to old position. Failures
' in either are saved and re-raised through the shared error manager.
Option Strict On
Option Explicit On

Imports i2.Notebook.GraphPack

Friend Module MHierarchy

    Private Const strCOMPONENT_NAME As String = "MHierarchy"

    Public Structure NorthSouthRecord
        Implements IComparable

        ''' <summary>
        ''' Primary sort key; SouthPos only breaks ties between equal NorthPos values.
        ''' </summary>
        Dim NorthPos As Integer
        Dim SouthPos As Integer

        Public Function CompareTo(ByVal obj As System.Object) As Integer Implements System.IComparable.CompareTo

            ' Throw exception if the argument is of another type
            On Error GoTo ErrorLabel

            ' A non-record argument throws ArgumentException, which On Error sends to ErrorLabel
            ' so it is logged and re-raised rather than lost.
            If Not (TypeOf obj Is NorthSouthRecord) Then
                Throw New ArgumentException("Argument must be an instance of " & "NorthSouthRecord.", "obj")
            End If
            Dim objXRec As NorthSouthRecord = CType(obj, NorthSouthRecord)

            ' Example: (2,5) against (2,7) ties on north and returns -1 from the south comparison;
            ' (3,0) against (2,9) returns 1 at once.
            If NorthPos < objXRec.NorthPos Then
                CompareTo = -1
            ElseIf NorthPos > objXRec.NorthPos Then
                CompareTo = 1
            Else
                If SouthPos < objXRec.SouthPos Then
                    CompareTo = -1
                ElseIf SouthPos > objXRec.SouthPos Then
                    CompareTo = 1
                Else
                    CompareTo = 0
                End If
            End If

            Exit Function

ErrorLabel:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NorthSouthRecord.CompareTo", False)
            TheErrorManager.ReRaiseSavedErr(False)

        End Function
    End Structure


    Public Function CompareLayerNodes(ByRef objA As GdpLayer.GdpLayerSortRecord, ByRef objB As GdpLayer.GdpLayerSortRecord) As Integer

        On Error GoTo ErrorLabel

        ' Both must be locked for this branch; if only one is locked the pair drops through to the
        ' Comparable test below.
        If objA.Locked And objB.Locked Then
            If objA.OldPos < objB.OldPos Then
                CompareLayerNodes = -1
            ElseIf objA.OldPos > objB.OldPos Then
                CompareLayerNodes = 1
            Else
                CompareLayerNodes = 0
            End If
        ElseIf objA.Comparable And objB.Comparable Then
            ' Example: Weight1 equal, Weight2 1 against 2 gives -1; if both weights tie, OldPos
            ' decides, so ties keep their previous order.
            If objA.Weight1 < objB.Weight1 Then
                CompareLayerNodes = -1
            ElseIf objA.Weight1 > objB.Weight1 Then
                CompareLayerNodes = 1
            ElseIf objA.Weight2 < objB.Weight2 Then
                CompareLayerNodes = -1
            ElseIf objA.Weight2 > objB.Weight2 Then
                CompareLayerNodes = 1
            ElseIf objA.OldPos < objB.OldPos Then
                CompareLayerNodes = -1
            ElseIf objA.OldPos > objB.OldPos Then
                CompareLayerNodes = 1
            Else
                CompareLayerNodes = 0
            End If
        ElseIf objA.OldPos < objB.OldPos Then
            CompareLayerNodes = -1
        ElseIf objA.OldPos > objB.OldPos Then
            CompareLayerNodes = 1
        Else
            CompareLayerNodes = 0
        End If

        Exit Function
ErrorLabel:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CompareLayerNodes", False)
        TheErrorManager.ReRaiseSavedErr(False)


    End Function
End Module

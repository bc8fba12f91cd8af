Imports i2.Notebook.Internal
Imports i2.Notebook.GraphPack
Imports i2.Notebook.ChartModel
Imports i2.Notebook.Layouts
Imports Interop.cyriRo

Module MCompare

    Private Const strCOMPONENT_NAME As String = "MCompare"


    'Compares two GmpNodes by their ends (LNEnd).
    '
    'STEP 1: Compares by ends' types
    'STEP 2: If the types are the same, then compares by labels
    'STEP 3: If the label are the same, then compares by Id
    'This is little tricky because we want to be sure that if zero returned, the 
    'objects are really equal. If so, then sort will not change order of such items.
    'So we have to go through all props in compare until we take more and more specific
    'property which is not the same.
    '
    'called from
    'ordinary list sort algorithm
    'from sort component while GmgGraph.SortNodes is called
    Public Function CompareNodes(ByVal varNodeA As Object, ByVal varNodeB As Object) As Integer
        Dim lngCmp As Integer
        Dim objNodeA As GmpNode
        Dim objNodeB As GmpNode
        Dim objGraph As GmpGraph
        Dim objLNEndA As LNEnd
        Dim objLNEndB As LNEnd


        On Error GoTo Err_Handler

        ' Both arguments must be GmpNode; anything else throws and goes to the handler, which
        ' re-raises into the sort.
        objNodeA = DirectCast(varNodeA, GmpNode)
        objNodeB = DirectCast(varNodeB, GmpNode)
        ' The graph of node A is used to look up both ends, so both nodes must belong to the same
        ' graph.
        objGraph = objNodeA.Graph
        objLNEndA = DirectCast(objGraph.NodeProp(objNodeA), LNEnd)
        objLNEndB = DirectCast(objGraph.NodeProp(objNodeB), LNEnd)

        ' CompareMethod.Text ignores case, so type names that differ only in case count as equal
        ' and the labels decide.
        lngCmp = StrComp(TypeName_Renamed(objLNEndA), TypeName_Renamed(objLNEndB), CompareMethod.Text)

        If lngCmp = 0 Then
            'we have the same types 
            lngCmp = StrComp(objLNEndA.Label, objLNEndB.Label, CompareMethod.Text)
            If lngCmp = 0 Then
                'we have the same labels - in such a case we will compare by Ids
                'otherwise some items may not be ever drawn
                If objLNEndA.Id < objLNEndB.Id Then
                    CompareNodes = -1
                ElseIf objLNEndA.Id > objLNEndB.Id Then
                    CompareNodes = 1
                Else
                    'now we are quite sure that these items are the same
                    CompareNodes = 0
                End If
            Else
                CompareNodes = lngCmp
            End If
        Else
            CompareNodes = lngCmp
        End If

        Exit Function

        '---------------------------------------------------------------------------
        ' ERROR HANDLING
        '---------------------------------------------------------------------------
Err_Handler:
        ' Errors are re-raised, not turned into a zero result, so a failed comparison stops the
        ' sort.
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "CompareNodes", False)
        TheErrorManager().ReRaiseSavedErr(False)

    End Function

    'Returns visisble type name
    '
    'looks if type is the same for all ends with the same name (such as Data_ and Data_2)
    '
    'called from
    '===========
    'CompareNodes
    Private Function TypeName_Renamed(ByRef objLNEnd As LNEnd) As String
        On Error GoTo Err_Handler

        ' The test needs both bit 1 and bit 16 (17 = 16 + 1). Such ends all get an empty name,
        ' which StrComp puts before any non-empty type name.
        If (CInt(objLNEnd.ItemType) And 17) = 17 Then
            'do not differentiate between pins
            TypeName_Renamed = ""
        Else
            'this is unique for all shapes belonging to the same chart entity
            TypeName_Renamed = CType(CType(objLNEnd, LNChartItem).Style, LNEntityStyle).Type.Name
        End If

        Exit Function

        '---------------------------------------------------------------------------
        ' ERROR HANDLING
        '---------------------------------------------------------------------------
Err_Handler:
        ' The error is recorded under the name TypeName.
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "TypeName", False)
        TheErrorManager().ReRaiseSavedErr(False)

    End Function

End Module

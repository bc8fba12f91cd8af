Imports i2.Notebook.Internal
Imports i2.Notebook.ChartModel
Imports i2.Notebook.GraphDraw
Imports i2.Notebook.Layouts

Module MConvert

    Private Const strCOMPONENT_NAME As String = "MConvert"


    'Returns graph draw library implementation of the enumerator for this option
    '
    'called from
    '===========
    'TLayout.TLayout_InitOptionSet_Lay
    Public Function ConvertOrientation(ByRef lngValue As PublicEnums.LayoutOrientation) As GdpPublicEnums.GdpHierarchyOrientation

        On Error GoTo Err_Handler

        ' A value not listed leaves the result at the zero value of GdpHierarchyOrientation and
        ' raises no error.
        Select Case lngValue
            Case PublicEnums.LayoutOrientation.LH_O_Horizontal
                ConvertOrientation = GdpPublicEnums.GdpHierarchyOrientation.GHO_Horizontal
            Case PublicEnums.LayoutOrientation.LH_O_VerticalDown
                ConvertOrientation = GdpPublicEnums.GdpHierarchyOrientation.GHO_VerticalDown
            Case PublicEnums.LayoutOrientation.LH_O_VerticalUp
                ConvertOrientation = GdpPublicEnums.GdpHierarchyOrientation.GHO_VerticalUp
            Case PublicEnums.LayoutOrientation.LH_O_Radial
                ConvertOrientation = GdpPublicEnums.GdpHierarchyOrientation.GHO_Radial
        End Select

        Exit Function

        '---------------------------------------------------------------------------
        ' ERROR HANDLING
        '---------------------------------------------------------------------------
Err_Handler:
        ' The error is saved and re-raised to the caller.
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "ConvertOrientation", False)
        TheErrorManager().ReRaiseSavedErr(False)

    End Function

    'Returns graph draw library implementation of the enumerator for this option
    '
    'called from
    '===========
    'TLayout.TLayout_InitOptionSet_Lay
    Public Function ConvertJustification(ByRef lngValue As PublicEnums.LayerJustification) As GdpPublicEnums.GdpLayerJustification

        On Error GoTo Err_Handler

        ' A value not listed leaves the result at the zero value of GdpLayerJustification, with no
        ' error.
        Select Case lngValue
            Case PublicEnums.LayerJustification.LN_LNJ_Top
                ConvertJustification = GdpPublicEnums.GdpLayerJustification.GLJ_Top
            Case PublicEnums.LayerJustification.LN_LNJ_Center
                ConvertJustification = GdpPublicEnums.GdpLayerJustification.GLJ_Center
            Case PublicEnums.LayerJustification.LN_LNJ_Bottom
                ConvertJustification = GdpPublicEnums.GdpLayerJustification.GLJ_Bottom
        End Select

        Exit Function

        '---------------------------------------------------------------------------
        ' ERROR HANDLING
        '---------------------------------------------------------------------------
Err_Handler:
        ' The error is saved and re-raised to the caller.
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "ConvertJustification", False)
        TheErrorManager().ReRaiseSavedErr(False)

    End Function


End Module

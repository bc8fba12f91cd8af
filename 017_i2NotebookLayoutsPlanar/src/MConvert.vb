' Maps the layout plug-in's public orientation and layer-justification values onto the matching
' graph draw library enums. Each function is a Select Case over the known values, and a value with
' no matching case returns the target enum's zero value. Any error is recorded and re-raised
' through the shared error manager.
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

        ' Cases pair the values by name rather than by number, so the two enums need not share
        ' numbering.
        Select Case lngValue
            Case PublicEnums.LayoutOrientation.LeftToRight
                ConvertOrientation = GdpPublicEnums.GdpHierarchyOrientation.LeftToRight
            Case PublicEnums.LayoutOrientation.TopToBottom
                ConvertOrientation = GdpPublicEnums.GdpHierarchyOrientation.TopToBottom
            Case PublicEnums.LayoutOrientation.BottomToTop
                ConvertOrientation = GdpPublicEnums.GdpHierarchyOrientation.BottomToTop
            Case PublicEnums.LayoutOrientation.RightToLeft
                ConvertOrientation = GdpPublicEnums.GdpHierarchyOrientation.RightToLeft
        End Select

        Exit Function

        '---------------------------------------------------------------------------
        ' ERROR HANDLING
        '---------------------------------------------------------------------------
Err_Handler:
        ' Records the error under this module and function name, then re-raises it so the caller
        ' sees the failure rather than a default orientation.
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

        ' Only Top, Middle and Bottom are mapped; any other value leaves the result at the zero
        ' value of GdpLayerJustification.
        Select Case lngValue
            Case PublicEnums.LayerJustification.Top
                ConvertJustification = GdpPublicEnums.GdpLayerJustification.Top
            Case PublicEnums.LayerJustification.Middle
                ConvertJustification = GdpPublicEnums.GdpLayerJustification.Middle
            Case PublicEnums.LayerJustification.Bottom
                ConvertJustification = GdpPublicEnums.GdpLayerJustification.Bottom
        End Select

        Exit Function

        '---------------------------------------------------------------------------
        ' ERROR HANDLING
        '---------------------------------------------------------------------------
Err_Handler:
        ' Saves and then re-raises, as in ConvertOrientation.
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "ConvertJustification", False)
        TheErrorManager().ReRaiseSavedErr(False)

    End Function


End Module

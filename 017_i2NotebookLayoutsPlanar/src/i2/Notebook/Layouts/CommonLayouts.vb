' Extends the CommonLayouts module with the shared CommonPlanarLayouts instance. Each time that
' instance reports a completed file-new, it resets the global node layout behaviour.
Option Explicit On
Option Strict On


Imports i2.Notebook.Layouts.Planar
Imports Microsoft.VisualBasic.ControlChars

Imports i2.Notebook.Support.Names

Namespace Global.i2.Notebook.Layouts
    Partial Module CommonLayouts

#Region "Constants and Enumerations"
        Private Const strCOMPONENT_NAME As String = "CommonLayouts"
#End Region

#Region "Member Variables"
        ''' <summary>
        ''' Declared WithEvents so the Handles clause below attaches to whichever instance is
        ''' assigned here; while it is Nothing, no events arrive.
        ''' </summary>
        Public WithEvents TheCommonLayouts As CommonPlanarLayouts = Nothing
#End Region

#Region "FileMenu Delegation"
        '************************************************************************************
        '*  Subroutine:
        '*      CommonLayouts_FileNewCompleted
        '*
        '*  Purpose:
        '*      Handles the FileNewCompleted event of the common layouts object
        '*      by resetting the node layout behaviour.
        '*
        '*  Parameters:
        '*      None
        '*
        '*  Notes:
        '*
        '************************************************************************************
        Private Sub CommonLayouts_FileNewCompleted() Handles TheCommonLayouts.FileNewCompleted
            On Error GoTo ErrorLabel

            ' A new NodeLayoutBehaviour replaces the previous global instance rather than reusing
            ' it.
            g_lltBehaviour = New NodeLayoutBehaviour(New TickProvider, False)

            Exit Sub

            '----------------------------
ErrorLabel:
            ' Errors are saved and shown, and then the sub ends without resuming.
            TheError.SaveError(Err, strCOMPONENT_NAME, "CommonLayouts_FileNewCompleted")
            TheError.DisplaySavedErrAsException()
        End Sub
#End Region

    End Module
End Namespace

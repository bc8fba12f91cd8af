' Shows an error dialog filled from the shared error manager: on load it reads the caption, error
' number, component and call stack, and the copy button rebuilds the same saved data as plain text
' for the clipboard. A single expanded flag drives ExpandContractForm, which shows or hides the
' details frame, moves the buttons and resizes the form to match. Load resets the flag, so the
' dialog opens collapsed. The layout converts pixels to twips, adds fixed twip margins, and
' converts back.
Option Strict Off
Option Explicit On

Imports i2.Notebook
Imports i2.Notebook.GraphPack
Partial Friend Class FException
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Flipped by the details button and read by ExpandContractForm to pick the layout.
    ''' </summary>
    Private mblnExpanded As Boolean

    Private Sub FException_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim s As String = ""
        Dim I As Integer

        mblnExpanded = False

        With MGlobals.Translator()
            ' An empty application name gives the plain caption; otherwise the name fills the %S
            ' placeholder.
            If MGlobals.ErrorManager().AppName = "" Then
                Me.Text = .Translate("Internal Error")
            Else
                Me.Text = .Translate("%S Internal Error", MGlobals.ErrorManager().AppName)
            End If

            lblErrorNumber.Text = .Translate("Error number:")
            lblComponent.Text = .Translate("Component:")
            cmdCopyToClip.Text = .Translate("Copy@#verb")
            cmdOK.Text = .Translate("OK")
            fraDetails.Text = .Translate("Details")
        End With

        lblErrorName.Text = MGlobals.ErrorManager().CurrentErrorMessage
        txtErrorNumber.Text = MGlobals.ErrorManager().SavedErrNum
        ' Negative numbers also show their offset from vbObjectError, so vbObjectError + 513
        ' displays "(513)".
        If MGlobals.ErrorManager().SavedErrNum < 0 Then
            txtErrorNumber.Text = txtErrorNumber.Text & " (" & (MGlobals.ErrorManager().SavedErrNum - vbObjectError) & ")"
        End If
        ' Entry 1 of the saved stack is the component; entries from 2 onward are the call stack,
        ' one per line, and the loop is skipped when only one entry exists.
        txtComponent.Text = MGlobals.ErrorManager().SavedErrStack(1)
        For I = 2 To MGlobals.ErrorManager().SavedErrStack.Count
            s = s & MGlobals.ErrorManager().SavedErrStack(I) & vbNewLine
        Next I
        txtErrorDescription.Text = s

        ' Applies the collapsed layout, since the flag was just reset.
        Call ExpandContractForm()
    End Sub
	
    Private Sub cmdCopyToClip_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCopyToClip.Click
        Dim so_ClipObject As System.Windows.Forms.DataObject
        Dim s_Temp As String
        Dim I As Integer
		
        ' Same data as the dialog, but the stack lines are tab-indented and these labels are not
        ' translated.
        s_Temp = MGlobals.ErrorManager().SavedErrNum & " - " & MGlobals.ErrorManager().CurrentErrorMessage & vbNewLine & "Component: " & MGlobals.ErrorManager().SavedErrStack(1) & vbNewLine & "Call Stack:"
        For I = 2 To MGlobals.ErrorManager().SavedErrStack.Count
            s_Temp = s_Temp & vbNewLine & vbTab & MGlobals.ErrorManager().SavedErrStack(I)
        Next I

        'Put the error info onto the clipboard
        so_ClipObject = New System.Windows.Forms.DataObject()
        so_ClipObject.SetData(System.Windows.Forms.DataFormats.Text, s_Temp)
		
        System.Windows.Forms.Clipboard.SetDataObject(so_ClipObject)
    End Sub
	
    Private Sub cmdDetails_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDetails.Click
        mblnExpanded = Not mblnExpanded
        Call ExpandContractForm()
    End Sub
	
    Private Sub ExpandContractForm()
        Dim l_TopOfButtons As Integer

        If mblnExpanded Then
            cmdDetails.Text = MGlobals.Translator().Translate("Hide Details")
            ' The details frame sits 340 twips below the bottom of the error label.
            fraDetails.Top = Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(lblErrorName.Top) + Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(lblErrorName.Height) + 340)
            ' When expanded, the buttons go 150 twips below the frame; when collapsed, they take
            ' the frame's place 340 twips below the label.
            l_TopOfButtons = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(fraDetails.Top) + Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(fraDetails.Height) + 150
        Else
            cmdDetails.Text = MGlobals.Translator().Translate("Show Details")
            l_TopOfButtons = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(lblErrorName.Top) + Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(lblErrorName.Height) + 340
        End If

        fraDetails.Visible = mblnExpanded

        cmdDetails.Top = Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(l_TopOfButtons)
        cmdCopyToClip.Top = Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(l_TopOfButtons)
        cmdOK.Top = Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(l_TopOfButtons)

        ' The form height is the button top plus the OK button height plus a 500 twip margin,
        ' converted back to pixels.
        Me.Height = Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(l_TopOfButtons + Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(cmdOK.Height) + 500)
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub
End Class

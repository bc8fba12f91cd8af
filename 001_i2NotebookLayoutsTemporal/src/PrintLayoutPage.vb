Option Explicit On
Option Strict On
''' <summary>Print layout options properties page.</summary>
<Global.System.Runtime.InteropServices.ComVisible(True)> _
<Global.System.Runtime.InteropServices.Guid("29C4FFCA-28D6-4C95-8DEF-A666763F5B70")> _
<Global.System.Runtime.InteropServices.ClassInterface(Global.System.Runtime.InteropServices.ClassInterfaceType.None)> _
Partial Public Class PrintLayoutPage : Inherits i2.Notebook.Support.UserControlPlugin : Implements Interop.cyriRo.Ii2PropertyPage

    Private Const Print_OPTIONS_INDEX_PROMOTE As Short = 0
    Private Const Print_OPTIONS_INDEX_ORDER As Short = 1
    Private Const helpFileWTH As String = "anbcs.hlp"

    'Print Layout Control information
    Private foPrintLayoutControl As PrintLayout
    ''' <summary>
    ''' This is True only inside PropertyPage_Activate, while stored values are copied into the
    ''' controls.
    ''' </summary>
    Private fbSettingUpPage As Boolean
    Private foChart As Interop.cyriRo.LNChart

    Private m_isDirty As Boolean

    ''' <summary>Constructor method.</summary>
    Public Sub New()
        MyBase.new()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' This must follow InitializeComponent, because it fills and translates the controls
        ' created there.
        Call SetUpPropertyPage()
    End Sub

    ''' <summary>Initialise the property page</summary>
    Private Sub SetUpPropertyPage()
        On Error GoTo Error_Handler ' Set up error handler.
        'Get translator object
        With i2TemporalLayoutsGlobals.PlugInLibHelper.Translator
            'Set the controls to run from right to left
            If .RightToLeft = True Then Me.Mirrored = True
            ' The page text and Title both use the same translated "Print" string.
            Me.Text = .Translate("Print")
        End With
        'Set up the alignment combo box description values.
        Me.cboAlign.Items.Insert(0, i2TemporalLayoutsGlobals.PlugInLibHelper.Translator.Translate("None"))
        Me.cboAlign.Items.Insert(1, i2TemporalLayoutsGlobals.PlugInLibHelper.Translator.Translate("First Page"))
        Me.cboAlign.Items.Insert(2, i2TemporalLayoutsGlobals.PlugInLibHelper.Translator.Translate("Centre"))
        Me.cboAlign.Items.Insert(3, i2TemporalLayoutsGlobals.PlugInLibHelper.Translator.Translate("Selection"))
        'Set up the boundaries combo box description values.
        Me.cboBoundaries.Items.Insert(0, i2TemporalLayoutsGlobals.PlugInLibHelper.Translator.Translate("Horizontal"))
        Me.cboBoundaries.Items.Insert(1, i2TemporalLayoutsGlobals.PlugInLibHelper.Translator.Translate("Vertical"))
        Me.cboBoundaries.Items.Insert(2, i2TemporalLayoutsGlobals.PlugInLibHelper.Translator.Translate("Both"))
        'Set up the overlapping combo box description values.
        Me.cboOverlapping.Items.Insert(0, i2TemporalLayoutsGlobals.PlugInLibHelper.Translator.Translate("None"))
        Me.cboOverlapping.Items.Insert(1, i2TemporalLayoutsGlobals.PlugInLibHelper.Translator.Translate("Scale"))
        Me.cboOverlapping.Items.Insert(2, i2TemporalLayoutsGlobals.PlugInLibHelper.Translator.Translate("Shuffle"))
        Me.cboOverlapping.Items.Insert(3, i2TemporalLayoutsGlobals.PlugInLibHelper.Translator.Translate("Both"))

        ' This is plain concatenation, so BaseFolder must already end with a path separator. For
        ' example, "Base\" gives "Base\anbcs.hlp".
        Me.hlpWTH.HelpFile = i2TemporalLayoutsGlobals.PlugInLibHelper.Options.BaseFolder & helpFileWTH

        'Translate the controls in the property page.
        i2.Notebook.Internal.CommonFunctions.SetControlFontsToSystemFont(Me.Controls)
        Internal.TranslationHelper.TranslateControls(i2TemporalLayoutsGlobals.PlugInLibHelper.Translator, Me.Controls)

        'Refresh the access to controls on the dialog box.
        Call RefreshAccess()
        Exit Sub
Error_Handler:
        ' The error is passed to the caller with this location appended. The event handlers below
        ' report and show errors instead of re-raising them.
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err(), "i2PrintLayoutPage.SetUpPropertyPage")
    End Sub

    ''' <summary>Refresh the access to the controls on the page.</summary>
    Private Sub RefreshControlStates()
        On Error GoTo Error_Handler
        'Refresh the access to control on page.
        RefreshAccess()
        Exit Sub
Error_Handler:
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err(), "i2PrintLayoutPage.RefreshControlStates")
    End Sub

    ''' <summary>Refresh the access to the controls on the page.</summary>
    Private Sub RefreshAccess()
        On Error Resume Next
        'If in the process of setting up the page (initialising or activating),
        'don't worry about refreshing controls.
        If fbSettingUpPage = True Then Exit Sub
        'Enable or disable controls.
        Me.cboAlign.Enabled = True
        Me.cboBoundaries.Enabled = True
        Me.cboOverlapping.Enabled = True
        Me.chkPages.Enabled = True
        Exit Sub
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err(), "i2PrintLayoutPage.RefreshAccess")
    End Sub

    ''' <summary> Change the 'changed' status or the active property page.</summary>
    ''' <param name="pbChanged">Change changed.</param>
    Private Sub SetChanged(ByVal pbChanged As Boolean)
        On Error GoTo Error_Handler
        ' The dirty state reported through IsPageDirty only changes outside page setup.
        If fbSettingUpPage = False Then
            m_isDirty = pbChanged
        End If
        Exit Sub
Error_Handler:
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err(), "i2PrintLayoutPage.SetChanged")
    End Sub

    Private Sub ValidateOnGotFocus()
        On Error GoTo Error_Handler ' Set up error handler.
        Exit Sub
Error_Handler:
        i2TemporalLayoutsGlobals.ErrorManager.ReRaise(Err(), "i2PrintLayoutPage.ValidateOnGotFocus")
    End Sub

    ''' <summary>ComboBox changed event handler.</summary>
    Private Sub cboAlign_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAlign.SelectedIndexChanged
        On Error GoTo Error_Handler
        ' The page is marked dirty first, so the change is recorded even if refreshing the
        ' controls then fails.
        Call SetChanged(True)
        Call RefreshControlStates()
        Exit Sub

Error_Handler:
        i2TemporalLayoutsGlobals.ErrorManager.Append(Err(), "i2PrintLayoutPage.optPrintAlign_Click")
        i2TemporalLayoutsGlobals.ErrorManager.Show("Print Layout", CType(-1, MsgBoxStyle), False)
    End Sub

    ''' <summary>ComboBox changed event handler.</summary>
    Private Sub cboBoundaries_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboBoundaries.SelectedIndexChanged
        On Error GoTo Error_Handler
        Call SetChanged(True)
        Call RefreshControlStates()
        Exit Sub

Error_Handler:
        i2TemporalLayoutsGlobals.ErrorManager.Append(Err(), "i2PrintLayoutPage.optPrintBoundaries_Click")
        i2TemporalLayoutsGlobals.ErrorManager.Show("Print Layout", CType(-1, MsgBoxStyle), False)
    End Sub

    ''' <summary>ComboBox changed event handler.</summary>
    Private Sub cboOverlapping_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOverlapping.SelectedIndexChanged, chkPages.CheckStateChanged
        On Error GoTo Error_Handler
        Call SetChanged(True)
        Call RefreshControlStates()
        Exit Sub

Error_Handler:
        i2TemporalLayoutsGlobals.ErrorManager.Append(Err(), "i2PrintLayoutPage.optPrintOverlapping_Click")
        i2TemporalLayoutsGlobals.ErrorManager.Show("Print Layout", CType(-1, MsgBoxStyle), False)
    End Sub

    ''' <summary>Initialise the property page</summary>
    Private Sub PropertyPage_Initialize()
        On Error GoTo Error_Handler ' Set up error handler.
        Call SetUpPropertyPage()
        Exit Sub
Error_Handler:
        i2TemporalLayoutsGlobals.ErrorManager.Append(Err(), "i2PrintLayoutPage.PropertyPage_Initialize")
        i2TemporalLayoutsGlobals.ErrorManager.Show("Print Layout", CType(-1, MsgBoxStyle), False)
    End Sub

    ''' <summary>Set up the page.</summary>
    Private Sub PropertyPage_Activate()
        On Error GoTo Error_Handler
        'Don't refresh the access or validate changes.
        fbSettingUpPage = True
        With Me.foPrintLayoutControl
            'Get the current print layout options.
            Me.cboAlign.SelectedIndex = CInt(.PrintAlign)
            Me.cboBoundaries.SelectedIndex = CInt(.PrintBoundaries)
            Me.cboOverlapping.SelectedIndex = CInt(.PrintOverlapping)
            'Change the allow pages setting representation.
            If .PrintPages = True Then
                Me.chkPages.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                Me.chkPages.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        End With
        'The user has not yet changed anything.
        fbSettingUpPage = False
        'Refresh control states.
        Call RefreshControlStates()
        fbSettingUpPage = False
        Exit Sub
Error_Handler:
        i2TemporalLayoutsGlobals.ErrorManager.Append(Err(), "i2PrintLayoutPage.PropertyPage_SelectionChanged")
        i2TemporalLayoutsGlobals.ErrorManager.Show("Print Layout", CType(-1, MsgBoxStyle), False)
        ' Execution continues with the statement after the failing one. A stored value with no
        ' matching combo position is reported, and the remaining controls still load.
        Resume Next
    End Sub

    ''' <summary>Has the user changed the page?.</summary>
    ReadOnly Property IsPageDirty() As Boolean Implements Interop.cyriRo.Ii2PropertyPage.IsPageDirty
        Get
            Return m_isDirty
        End Get
    End Property

    ''' <summary>Assign the control to this page.</summary>
    WriteOnly Property Control() As Object Implements Interop.cyriRo.Ii2PropertyPage.Control
        Set(ByVal Value As Object)
            'Get the print layout control associated with this property page.
            Me.foPrintLayoutControl = CType(Value, PrintLayout)
            ' Values are loaded into the controls only when the host assigns the layout control,
            ' so the page shows defaults until then.
            Call PropertyPage_Activate()
        End Set
    End Property

    ''' <summary> Get the title of the property page.</summary>
    Public ReadOnly Property Title() As String Implements Interop.cyriRo.Ii2PropertyPage.Title
        Get
            Title = i2TemporalLayoutsGlobals.PlugInLibHelper.Translator.Translate("Print")
        End Get
    End Property

    ''' <summary>Apply the changes on the property page.</summary>
    Private Function PropertyPage_ApplyChanges() As Boolean Implements Interop.cyriRo.Ii2PropertyPage.Apply
        On Error GoTo Error_Handler ' Set up error handler.
        'Check each control.
        With Me.foPrintLayoutControl
            'Get the new alignment position of chart.
            .PrintAlign = CType(cboAlign.SelectedIndex, i2TemporalLayoutsEnums.i2tlPrintAlignEnum)
            .PrintBoundaries = CType(cboBoundaries.SelectedIndex, i2TemporalLayoutsEnums.i2tlPrintBoundariesEnum)
            .PrintOverlapping = CType(cboOverlapping.SelectedIndex, i2TemporalLayoutsEnums.i2tlPrintOverlappingEnum)
            'Do we allow pages to be removed/added.
            .PrintPages = Me.chkPages.CheckState = System.Windows.Forms.CheckState.Checked
        End With
        'The applied values are now the stored values.
        m_isDirty = False
        'Return success
        Return True
' This label is reached only on error, because the success path returns above it. Properties
' assigned before the failure keep their new values, and the caller receives False.
Error_Handler:
        i2TemporalLayoutsGlobals.ErrorManager.Append(Err(), "i2PrintLayoutPage.PropertyPage_ApplyChanges")
        i2TemporalLayoutsGlobals.ErrorManager.Show("Print Layout", CType(-1, MsgBoxStyle), False)
        'Return failure
        Return False
    End Function

    ''' <summary>Terminate the property page.</summary>
    Private Sub PropertyPage_Terminate()
        On Error GoTo Error_Handler ' Set up error handler.
        ' This runs from Dispose before the Disposing check, so it also happens on the finalizer
        ' path. It marks the chart information to be refreshed after the page closes.
        i2TemporalLayoutsGlobals.ChartInfoRefreshNeeded = True
        Exit Sub
Error_Handler:
        i2TemporalLayoutsGlobals.ErrorManager.Append(Err(), "i2PrintLayoutPage.PropertyPage_Terminate")
        i2TemporalLayoutsGlobals.ErrorManager.Show("Print Layout", CType(-1, MsgBoxStyle), False)
    End Sub
End Class

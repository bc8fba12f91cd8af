Option Strict Off
Option Explicit On

Imports System.ComponentModel

''' <summary>
''' The settings page of the Planar (Minimize Crossed Links) layout, after RankProperties: separation,
''' animation, orientation and justification, and the outer boundary (automatic or the selected link,
''' on one side or the other).
''' </summary>
Partial Public Class PlanarProperties
    Inherits Support.UserControlPlugin
    Implements Interop.cyriRo.Ii2PropertyPage

    ''' <summary>
    ''' InitializeComponent must run first, because SetupPropertyPage reaches the help provider, the
    ''' separation validator and every control it translates; the system font is applied last, after
    ''' the translated captions are in place.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        SetupPropertyPage()
        Notebook.Internal.CommonFunctions.SetControlFontsToSystemFont(Controls)
    End Sub

    ''' <summary>
    ''' Set only through the Control property. SetPropertyPageFromControl reads the page's starting
    ''' values from it, and Apply writes the edited values back to it.
    ''' </summary>
    Private m_PlanarLayoutControl As PlanarLayout
    'member to know when property page is dirty
    Private m_isDirty As Boolean

    ' Indices into imgOrientation.
    Private Const TopToBottomImageIndex As Integer = 0
    Private Const RightToLeftImageIndex As Integer = 1
    Private Const BottomToTopImageIndex As Integer = 2
    Private Const LeftToRightImageIndex As Integer = 3

    ''' <summary>
    ''' Passed to SaveError so that reported errors name this page as their source.
    ''' </summary>
    Private Const ComponentName As String = "PlanarProperties"

    ''' <summary>
    ''' Used as the translation key for both the page Text and Title, so both show the translated
    ''' caption.
    ''' </summary>
    Private Const PropertyPageCaption As String = "Minimize Crossed Links"
    Private Const helpFileWTH As String = "anbcs.hlp"

    ''' <summary>
    ''' Page-side copies of the orientation, justification and boundary, changed by the click
    ''' handlers and copied to the layout on Apply; the separation and both check boxes are instead
    ''' read straight from their controls at that time.
    ''' </summary>
    Private m_layerOrientation As PublicEnums.LayoutOrientation
    Private m_layerJustification As PublicEnums.LayerJustification
    Private m_boundary As PublicEnums.OuterBoundary

    ''' <summary>
    ''' An error here is shown to the user and the method exits, so construction still completes.
    ''' </summary>
    Private Sub SetupPropertyPage()
        On Error GoTo ErrHandler

        ' Display Windows style 'balloon' help 
        hlpWTH.HelpFile = PluginHelper.Options.BaseFolder & helpFileWTH
        Mirrored = PluginHelper.Translator.RightToLeft

        ' glngApplicErrorColor holds an OLE colour, so it is converted before the validator uses
        ' it.
        CType(txtSeparation.Validator, i2.Windows.Forms.TextCtrlValidator).ValidationColor = System.Drawing.ColorTranslator.FromOle(glngApplicErrorColor)

        TranslatePropertyPage()
ErrExit:
        Exit Sub

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "SetupPropertyPage", False)
        TheErrorManager.DisplaySavedErrAsException()
        Resume ErrExit
    End Sub

    ''' <summary>
    ''' Errors are re-raised rather than shown, so the caller's handler reports them.
    ''' </summary>
    Private Sub TranslatePropertyPage()
        On Error GoTo ErrHandler

        Text = PluginHelper.Translator.Translate(PropertyPageCaption)
        i2.Notebook.Internal.TranslationHelper.TranslateControls(PluginHelper.Translator, Controls)
        lblUnits.Text = PluginHelper.Translator.MeasureWord
        Exit Sub

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "TranslatePropertyPage", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' When the separation text fails validation, the layout is left untouched, the page stays
    ''' dirty and False is returned. Otherwise each value is written in turn, so an error partway
    ''' leaves the properties already set with their new values.
    ''' </summary>
    Private Function SetControlFromPropertyPage() As Boolean
        On Error GoTo ErrHandler
        Dim separationImperial As Double

        ' Check that valid measurement text has been entered
        If ValidateTextBox(txtSeparation) = False Then
            m_isDirty = True
            Return False
        End If

        ' The parse result is not checked again because ValidateTextBox has just accepted the same
        ' text.
        PluginHelper.Translator.FromMeasurementString(txtSeparation.Text, separationImperial)

        ' The parsed value goes through UserToImperial before it is stored, which is the inverse
        ' of the ImperialToUser conversion used when the page is filled.
        m_PlanarLayoutControl.Separation = PluginHelper.Translator.UserToImperial(separationImperial)
        m_PlanarLayoutControl.Animate = chkAnimatedLayout.Checked
        m_PlanarLayoutControl.orientation = m_layerOrientation
        m_PlanarLayoutControl.justification = m_layerJustification
        m_PlanarLayoutControl.boundary = m_boundary
        m_PlanarLayoutControl.AlternateBoundary = chkAlternateBoundary.Checked
ErrExit:
        Return True

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "SetControlFromPropertyPage", False)
        TheErrorManager.DisplaySavedErrAsException()
        ' Errors resume at ErrorExit and return False; only the normal path falls through ErrExit
        ' and returns True.
        Resume ErrorExit

ErrorExit:
        Return False
    End Function

    ''' <summary>
    ''' Assigning txtSeparation.Text raises TextChanged, which sets m_isDirty, so the flag has to be
    ''' cleared after every control is filled. SetOrientation comes first so that m_layerOrientation
    ''' is current before the justification panel is chosen.
    ''' </summary>
    Private Sub SetPropertyPageFromControl()
        On Error GoTo ErrHandler

        SetOrientation(m_PlanarLayoutControl.orientation)
        SetJustification(m_PlanarLayoutControl.justification, m_PlanarLayoutControl.orientation)
        SetBoundary(m_PlanarLayoutControl.boundary)
        chkAlternateBoundary.Checked = m_PlanarLayoutControl.AlternateBoundary
        chkAnimatedLayout.Checked = m_PlanarLayoutControl.Animate
        'set scale
        txtSeparation.Text = PluginHelper.Translator.Measurement(PluginHelper.Translator.ImperialToUser(m_PlanarLayoutControl.Separation))
        ' Filling the page is no edit.
        m_isDirty = False
ErrExit:
        Exit Sub

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "SetPropertyPageFromControl", False)
        TheErrorManager.DisplaySavedErrAsException()
        Resume ErrExit
    End Sub

    ' Any value other than Selection is shown and stored as Automatic.
    Private Sub SetBoundary(ByVal boundary As PublicEnums.OuterBoundary)
        If boundary = PublicEnums.OuterBoundary.Selection Then
            optBoundarySelection.Checked = True
            m_boundary = PublicEnums.OuterBoundary.Selection
        Else
            optBoundaryAutomatic.Checked = True
            m_boundary = PublicEnums.OuterBoundary.Automatic
        End If
    End Sub

    ''' <summary>
    ''' The visible panel's three buttons are retagged with the justification each one stands for in
    ''' this orientation, and then the one whose tag matches is checked. For example, with
    ''' BottomToTop and Top, the horizontal panel is shown, Item(2) is tagged Top, and Item(2) is
    ''' checked.
    ''' </summary>
    Private Sub SetJustification(ByVal justification As PublicEnums.LayerJustification, _
                                ByRef orientation As PublicEnums.LayoutOrientation)
        On Error GoTo ErrHandler

        m_layerJustification = justification
        Dim controlsPanel As System.Windows.Forms.Panel = DisplayJustificationControls(orientation)
        ' Item(0) to Item(2) follow the Controls.Add order in InitializeComponent.
        Dim topButton As System.Windows.Forms.RadioButton = controlsPanel.Controls.Item(0)
        Dim middleButton As System.Windows.Forms.RadioButton = controlsPanel.Controls.Item(1)
        Dim bottomButton As System.Windows.Forms.RadioButton = controlsPanel.Controls.Item(2)

        Select Case orientation
            Case PublicEnums.LayoutOrientation.LeftToRight, PublicEnums.LayoutOrientation.TopToBottom
                topButton.Tag = PublicEnums.LayerJustification.Top
                bottomButton.Tag = PublicEnums.LayerJustification.Bottom
            ' The reversed directions swap the outer buttons.
            Case PublicEnums.LayoutOrientation.RightToLeft, PublicEnums.LayoutOrientation.BottomToTop
                topButton.Tag = PublicEnums.LayerJustification.Bottom
                bottomButton.Tag = PublicEnums.LayerJustification.Top
        End Select
        middleButton.Tag = PublicEnums.LayerJustification.Middle
        ' The tags are only Top, Middle and Bottom, so a stored justification that is none of
        ' these leaves all three buttons unchecked.
        For Each button As System.Windows.Forms.RadioButton In {topButton, middleButton, bottomButton}
            button.Checked = (CType(button.Tag, PublicEnums.LayerJustification) = m_layerJustification)
        Next
        Exit Sub

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "SetJustification", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Left-to-right and right-to-left layouts use fraVertical, and top-to-bottom and bottom-to-top
    ''' use fraHorizontal. Any other orientation leaves controlsPanel as Nothing, so the next line
    ''' raises an error that the handler re-raises.
    ''' </summary>
    Private Function DisplayJustificationControls(ByRef orientation As PublicEnums.LayoutOrientation) As System.Windows.Forms.Panel
        On Error GoTo ErrHandler

        'hide both sets of justification radio buttons
        fraHorizontal.Visible = False
        fraVertical.Visible = False

        'display the appropriate radio buttons
        Dim controlsPanel As System.Windows.Forms.Panel = Nothing
        Select Case orientation
            Case PublicEnums.LayoutOrientation.LeftToRight, PublicEnums.LayoutOrientation.RightToLeft
                controlsPanel = fraVertical
            Case PublicEnums.LayoutOrientation.TopToBottom, PublicEnums.LayoutOrientation.BottomToTop
                controlsPanel = fraHorizontal
        End Select
        controlsPanel.Visible = True
        Return controlsPanel

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "GetJustificationControls", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' An orientation outside the three named cases shows the TopToBottom image, but
    ''' m_layerOrientation keeps the value that was passed in.
    ''' </summary>
    Private Sub SetOrientation(ByVal orientation As PublicEnums.LayoutOrientation)
        m_layerOrientation = orientation
        Select Case m_layerOrientation
            Case PublicEnums.LayoutOrientation.RightToLeft
                cmdRotate.ImageIndex = RightToLeftImageIndex
            Case PublicEnums.LayoutOrientation.BottomToTop
                cmdRotate.ImageIndex = BottomToTopImageIndex
            Case PublicEnums.LayoutOrientation.LeftToRight
                cmdRotate.ImageIndex = LeftToRightImageIndex
            Case Else
                cmdRotate.ImageIndex = TopToBottomImageIndex
        End Select
    End Sub

    ''' <summary>
    ''' Accepted text is numeric and parses as a measurement above 0 that is below 100 inches.
    ''' </summary>
    Private Function ValidateNumText(ByVal textBox As i2.Windows.Forms.TextBox) As Boolean
        ' AndAlso stops at the first failing test, so "abc" is rejected by IsNumeric before any
        ' parse, and "0" parses but fails the above-zero test. Any error raised along the way also
        ' yields False.
        On Error GoTo ErrHandler

        Dim imperialValue As Double

        ValidateNumText = Len(textBox.Text) > 0 AndAlso IsNumeric(textBox.Text) AndAlso _
            PluginHelper.Translator.FromMeasurementString(textBox.Text, imperialValue) AndAlso _
            imperialValue > 0 AndAlso PluginHelper.Translator.UserToImperial(imperialValue) < 100
ErrExit:
        Exit Function

ErrHandler:
        ValidateNumText = False
        Resume ErrExit
    End Function

    ''' <summary>
    ''' On failure all the text is selected and focus is moved back to the box, so every caller that
    ''' validates also pulls the user back to the error.
    ''' </summary>
    Private Function ValidateTextBox(ByRef textBox As i2.Windows.Forms.TextBox) As Boolean
        ValidateTextBox = ValidateNumText(textBox)
        If ValidateTextBox = False Then
            'Select the text and set the focus to the field with the error.
            With textBox
                .SelectionStart = 0
                .SelectionLength = Len(.Text)
                .Focus()
            End With
        End If
    End Function

    ''' <summary>
    ''' Valid is stored on the validator because txtSeparation_Validating reads it when focus tries
    ''' to leave.
    ''' </summary>
    Private Sub txtSeparation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSeparation.TextChanged
        m_isDirty = True
        txtSeparation.Validator.Valid = ValidateTextBox(txtSeparation)
    End Sub

    Private Sub txtSeparation_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSeparation.Validating
        ' While the text is invalid, cancelling keeps focus in the separation box.
        e.Cancel = Not txtSeparation.Validator.Valid
    End Sub

    Private Sub optBoundaryAutomatic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles optBoundaryAutomatic.Click
        m_isDirty = True
        m_boundary = PublicEnums.OuterBoundary.Automatic
    End Sub

    Private Sub optBoundarySelection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles optBoundarySelection.Click
        m_isDirty = True
        m_boundary = PublicEnums.OuterBoundary.Selection
    End Sub

    ''' <summary>
    ''' The check box states are read at Apply time, so a click only marks the page dirty.
    ''' </summary>
    Private Sub chk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAnimatedLayout.Click, chkAlternateBoundary.Click
        m_isDirty = True
    End Sub

    ' Each click moves one step through TopToBottom, RightToLeft, BottomToTop and LeftToRight.
    Private Sub cmdRotate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRotate.Click
        ' Case Else covers LeftToRight and any unknown value, both of which go back to
        ' TopToBottom.
        On Error GoTo ErrHandler

        Dim nextOrientation As PublicEnums.LayoutOrientation
        Select Case m_layerOrientation
            Case PublicEnums.LayoutOrientation.TopToBottom
                nextOrientation = PublicEnums.LayoutOrientation.RightToLeft
            Case PublicEnums.LayoutOrientation.RightToLeft
                nextOrientation = PublicEnums.LayoutOrientation.BottomToTop
            Case PublicEnums.LayoutOrientation.BottomToTop
                nextOrientation = PublicEnums.LayoutOrientation.LeftToRight
            Case Else
                nextOrientation = PublicEnums.LayoutOrientation.TopToBottom
        End Select
        SetOrientation(nextOrientation)
        ' The stored justification is kept across rotation and shown again on the panel and tags
        ' for the new orientation.
        SetJustification(m_layerJustification, nextOrientation)
ErrExit:
        ' Placed after ErrExit, so the page is marked dirty even when the rotation failed.
        m_isDirty = True
        Exit Sub

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "HandleRotateClick", False)
        TheErrorManager.DisplaySavedErrAsException()
        Resume ErrExit
    End Sub

    Private Sub optAlignment_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles optLeft.Click, optCentre.Click, optRight.Click, optTop.Click, optMiddle.Click, optBottom.Click
        m_isDirty = True
        ' The tag was set by SetJustification, so clicking a button records the justification it
        ' stands for in the current orientation.
        m_layerJustification = CType(CType(sender, System.Windows.Forms.RadioButton).Tag, PublicEnums.LayerJustification)
    End Sub

    ''' <summary>
    ''' Entering any other control re-validates the separation.
    ''' </summary>
    Private Sub HandleGotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        optBoundaryAutomatic.GotFocus, optBoundarySelection.GotFocus, chkAlternateBoundary.GotFocus, chkAnimatedLayout.GotFocus, cmdRotate.GotFocus
        ' The result is ignored; the call is made for its side effect of returning focus to an
        ' invalid separation.
        ValidateTextBox(txtSeparation)
    End Sub

    Public Function Apply() As Boolean Implements Interop.cyriRo.Ii2PropertyPage.Apply
        ' False means the layout was not fully updated, either because the separation was invalid
        ' or because an error occurred.
        Apply = SetControlFromPropertyPage()
    End Function

    Public WriteOnly Property Control() As Object Implements Interop.cyriRo.Ii2PropertyPage.Control
        Set(ByVal Value As Object)
            ' This must be set before Apply, which writes into this layout, and setting it refills
            ' the page and clears the dirty flag.
            m_PlanarLayoutControl = CType(Value, PlanarLayout)
            SetPropertyPageFromControl()
        End Set
    End Property

    Public ReadOnly Property IsPageDirty() As Boolean Implements Interop.cyriRo.Ii2PropertyPage.IsPageDirty
        Get
            IsPageDirty = m_isDirty
        End Get
    End Property

    Public ReadOnly Property Title() As String Implements Interop.cyriRo.Ii2PropertyPage.Title
        Get
            ' The caption is translated again on each read.
            Title = PluginHelper.Translator.Translate(PropertyPageCaption)
        End Get
    End Property

End Class

Option Strict Off
Option Explicit On

Imports System.ComponentModel

Partial Public Class RankProperties
    Inherits Support.UserControlPlugin
    Implements Interop.cyriRo.Ii2PropertyPage

	Public Sub New()
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
		InitializeComponent()
        ' SetupPropertyPage reads controls such as txtSeparation and hlpWTH, so it has to run
        ' after InitializeComponent has created them.
        SetupPropertyPage()
        Notebook.Internal.CommonFunctions.SetControlFontsToSystemFont(Controls)
	End Sub

	''' <summary>
	''' Set only through the Control property; Apply and SetPropertyPageFromControl both dereference
	''' it, so Control has to be assigned before either runs.
	''' </summary>
	Private m_RankLayoutControl As RankLayout
	'member to know when property page is dirty
	Private m_isDirty As Boolean
	
    ''' <summary>
    ''' These image indexes follow the rotate cycle in GetNextOrientation (top-to-bottom 0,
    ''' right-to-left 1, bottom-to-top 2, left-to-right 3), so each click moves to the next image in
    ''' cmdRotate's list.
    ''' </summary>
    Private Const TopToBottomImageIndex As Integer = 0

    Private Const RightToLeftImageIndex As Integer = 1

    Private Const BottomToTopImageIndex As Integer = 2

    Private Const LeftToRightImageIndex As Integer = 3

    Private Const ComponentName As String = "RankProperties"

	Private Const PropertyPageCaption As String = "Organisation"
	Private Const TopToBottomTooltip As String = "Top to Bottom Orientation"
	Private Const LeftToRightTooltip As String = "Left to Right Orientation"
	Private Const BottomToTopTooltip As String = "Bottom to Top Orientation"
    Private Const RightToLeftTooltip As String = "Right to Left Orientation"
	Private Const helpFileWTH As String = "anbcs.hlp"
	
	''' <summary>
	''' Working copies of the choices shown on the page; they are written to m_RankLayoutControl
	''' only by SetControlFromPropertyPage, so edits stay local until Apply.
	''' </summary>
	Private m_layerOrientation As PublicEnums.LayoutOrientation
	Private m_layerJustification As PublicEnums.LayerJustification
	Private m_rootEntity As PublicEnums.RootEntity
	Private m_rotateToolTip As New System.Windows.Forms.ToolTip()

    Private Sub SetupPropertyPage()
        On Error GoTo ErrHandler

        ' Display Windows style 'balloon' help 
        hlpWTH.HelpFile = PluginHelper.Options.BaseFolder & helpFileWTH
        Mirrored = PluginHelper.Translator.RightToLeft

        ' Makes the text box validator draw invalid input in the application's error colour,
        ' converted from an OLE colour value.
        CType(txtSeparation.Validator, i2.Windows.Forms.TextCtrlValidator).ValidationColor = System.Drawing.ColorTranslator.FromOle(glngApplicErrorColor)

        ' TranslatePropertyPage re-raises its errors, so a translation failure ends up in this
        ' routine's handler and is shown to the user.
        TranslatePropertyPage()
ErrExit:
        Exit Sub

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "SetupPropertyPage", False)
        TheErrorManager.DisplaySavedErrAsException()
        Resume ErrExit
    End Sub
	
    Private Sub TranslatePropertyPage()
        On Error GoTo ErrHandler

        Text = PluginHelper.Translator.Translate(PropertyPageCaption)

        i2.Notebook.Internal.TranslationHelper.TranslateControls(PluginHelper.Translator, Controls)

        ' The units label shows the translator's measurement word, which matches the units that
        ' txtSeparation is parsed and formatted in.
        lblUnits.Text = PluginHelper.Translator.MeasureWord
        Exit Sub

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "TranslatePropertyPage", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub
	
    ''' <summary>
    ''' Returns False without touching the layout object when the separation text fails validation,
    ''' and also when any assignment raises; in both cases the page stays dirty so the host can keep
    ''' it open.
    ''' </summary>
    Private Function SetControlFromPropertyPage() As Boolean
        On Error GoTo ErrHandler
        Dim separationImperial As Double

        ' Check that valid measurement text has been entered
        If ValidateTextBox(txtSeparation) = False Then
            ' failed to do a decent error check
            m_isDirty = True
            Return False
        End If

        ' The parsed value is in user units despite the variable name; it is converted to imperial
        ' before it is stored, which mirrors SetPropertyPageFromControl.
        PluginHelper.Translator.FromMeasurementString(txtSeparation.Text, separationImperial)


        m_RankLayoutControl.Separation = PluginHelper.Translator.UserToImperial(separationImperial)
        m_RankLayoutControl.Animate = chkAnimatedLayout.Checked
        m_RankLayoutControl.orientation = m_layerOrientation
        m_RankLayoutControl.justification = m_layerJustification
        m_RankLayoutControl.root = m_rootEntity
ErrExit:
        Return True

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "SetControlFromPropertyPage", False)
        TheErrorManager.DisplaySavedErrAsException()
        Resume ErrorExit

ErrorExit:
        Return False
    End Function

	Private Sub SetPropertyPageFromControl()
        On Error GoTo ErrHandler

        ' Loads orientation first so the rotate button image and m_layerOrientation match the
        ' object before justification picks its panel for that same orientation.
        SetOrientation((m_RankLayoutControl.orientation))
        ' set justification and also get the orientation as this can change
        SetJustification((m_RankLayoutControl.justification), m_RankLayoutControl.orientation)

        SetRoot((m_RankLayoutControl.root))
        chkAnimatedLayout.Checked = (m_RankLayoutControl.Animate)
        'set scale
        txtSeparation.Text = PluginHelper.Translator.Measurement(PluginHelper.Translator.ImperialToUser(m_RankLayoutControl.Separation))
ErrExit:
        Exit Sub

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "SetPropertyPageFromControl", False)
        TheErrorManager.DisplaySavedErrAsException()
        Resume ErrExit
    End Sub

	''' <summary>
	''' Any value other than Automatic or Implicit falls through to Selection, so m_rootEntity
	''' always ends up as one of the three values that have a radio button.
	''' </summary>
	Private Sub SetRoot(ByVal root As PublicEnums.RootEntity)
        On Error GoTo ErrHandler

        Select Case root
            Case PublicEnums.RootEntity.Automatic
                optRootAutomatic.Checked = True
                m_rootEntity = PublicEnums.RootEntity.Automatic
            Case PublicEnums.RootEntity.Implicit
                optRootLink.Checked = True
                m_rootEntity = PublicEnums.RootEntity.Implicit
            Case Else
                optRootSelection.Checked = True
                m_rootEntity = PublicEnums.RootEntity.Selection
        End Select
        Exit Sub

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "SetRoot", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub
	''' <summary>
	''' The three buttons are taken by position from the visible panel, and their Tags are rewritten
	''' for the orientation. For example, with RightToLeft and justification Top, the third button
	''' is checked and its Tag is Top, while the first button's Tag is Bottom.
	''' </summary>
	Private Sub SetJustification(ByVal justification As PublicEnums.LayerJustification, _
								ByRef orientation As PublicEnums.LayoutOrientation)
        On Error GoTo ErrHandler

        m_layerJustification = justification
        Dim topButton As System.Windows.Forms.RadioButton
        Dim middleButton As System.Windows.Forms.RadioButton
        Dim bottomButton As System.Windows.Forms.RadioButton

        Dim controlsPanel As System.Windows.Forms.Panel = DisplayJustificationControls(orientation)
        ' Relies on the panel's child controls being ordered top/left, middle, bottom/right;
        ' changing the designer order would swap meanings.
        topButton = controlsPanel.Controls.Item(0)
        middleButton = controlsPanel.Controls.Item(1)
        bottomButton = controlsPanel.Controls.Item(2)

        Select Case orientation
            Case PublicEnums.LayoutOrientation.LeftToRight, PublicEnums.LayoutOrientation.TopToBottom
                topButton.Checked = (m_layerJustification = PublicEnums.LayerJustification.Top)
                middleButton.Checked = (m_layerJustification = PublicEnums.LayerJustification.Middle)
                bottomButton.Checked = (m_layerJustification = PublicEnums.LayerJustification.Bottom)
                ' optAlignment_ButtonClick reads these Tags, so a button click reports the correct
                ' justification only after this routine has run for the current orientation.
                topButton.Tag = PublicEnums.LayerJustification.Top
                middleButton.Tag = PublicEnums.LayerJustification.Middle
                bottomButton.Tag = PublicEnums.LayerJustification.Bottom

            Case PublicEnums.LayoutOrientation.RightToLeft, PublicEnums.LayoutOrientation.BottomToTop
                topButton.Checked = (m_layerJustification = PublicEnums.LayerJustification.Bottom)
                middleButton.Checked = (m_layerJustification = PublicEnums.LayerJustification.Middle)
                bottomButton.Checked = (m_layerJustification = PublicEnums.LayerJustification.Top)
                topButton.Tag = PublicEnums.LayerJustification.Bottom
                middleButton.Tag = PublicEnums.LayerJustification.Middle
                bottomButton.Tag = PublicEnums.LayerJustification.Top
        End Select

        Exit Sub

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "SetJustification", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub
	
	''' <summary>
	''' Horizontal flows (left-to-right, right-to-left) get the vertical button panel and vertical
	''' flows get the horizontal one; both panels are hidden first so that only one is ever visible.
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
	''' Only stores the orientation and updates the rotate button's image and translated tooltip;
	''' the justification panel is changed separately by SetJustification.
	''' </summary>
	Private Sub SetOrientation(ByVal orientation As PublicEnums.LayoutOrientation)
		On Error GoTo ErrHandler
		
		Dim rotateImageIndex As Integer
		Dim tooltip As String
        
        m_layerOrientation = orientation
        
        Select Case m_layerOrientation
            Case PublicEnums.LayoutOrientation.RightToLeft
                rotateImageIndex = RightToLeftImageIndex
                tooltip = RightToLeftTooltip
            Case PublicEnums.LayoutOrientation.BottomToTop
                rotateImageIndex = BottomToTopImageIndex
                tooltip = BottomToTopTooltip
            Case PublicEnums.LayoutOrientation.LeftToRight
                rotateImageIndex = LeftToRightImageIndex
                tooltip = LeftToRightTooltip
            Case Else
                rotateImageIndex = TopToBottomImageIndex
                tooltip = TopToBottomTooltip
        End Select
		
		cmdRotate.ImageIndex = rotateImageIndex
		m_rotateToolTip.SetToolTip(cmdRotate, PluginHelper.Translator.Translate(tooltip))
        Exit Sub

ErrHandler:
		TheErrorManager.SaveError(Err, ComponentName, "SetOrientation", False)
		TheErrorManager.ReRaiseSavedErr(False)
		
	End Sub
	
	''' <summary>
	''' The text must be non-empty, pass IsNumeric and parse as a measurement. The parsed value must
	''' then be above zero and convert to less than 100 imperial units, so "0" or "-1" fails. Errors
	''' return False instead of raising.
	''' </summary>
	Private Function ValidateNumText(ByVal textBox As i2.Windows.Forms.TextBox) As Boolean
        On Error GoTo ErrHandler
		
        Dim imperialValue As Double
		
		ValidateNumText = True
		If Len(textBox.Text) = 0 Then ValidateNumText = False
		'check is numeric text
		If (ValidateNumText) And (IsNumeric((textBox.Text)) = False) Then ValidateNumText = False
		
        ' Once a check fails, the And conditions stop the later checks from changing the result,
        ' although each expression is still evaluated.
        If (ValidateNumText) And (PluginHelper.Translator.FromMeasurementString(textBox.Text, imperialValue) = False) Then
            'Invalid measurement string
            ValidateNumText = False
        End If
		'range check on parameters
		If (ValidateNumText) And ((imperialValue <= 0) Or (PluginHelper.Translator.UserToImperial(imperialValue) >= 100)) Then ValidateNumText = False
		
ErrExit:
		Exit Function
		
ErrHandler: 
        ValidateNumText = False
		Resume ErrExit
	End Function
	
    Private Sub txtSeparation_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSeparation.TextChanged
		HandleSeparationChange()
	End Sub

	
	''' <summary>
	''' Marks the page dirty on every text change, including invalid text; validity is checked again
	''' in Apply.
	''' </summary>
	Private Sub HandleSeparationChange()
		On Error GoTo ErrHandler
		
        Dim bValid As Boolean = ValidateNumText(txtSeparation)
		
		'bvalid not used, later checked prior to apply of values
ErrExit:
		m_isDirty = True
		
		Exit Sub
		
ErrHandler: 
        TheErrorManager.SaveError(Err, ComponentName, "HandleSeparationChange", False)
        TheErrorManager.DisplaySavedErrAsException()
        Resume ErrExit
	End Sub
	
	Private Sub optRootSelection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles optRootSelection.Click
        m_isDirty = True
        m_rootEntity = PublicEnums.RootEntity.Selection
    End Sub

    Private Sub optRootAutomatic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles optRootAutomatic.Click
        m_isDirty = True
        m_rootEntity = PublicEnums.RootEntity.Automatic
    End Sub

    Private Sub optRootLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles optRootLink.Click
        m_isDirty = True
        m_rootEntity = PublicEnums.RootEntity.Implicit
	End Sub

    Private Sub chkAnimatedLayout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAnimatedLayout.Click
        m_isDirty = True
    End Sub

    Private Sub cmdRotate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRotate.Click
        HandleRotateClick()
    End Sub

    ''' <summary>
    ''' One handler serves all six justification buttons; the new value comes from the Tag that
    ''' SetJustification assigned, not from which button was clicked.
    ''' </summary>
    Private Sub optAlignment_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles optLeft.Click, optCentre.Click, optRight.Click, optTop.Click, optMiddle.Click, optBottom.Click
		m_isDirty = True
		m_layerJustification = CType(CType(sender, System.Windows.Forms.RadioButton).Tag, PublicEnums.LayerJustification)
	End Sub

    ''' <summary>
    ''' Focus moving to any other control re-checks the separation text; if it is invalid,
    ''' ValidateTextBox selects the text and moves focus back.
    ''' </summary>
    Private Sub HandleGotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        optRootAutomatic.GotFocus, optRootSelection.GotFocus, optRootLink.GotFocus, chkAnimatedLayout.GotFocus, cmdRotate.GotFocus
		ValidateOnGotFocus()
	End Sub
	
	Private Sub HandleRotateClick()
		On Error GoTo ErrHandler
		
		
        ' Rotation keeps the current justification and re-applies it to the next orientation, so
        ' the matching button in the newly shown panel is checked.
        Dim nextOrientation As PublicEnums.LayoutOrientation = GetNextOrientation(m_layerOrientation)
		SetOrientation(nextOrientation)
		SetJustification(m_layerJustification, nextOrientation) 'may change orientation if justifcation is not supported
ErrExit:
        m_isDirty = True
		Exit Sub
		
ErrHandler: 
        TheErrorManager.SaveError(Err, ComponentName, "HandleRotateClick", False)
        TheErrorManager.DisplaySavedErrAsException()
        Resume ErrExit
    End Sub
	
	''' <summary>
	''' Cycles clockwise: top-to-bottom, right-to-left, bottom-to-top, left-to-right, then back to
	''' top-to-bottom.
	''' </summary>
	Private Function GetNextOrientation(ByVal currentOrientation As PublicEnums.LayoutOrientation) As PublicEnums.LayoutOrientation
		On Error GoTo ErrHandler
		
        Dim nextOrientation As PublicEnums.LayoutOrientation
		Select Case currentOrientation
			Case PublicEnums.LayoutOrientation.TopToBottom
                nextOrientation = PublicEnums.LayoutOrientation.RightToLeft
			Case PublicEnums.LayoutOrientation.RightToLeft
                nextOrientation = PublicEnums.LayoutOrientation.BottomToTop
			Case PublicEnums.LayoutOrientation.BottomToTop
                nextOrientation = PublicEnums.LayoutOrientation.LeftToRight
			Case PublicEnums.LayoutOrientation.LeftToRight
                nextOrientation = PublicEnums.LayoutOrientation.TopToBottom
		End Select
		Return nextOrientation
		
ErrHandler: 
        TheErrorManager.SaveError(Err, ComponentName, "GetNextOrientation", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Function
	
	Private Sub ValidateOnGotFocus()
		On Error GoTo ErrHandler
		
        ValidateTextBox(txtSeparation)

        Exit Sub
ErrHandler:
		TheErrorManager.SaveError(Err, ComponentName, "ValidateOnGotFocus", False)
		TheErrorManager.DisplaySavedErrAsException()
	End Sub
	
    ''' <summary>
    ''' On failure it selects all the text and focuses the box so the user can retype it; it is
    ''' called from Apply, the focus handlers and TextChanged.
    ''' </summary>
    Private Function ValidateTextBox(ByRef textBox As i2.Windows.Forms.TextBox) As Boolean

        On Error GoTo ErrHandler

        ValidateTextBox = ValidateNumText(textBox)
        If ValidateTextBox = False Then
            'Select the text and set the focus to the field with the error.
            With textBox
                .SelectionStart = 0
                .SelectionLength = Len(.Text)
                .Focus()
            End With
        End If
ErrExit:
        Exit Function
ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "ValidateTextBox", False)
        TheErrorManager.DisplaySavedErrAsException()
        ValidateTextBox = False
        Resume ErrExit
    End Function

    ''' <summary>
    ''' The host's Apply result is True only when the separation validates and every value has been
    ''' written to the layout object.
    ''' </summary>
    Public Function Apply() As Boolean Implements Interop.cyriRo.Ii2PropertyPage.Apply
		Apply = SetControlFromPropertyPage
	End Function
	''' <summary>
	''' Assigning the layout object immediately reloads every widget and working field from it,
	''' discarding any unapplied edits on the page.
	''' </summary>
	Public WriteOnly Property Control() As Object Implements Interop.cyriRo.Ii2PropertyPage.Control
		Set(ByVal Value As Object)
			m_RankLayoutControl = CType(Value, RankLayout)
			SetPropertyPageFromControl()
		End Set
	End Property
	Public ReadOnly Property IsPageDirty() As Boolean Implements Interop.cyriRo.Ii2PropertyPage.IsPageDirty
		Get
			IsPageDirty = m_isDirty
		End Get
	End Property
	''' <summary>
	''' Returns the same translated caption that TranslatePropertyPage assigns to Text.
	''' </summary>
	Public ReadOnly Property Title() As String Implements Interop.cyriRo.Ii2PropertyPage.Title
		Get
			Title = PluginHelper.Translator.Translate(PropertyPageCaption)
		End Get
	End Property

    ''' <summary>
    ''' Cancelling validation keeps focus in the text box while its validator reports invalid input.
    ''' </summary>
    Private Sub txtSeparation_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSeparation.Validating
        ' Prevent the Property Page tab from going behind the cursor when the txtSeparation TextBox
        ' becomes invalid. The bug was apparent in 6.1.10.
        e.Cancel = Not txtSeparation.Validator.Valid
    End Sub

    ''' <summary>
    ''' Keeps the validator's Valid flag in step with ValidateNumText after each edit, and
    ''' txtSeparation_Validating reads that flag.
    ''' </summary>
    Private Sub txtSeparation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSeparation.TextChanged
        txtSeparation.Validator.Valid = ValidateTextBox(txtSeparation)
    End Sub

End Class

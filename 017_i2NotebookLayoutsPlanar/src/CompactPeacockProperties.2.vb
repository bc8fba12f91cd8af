' Provides the property page for a CompactPeacockLayout's settings. The host passes the layout in
' through Control, which copies its animation flag, constraint option, constraint attribute and
' target separation into the page's controls. Edit handlers keep m_constraintOption and
' m_strConstraintAttribute in step with the two combos and set the dirty flag. Apply validates the
' separation text and writes all four values back to the layout. Separation is stored on the
' layout in imperial units and shown in the user's units. Most routines save their own errors with
' the error manager, show them and carry on, while TranslatePropertyPage re-raises instead.
Imports i2.Notebook.Support
Imports i2.Windows.Forms
Imports Interop.cyriRo
Imports i2.Notebook.Internal

<System.Runtime.InteropServices.ComVisible(True), System.Runtime.InteropServices.Guid("29C4FF88-28D6-4C95-8DEF-A666763F5B70")> _
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)> _
Partial Public Class CompactPeacockProperties
	Inherits UserControlPlugin
	Implements Ii2PropertyPage

	''' <summary>
	''' Appended straight onto PluginHelper.Options.BaseFolder with no separator in
	''' SetupPropertyPage, so the base folder must already end with one.
	''' </summary>
	Private Const helpFileWTH As String = "anbcs.hlp"
    ''' <summary>
    ''' Passed to the error manager as the source name in every SaveError call.
    ''' </summary>
    Private Const ComponentName As String = "CompactPeacockProperties"
    ''' <summary>
    ''' Used untranslated as the key for both the page Text and Title, which translate it each time.
    ''' </summary>
    Private Const PropertyPageCaption As String = "Compact Peacock"

    ''' <summary>
    ''' Only ever set to True here, by the edit handlers and SetChanged; the host reads it through
    ''' IsPageDirty.
    ''' </summary>
    Private m_isDirty As Boolean
    ''' <summary>
    ''' Checked by SetChanged, which marks the page dirty only while this is False.
    ''' </summary>
    Private m_settingUpPage As Boolean
    ''' <summary>
    ''' Pending constraint option, set from the combo's selected Tag and written to the layout only
    ''' on Apply.
    ''' </summary>
    Private m_constraintOption As PublicEnums.CompactPeacockConstraintOptions
    Private m_CompactPeacockLayoutControl As CompactPeacockLayout
    ''' <summary>
    ''' Pending attribute name, taken from the selected LNAttributeClass. It is emptied whenever the
    ''' option is not Entity Attribute, and written to the layout only on Apply.
    ''' </summary>
    Private m_strConstraintAttribute As String

    ''' <summary>
    ''' InitializeComponent must run first, because SetupPropertyPage sets up validators, combos and
    ''' captions on the designer-created controls; fonts are reset last, after translation.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        SetupPropertyPage()

        ' Correct control font (for factory, not for user controls )
        CommonFunctions.SetControlFontsToSystemFont(Controls)
	End Sub

	''' <summary>
	''' Each item's Tag holds the enum value, which SetConstraintOption,
	''' HandleConstraintOptionChange and ValidateConstraintAttributeSelection later compare against.
	''' </summary>
	Private Sub PopulateConstraintOptionsCombo()
        On Error GoTo ErrHandler
        ' Without a helper there is no translator for the captions, so the combo is left as it is.
        If PluginHelper() Is Nothing Then Exit Sub

        ' Flag options
        cboConstraintOption.Items.Clear()
        Dim item As ComboBoxItem
        item = cboConstraintOption.Items.Add(New ComboBoxItem( _
            PluginHelper.Translator.Translate("No Constraints")))
        item.Tag = PublicEnums.CompactPeacockConstraintOptions.NoConstraints

        item = cboConstraintOption.Items.Add(New ComboBoxItem( _
            PluginHelper.Translator.Translate("Fix Selected")))
        item.Tag = PublicEnums.CompactPeacockConstraintOptions.FixSelected

        item = cboConstraintOption.Items.Add(New ComboBoxItem( _
            PluginHelper.Translator.Translate("Fix Unselected")))
        item.Tag = PublicEnums.CompactPeacockConstraintOptions.FixUnselected

        item = cboConstraintOption.Items.Add(New ComboBoxItem( _
            PluginHelper.Translator.Translate("Entity Attribute")))
        item.Tag = PublicEnums.CompactPeacockConstraintOptions.EntityAttribute

ExitHere:
        Exit Sub

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "PopulateConstraintOptionsCombo", False)
        TheErrorManager.DisplaySavedErrAsException()
        Resume ExitHere
    End Sub

    ''' <summary>
    ''' Rebuilds the attribute list from the chart, which clears any current selection, so callers
    ''' must select an attribute afterwards.
    ''' </summary>
    Private Sub RefreshConstraintAttributeComboFromChart(ByVal chart As LNChart)
        On Error GoTo ErrHandler
        cboConstraintAttribute.Items.Clear()
        imlFlagAttributes.Images.Clear()

        Dim flagAttributes As Collection = GetFlagAttributes(chart)
        Dim i As Integer = 0
        Dim attributeClass As LNAttributeClass
        Dim itemText As String
        ' Each pass adds one image and one item, so the i-th image and the i-th combo item belong
        ' to the same attribute class; the class itself goes in the Tag, for later reads of its
        ' Name.
        For Each attributeClass In flagAttributes
            ' The picture is drawn on the system window colour, so it matches the combo
            ' background.
            imlFlagAttributes.Images.Add(AxHostHelper.GetPicture( _
                DirectCast(attributeClass.PictureWithBackColour(ColorTranslator.ToWin32( _
                    SystemColors.Window)), stdole.IPicture)))
            itemText = PluginHelper.Translator.Translate(attributeClass.Name)
            cboConstraintAttribute.Items.Insert(i, itemText, i).Tag = attributeClass
            i += 1
        Next

ExitHere:
        Exit Sub

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "RefreshConstraintAttributeComboFromChart", False)
        TheErrorManager.DisplaySavedErrAsException()
        Resume ExitHere
    End Sub

    ''' <summary>
    ''' Returns only the chart's attribute classes of flag type, keyed by name.
    ''' </summary>
    Private Function GetFlagAttributes(ByVal chart As LNChart) As Collection
        On Error GoTo ErrHandler
        Dim flagAttributes As New Collection

        Dim attributeClass As LNAttributeClass
        For Each attributeClass In chart.AttributeClasses
            If attributeClass.Type = AttributeType.igAttributeFlags Then
                ' Collection.Add raises an error on a duplicate key. In that case the handler
                ' shows the error and returns the classes collected so far.
                flagAttributes.Add(attributeClass, attributeClass.Name)
            End If
        Next

ExitHere:
        GetFlagAttributes = flagAttributes

        Exit Function

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "GetFlagAttributes", False)
        TheErrorManager.DisplaySavedErrAsException()
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Called once, from the constructor.
    ''' </summary>
    Private Sub SetupPropertyPage()
        On Error GoTo ErrHandler

        ' Set up help and mirroring
        hlpWTH.HelpFile = PluginHelper.Options.BaseFolder & helpFileWTH
        ' Mirrors the layout for right-to-left languages.
        Mirrored = PluginHelper.Translator.RightToLeft

        ' Initialise validator colours
        CType(txtSeparation.Validator, TextCtrlValidator).ValidationColor = _
            ColorTranslator.FromOle(glngApplicErrorColor)
        CType(cboConstraintAttribute.Validator, TextCtrlValidator).ValidationColor = _
            ColorTranslator.FromOle(glngApplicErrorColor)

        ' Populate combos
        PopulateConstraintOptionsCombo()

        ' Runs after the combo is filled, so the translation pass covers the finished controls.
        TranslatePropertyPage()

ExitHere:
        Exit Sub

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "SetupPropertyPage", False)
        TheErrorManager.DisplaySavedErrAsException()
        Resume ExitHere
    End Sub

    ' Translate the property page to the current language
    Private Sub TranslatePropertyPage()
        ' Unlike its siblings, this handler re-raises the saved error, so SetupPropertyPage's
        ' handler is the one that displays it.
        On Error GoTo ErrHandler

        Text = PluginHelper.Translator.Translate(PropertyPageCaption)

        ' Recursively translates the captions of all the controls
        ' in the property page into the project's current language
        TranslationHelper.TranslateControls(PluginHelper.Translator, Controls)

        ' Set after the recursive pass, so the label ends up holding the unit word whatever that
        ' pass wrote into it.
        lblUnits.Text = PluginHelper.Translator.MeasureWord

        Exit Sub

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "TranslatePropertyPage", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Order matters here. Selecting the option raises the option combo's change event. For any
    ''' option other than Entity Attribute, that handler empties the attribute combo and
    ''' m_strConstraintAttribute. The combo is therefore refreshed afterwards, so
    ''' SetConstraintAttribute has items to match and restores the layout's attribute name.
    ''' </summary>
    Private Sub SetPropertyPageFromControl()
		On Error GoTo ErrHandler

		chkAnimatedLayout.Checked = m_CompactPeacockLayoutControl.AnimationFlag
        SetConstraintOption(m_CompactPeacockLayoutControl.ConstraintOption)
        RefreshConstraintAttributeComboFromChart(m_CompactPeacockLayoutControl.Chart)
        SetConstraintAttribute(m_CompactPeacockLayoutControl.ConstraintAttribute)
		' The layout keeps separation in imperial units; it is converted to user units and then
		' formatted as a measurement string.
		txtSeparation.Text = PluginHelper.Translator.Measurement( _
            PluginHelper.Translator.ImperialToUser(m_CompactPeacockLayoutControl.TargetSeparation))

ExitHere:
		Exit Sub

ErrHandler:
		TheErrorManager.SaveError(Err, ComponentName, "SetPropertyPageFromControl", False)
		TheErrorManager.DisplaySavedErrAsException()
		Resume ExitHere
	End Sub

    ''' <summary>
    ''' Behind Apply. Validation comes before any assignment, so a bad separation leaves the layout
    ''' wholly unchanged and returns False.
    ''' </summary>
    Private Function SetControlFromPropertyPage() As Boolean
        On Error GoTo ErrHandler
        Dim dblValue As Double

        If Not (ValidateTextBox(txtSeparation)) Then
            SetChanged()
            Return False
        End If

        ' Parses the text into dblValue by reference; ValidateTextBox has just confirmed that this
        ' parse succeeds.
        PluginHelper.Translator.FromMeasurementString(txtSeparation.Text, dblValue)

		m_CompactPeacockLayoutControl.TargetSeparation = PluginHelper.Translator.UserToImperial(dblValue)

		m_CompactPeacockLayoutControl.AnimationFlag = chkAnimatedLayout.Checked
        ' Writes the fields kept by the change handlers rather than reading the combos again.
        m_CompactPeacockLayoutControl.ConstraintOption = m_constraintOption
        m_CompactPeacockLayoutControl.ConstraintAttribute = m_strConstraintAttribute

' Only the normal path reaches this label. The error handler resumes at ErrorExit and returns False.
ExitHere:
		Return True

ErrHandler:
		TheErrorManager.SaveError(Err, ComponentName, "SetControlFromPropertyPage", False)
		TheErrorManager.DisplaySavedErrAsException()
		Resume ErrorExit

ErrorExit:
		Return False
    End Function

    ''' <summary>
    ''' When the text is invalid, the whole text is selected and focused, so the user can type a
    ''' replacement at once; an error also counts as invalid.
    ''' </summary>
    Private Function ValidateTextBox(ByRef textBox As i2.Windows.Forms.TextBox) As Boolean
        On Error GoTo ErrHandler
 
        ValidateTextBox = ValidateNumText(textBox)
        If Not (ValidateTextBox) Then
            textBox.SelectionStart = 0
            textBox.SelectionLength = Len(textBox.Text)
            textBox.Focus()
        End If

ExitHere:
        Exit Function

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "ValidateTextBox", False)
        TheErrorManager.DisplaySavedErrAsException()
        ValidateTextBox = False
        Resume ExitHere
    End Function
    ' Checks if the value in the textbox is valid
    ' validation is as follows: the value must be greater than zero
    '                           and less than 100 in imperial units
    Private Function ValidateNumText(ByVal textBox As i2.Windows.Forms.TextBox) As Boolean
        On Error GoTo Oops
        Dim bOK As Boolean, dblValue As Double

        'Initial assume all is ok - True=OK
        bOK = True

        ' Spot if empty
        If Len(textBox.Text) = 0 Then
            bOK = False
        End If

        'make sure that it is numeric
        If bOK And Not (IsNumeric(textBox.Text)) Then
            bOK = False
        End If

        'Make sure that it converts from a measurement string
        If bOK And Not (PluginHelper.Translator.FromMeasurementString(textBox.Text, dblValue)) Then
            bOK = False
        End If

        'Make sure that it is between minlimit and maxlimit
        If bOK And (dblValue <= 0 Or PluginHelper.Translator.UserToImperial(dblValue) >= 100) Then
            bOK = False
        End If

        'now set the result in the calling routine
ExitHere:
        ValidateNumText = bOK
        Exit Function

Oops:
        TheErrorManager.SaveError(Err, ComponentName, "ValidateNumText", False)
        TheErrorManager.DisplaySavedErrAsException()
        bOK = False
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Used only on the failed-Apply path, where it marks the page dirty unless the page is being
    ''' set up.
    ''' </summary>
    Private Sub SetChanged()
        On Error GoTo ErrHandler
        If Not (m_settingUpPage) Then
            m_isDirty = True
        End If
        Exit Sub

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "SetChanged", False)
        TheErrorManager.DisplaySavedErrAsException()
    End Sub

    ''' <summary>
    ''' The field is stored even when no combo item carries this value; in that case the selection
    ''' simply stays as it was.
    ''' </summary>
    Private Sub SetConstraintOption(ByVal constraintOption As PublicEnums.CompactPeacockConstraintOptions)
        On Error GoTo ErrHandler
        m_constraintOption = constraintOption

        Dim comboItem As ComboBoxItem
        For Each comboItem In cboConstraintOption.Items
            If CType(comboItem.Tag, Integer) = constraintOption Then
                ' Setting SelectedItem raises the combo's change event, which runs
                ' HandleConstraintOptionChange.
                cboConstraintOption.SelectedItem = comboItem
            End If
        Next

ExitHere:
        Exit Sub

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "SetConstraintOption", False)
        TheErrorManager.DisplaySavedErrAsException()
        Resume ExitHere
    End Sub

    ''' <summary>
    ''' An empty or null name leaves the field empty and the selection as it is. A name with no
    ''' matching item stores the name but selects nothing.
    ''' </summary>
    Private Sub SetConstraintAttribute(ByVal constraintAttribute As String)
        On Error GoTo ErrHandler
        m_strConstraintAttribute = constraintAttribute

        Dim comboItem As ComboBoxItem
        If Not String.IsNullOrEmpty(m_strConstraintAttribute) Then
            For Each comboItem In cboConstraintAttribute.Items
                If CType(comboItem.Tag, LNAttributeClass).Name = m_strConstraintAttribute Then
                    cboConstraintAttribute.SelectedItem = comboItem
                End If
            Next
        Else
            ' Leave constraint attribute unset
        End If

ExitHere:
        Exit Sub

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "SetConstraintAttribute", False)
        TheErrorManager.DisplaySavedErrAsException()
        Resume ExitHere
    End Sub

    ''' <summary>
    ''' Marks the page dirty on every keystroke, whether or not the text is valid; the separation is
    ''' rejected only at Apply.
    ''' </summary>
    Private Sub HandleSeparationChange()
        On Error GoTo ErrHandler

        Dim isValid As Boolean = ValidateNumText(txtSeparation)

NoChange:
        m_isDirty = True

        Exit Sub

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "HandleSeparationChange", False)
        TheErrorManager.DisplaySavedErrAsException()
        Resume NoChange
    End Sub

    Private Sub HandleConstraintOptionChange()
        On Error GoTo ErrHandler

        ' With nothing selected, the Tag read raises an error; the handler reports it and still
        ' marks the page dirty.
        m_constraintOption = CType(CInt(cboConstraintOption.SelectedItem.Tag), PublicEnums.CompactPeacockConstraintOptions)

        Select Case m_constraintOption
            Case PublicEnums.CompactPeacockConstraintOptions.EntityAttribute
                cboConstraintAttribute.Enabled = True
                ' For Entity Attribute, the list is rebuilt, which clears the selection. The
                ' following validation call then finds nothing selected, marks the attribute combo
                ' invalid and focuses it, prompting the user to choose.
                RefreshConstraintAttributeComboFromChart(m_CompactPeacockLayoutControl.Chart)
                HandleConstraintAttributeChange()
            ' Every other option has no use for an attribute, so the list, its images and the
            ' pending name are all cleared.
            Case Else
                cboConstraintAttribute.Enabled = False
                cboConstraintAttribute.Items.Clear()
                imlFlagAttributes.Images.Clear()
                cboConstraintAttribute.SelectedItem = Nothing
                m_strConstraintAttribute = String.Empty
        End Select

NoChange:
        m_isDirty = True

        Exit Sub

ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "HandleConstraintOptionChange", False)
        TheErrorManager.DisplaySavedErrAsException()
        Resume NoChange
    End Sub

    ''' <summary>
    ''' Runs from the option handler and from the attribute combo's change, leave and lost-focus
    ''' events. It stores the chosen class name only when the selection is valid.
    ''' </summary>
    Private Sub HandleConstraintAttributeChange()
        On Error GoTo ErrHandler
        ValidateConstraintAttributeSelection()
        If Not (cboConstraintAttribute.Validator.Valid) Then
            cboConstraintAttribute.Focus()
        Else
            m_strConstraintAttribute = CType(cboConstraintAttribute.SelectedItem.Tag, LNAttributeClass).Name
        End If

NoChange:
        m_isDirty = True
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "HandleConstraintAttributeChange", False)
        TheErrorManager.DisplaySavedErrAsException()
        Resume NoChange
    End Sub

    ''' <summary>
    ''' The attribute combo is invalid only when the option is Entity Attribute and no attribute is
    ''' selected; for every other option it is always valid.
    ''' </summary>
    Private Sub ValidateConstraintAttributeSelection()
        On Error GoTo ErrHandler
        If CType(cboConstraintOption.SelectedItem.Tag, Integer) = _
            PublicEnums.CompactPeacockConstraintOptions.EntityAttribute Then
            cboConstraintAttribute.Validator.Valid = _
                Not (cboConstraintAttribute.SelectedItem Is Nothing)
        Else
            cboConstraintAttribute.Validator.Valid = True
        End If
NoChange:
        m_isDirty = True
        Exit Sub
ErrHandler:
        TheErrorManager.SaveError(Err, ComponentName, "ValidateConstraintAttributeSelection", False)
        TheErrorManager.DisplaySavedErrAsException()
        Resume NoChange
    End Sub

    ''' <summary>
    ''' Returns False when the separation fails validation or an error occurs; otherwise the layout
    ''' has been updated.
    ''' </summary>
    Public Function Apply() As Boolean Implements Interop.cyriRo.Ii2PropertyPage.Apply
        Return SetControlFromPropertyPage()
    End Function

    Public WriteOnly Property Control() As Object Implements Interop.cyriRo.Ii2PropertyPage.Control
        Set(ByVal value As Object)
            ' Throws if the host passes anything other than a CompactPeacockLayout. The page is
            ' then filled at once from the new layout.
            m_CompactPeacockLayoutControl = CType(value, CompactPeacockLayout)
            SetPropertyPageFromControl()
        End Set
    End Property

    Public ReadOnly Property IsPageDirty() As Boolean Implements Interop.cyriRo.Ii2PropertyPage.IsPageDirty
        Get
            Return m_isDirty
        End Get
    End Property

    Public ReadOnly Property Title() As String Implements Interop.cyriRo.Ii2PropertyPage.Title
        Get
            ' Gives the same translated caption as the page's Text.
            Return PluginHelper.Translator.Translate(PropertyPageCaption)
        End Get
    End Property

#Region "Control Event Handlers"
    Private Sub chkAnimatedLayout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAnimatedLayout.Click
        m_isDirty = True
    End Sub

    Private Sub txtSeparation_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSeparation.TextChanged
        HandleSeparationChange()
    End Sub

    Private Sub cboConstraintOption_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboConstraintOption.SelectedIndexChanged
        HandleConstraintOptionChange()
    End Sub

    ''' <summary>
    ''' One handler serves three events, so leaving the combo can run validation more than once.
    ''' Invalidate forces a repaint after the validator state may have changed.
    ''' </summary>
    Private Sub cboConstraintAttribute_HandleChangeOrExit(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboConstraintAttribute.LostFocus, cboConstraintAttribute.Leave, cboConstraintAttribute.SelectedIndexChanged
        HandleConstraintAttributeChange()
        cboConstraintAttribute.Invalidate()
    End Sub
#End Region

End Class

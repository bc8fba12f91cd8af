' Implements a COM-visible property page that edits the theme line layout settings of a layout
' control object handed in by the host. When the host assigns that object through the write-only
' Control property, PropertyPage_Activate loads every setting into the radio buttons, check boxes,
' two numeric text boxes and the attribute combo box. While it does so, fbSettingUpPage stops the
' dirty flag from being set. Apply validates the text boxes and writes the settings back, and
' control event handlers mark the page dirty through SetChanged and re-run RefreshControlStates to
' update enabled states and combo colours. Helper routines pass errors up with
' ErrorManager.ReRaise, while event handlers report them to the user with ErrorManager.Show.
Option Strict Off
Option Explicit On

Imports Interop.cyriRo
Imports i2.Notebook.Internal

<Global.System.Runtime.InteropServices.ComVisible(True), Global.System.Runtime.InteropServices.ClassInterface(Global.System.Runtime.InteropServices.ClassInterfaceType.None), Global.System.Runtime.InteropServices.Guid("29C4FFD0-28D6-4C95-8DEF-A666763F5B70")> _
Partial Public Class ThemeLayoutPage
	
	Implements Ii2PropertyPage
	
	Const THEME_OPTIONS_INDEX_PROMOTE As Short = 0
	Const THEME_OPTIONS_INDEX_ORDER As Short = 1
	
	''' <summary>
	''' Help file name, appended to the options base folder in SetUpPropertyPage to build the help
	''' path.
	''' </summary>
	Private Const helpFileWTH As String = "anbcs.hlp"
	
	''' <summary>
	''' Layout control supplied by the host through the Control property; every setting read in
	''' PropertyPage_Activate and written in Apply goes through this object.
	''' </summary>
	Private foThemeLayoutControl As ThemeLayout
	
	Const TEXTBOX_COUNT As Short = 2
	Const TEXTBOX_THEMESEP As Short = 0
	Const TEXTBOX_THEMESEP_GRID As Short = 1
	''' <summary>
	''' True while PropertyPage_Activate fills the controls, so that the change events it fires
	''' neither mark the page dirty nor run RefreshAccess.
	''' </summary>
	Private fbSettingUpPage As Boolean
	''' <summary>
	''' Tag of the last combo entry that passed ValidateThemeOrderAttribute.
	''' </summary>
	Private feLastValidAttribute As AnalysisAttributeType
	
	''' <summary>
	''' Set by RebuildAttributeList when the stored custom attribute name equals the translated name
	''' of an attribute found on the chart's themes; SelectAttribute uses it to decide whether that
	''' custom attribute can still be selected.
	''' </summary>
	Private fbSelectedCustomAttributeAvailable As Boolean
	Private flSelectedCustomAttributeIndex As Integer
	
	''' <summary>
	''' Cached ordering choice, loaded from the control, possibly reset by SelectAttribute, rebuilt
	''' from the controls in Apply and then written back; an order attribute of -1 means ordering by
	''' the custom attribute named in fsCurrentOrderCustomAttribute.
	''' </summary>
	Private feCurrentOrderOption As i2TemporalLayoutsEnums.i2tlThemeOrderEnum
	Private flCurrentOrderAttribute As Integer
	Private fsCurrentOrderCustomAttribute As String

    ''' <summary>
    ''' Reported to the host by IsPageDirty; set through SetChanged and cleared after a successful
    ''' Apply.
    ''' </summary>
    Private m_isDirty As Boolean
    Private m_Control As i2ThemeLayout

#Region "Constructors"
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Runs after InitializeComponent because it reads and changes the designer-created
        ' controls.
        SetUpPropertyPage()
    End Sub
#End Region

#Region "Set up property page"
	
    Private Sub SetUpPropertyPage()
		Dim liTextBoxErrorColour As Integer
		Dim lsDateTimeFormat As String
		
		With PlugInLibHelper.Translator
            ' Right-to-left languages mirror the whole page layout.
            If .RightToLeft Then
                Me.Mirrored = True
            End If
			
            Me.Text = .Translate("Theme Line")
            Me.lblMeasurementUnits.Text = .MeasureWord
			
            lsDateTimeFormat = .NumericDatePicture & " " & .NumericTimePicture
			
            Me.hlpWTH.HelpFile = PlugInLibHelper.Options.BaseFolder & helpFileWTH
            CommonFunctions.SetControlFontsToSystemFont(Me.Controls)
			
            ' These tags name the setting each text box edits; txtControl_TextChanged switches on
            ' them to pick the rounding rule and passes them to the range check, and they match
            ' the property names used in PropertyPage_EditProperty.
            txtDistance.Tag = "Separation"
            txtGridPoints.Tag = "SeparationGridPoints"

            ' fbSettingUpPage is still False here, so RefreshAccess sets initial enabled states
            ' before any values are loaded.
            Me.RefreshAccess()

            ' Localise the form
            TranslationHelper.TranslateControls(PlugInLibHelper.Translator, Me.Controls)
        End With
		
		' If the error colour cannot be read from the options, red is used so invalid text boxes
		' are still highlighted.
		Try
            liTextBoxErrorColour = PlugInLibHelper.Options.ErrorColour
        Catch ex As Exception
            liTextBoxErrorColour = ColorTranslator.ToOle(System.Drawing.Color.Red)
        End Try
		
        txtGridPoints.Validator.ValidationColor = ColorTranslator.FromOle(liTextBoxErrorColour)
        txtDistance.Validator.ValidationColor = ColorTranslator.FromOle(liTextBoxErrorColour)
		
	End Sub
#End Region
	
#Region "Refresh control states"
    ''' <summary>
    ''' Applies both enabled states and attribute combo colours; an error is passed to the calling
    ''' handler, which reports it.
    ''' </summary>
    Private Sub RefreshControlStates()
        On Error GoTo ErrHandler

        RefreshAccess()
        RefreshControlColours()

        Exit Sub
ErrHandler:
        ErrorManager.ReRaise(Err, "ThemeLayoutPage.RefreshControlStates")

    End Sub
	
    Private Sub RefreshAccess()
        On Error Resume Next

        ' Skipped while the page is loading because enabling depends on option buttons that may
        ' not be set yet; PropertyPage_Activate clears the flag before its own final refresh.
        If (fbSettingUpPage = True) Then Exit Sub

        Me.optApplyToEntireChart.Enabled = True
        Me.optApplyToSelection.Enabled = True
        Me.chkThemesAlign.Enabled = True
        Me.chkThemesStraighten.Enabled = True
        ' Each numeric box is editable only while its own separation option is chosen, and the
        ' attribute list and descending check box only while ordering by attribute.
        txtDistance.Enabled = (optThemeSep.Checked = True)
        txtGridPoints.Enabled = (optThemeSepGrid.Checked = True)
        Me.cboAttributeList.Enabled = Me.optThemeOrderAttribute.Checked
        Me.chkThemesOrderDesc.Enabled = Me.optThemeOrderAttribute.Checked
        ' With an empty attribute list, for example when the control has no chart, ordering by
        ' attribute cannot be chosen.
        optThemeOrderAttribute.Enabled = (cboAttributeList.Items.Count > 0)
        optThemeOrderNone.Enabled = True
        Me.optThemeOrderReverse.Enabled = True
        Me.optThemeAvg.Enabled = True

        Exit Sub
ErrHandler:
        ErrorManager.ReRaise(Err, "ThemeLayoutPage.RefreshAccess")
    End Sub

    Private Sub RefreshControlColours()
        On Error GoTo ErrHandler

        ' A blank attribute while ordering by attribute gets the error background; any other text
        ' is checked by ValidateThemeOrderAttribute, which sets the foreground colour. With
        ' another order option the default colours come back.
        If Me.optThemeOrderAttribute.Checked Then
            If Trim(Me.cboAttributeList.Text) = "" Then
                Me.cboAttributeList.BackColor = ColorTranslator.FromOle(PlugInLibHelper.Options.ErrorColour)
            Else
                Me.cboAttributeList.BackColor = SystemColors.Window
                ValidateThemeOrderAttribute()
            End If
        Else
            Me.cboAttributeList.BackColor = SystemColors.Window
            Me.cboAttributeList.ForeColor = SystemColors.WindowText
        End If

        Exit Sub
ErrHandler:
        ErrorManager.ReRaise(Err, "ThemeLayoutPage.RefreshControlColours")
    End Sub
	
#Region "Set Changed"
	
    ''' <summary>
    ''' Ignored during page loading so that filling the controls leaves IsPageDirty unchanged;
    ''' outside loading, passing False clears the flag.
    ''' </summary>
    Private Sub SetChanged(ByVal pbChanged As Boolean)
        On Error GoTo ErrHandler

        If fbSettingUpPage = False Then
            m_isDirty = pbChanged
        End If

        Exit Sub
ErrHandler:
        ErrorManager.ReRaise(Err, "ThemeLayoutPage.SetChanged")
    End Sub
	
#End Region
#End Region
	
#Region "Name"
    ''' <summary>
    ''' Typing in the combo box marks the page dirty and recolours it, so a blank or unknown name is
    ''' flagged at once.
    ''' </summary>
    Private Sub cboAttributeList_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAttributeList.TextChanged
        On Error GoTo ErrHandler

        SetChanged(True)

        RefreshControlStates()

        Exit Sub
ErrHandler:
        ErrorManager.Append(Err, "ThemeLayoutPage.cboAttributeList_Change")
        ErrorManager.Show("Theme Line Layout", -1, False)
    End Sub
#End Region
	
#Region "Theme line options"
	
    ''' <summary>
    ''' The check box handlers all mark the page dirty and refresh enabled states and colours; an
    ''' error is shown to the user rather than raised.
    ''' </summary>
    Private Sub chkThemesAlign_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkThemesAlign.CheckStateChanged
        On Error GoTo ErrHandler

        SetChanged(True)

        RefreshControlStates()

        Exit Sub
ErrHandler:
        ErrorManager.Append(Err, "ThemeLayoutPage.optThemesAlign_Click")
        ErrorManager.Show("Theme Line Layout", -1, False)
    End Sub

    Private Sub chkThemesOrderDesc_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkThemesOrderDesc.CheckStateChanged
        On Error GoTo ErrHandler

        SetChanged(True)

        RefreshControlStates()

        Exit Sub
ErrHandler:
        ErrorManager.Append(Err, "ThemeLayoutPage.optThemesOrderDesc_Click")
        ErrorManager.Show("Theme Line Layout", -1, False)
    End Sub

    Private Sub chkThemesStraighten_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkThemesStraighten.CheckStateChanged
        On Error GoTo ErrHandler

        SetChanged(True)

        RefreshControlStates()

        Exit Sub
ErrHandler:
        ErrorManager.Append(Err, "ThemeLayoutPage.chkThemesStraighten_Click")
        ErrorManager.Show("Theme Line Layout", -1, False)
    End Sub
#End Region
	
#Region "Theme Line Order"
	
    ''' <summary>
    ''' CheckedChanged fires both for the button losing the check and for the one gaining it, so
    ''' only the newly checked button acts; choosing attribute ordering enables the combo box and
    ''' descending check box through RefreshAccess.
    ''' </summary>
    Private Sub optThemeOrderAttribute_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optThemeOrderAttribute.CheckedChanged
        Dim Checked As Boolean = DirectCast(eventSender, System.Windows.Forms.RadioButton).Checked
        If Checked Then
            On Error GoTo ErrHandler

            SetChanged(True)

            RefreshControlStates()

            Exit Sub
ErrHandler:
            ErrorManager.Append(Err, "ThemeLayoutPage.optThemeOrderAttribute_Click")
            ErrorManager.Show("Theme Line Layout", -1, False)
        End If
    End Sub

    ''' <summary>
    ''' Choosing no ordering re-checks the attribute selection to reset the combo foreground colour
    ''' before refreshing.
    ''' </summary>
    Private Sub optThemeOrderNone_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optThemeOrderNone.CheckedChanged
        Dim Checked As Boolean = DirectCast(eventSender, System.Windows.Forms.RadioButton).Checked
        If Checked Then
            ValidateThemeOrderAttribute()

            SetChanged(True)

            RefreshControlStates()
        End If
    End Sub

    ''' <summary>
    ''' Handled the same way as optThemeOrderNone_CheckedChanged.
    ''' </summary>
    Private Sub optThemeOrderReverse_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optThemeOrderReverse.CheckedChanged
        Dim Checked As Boolean = DirectCast(eventSender, System.Windows.Forms.RadioButton).Checked
        If Checked Then
            ValidateThemeOrderAttribute()

            SetChanged(True)

            RefreshControlStates()
        End If
    End Sub
#End Region
	
	
	
#Region "i2PropertyPage Interface implementation"
    Private ReadOnly Property Title() As String Implements Ii2PropertyPage.Title
        Get
            Title = PlugInLibHelper.Translator.Translate("Theme Line")
        End Get

    End Property

    ''' <summary>
    ''' Lets the host see whether the page holds changes not yet applied.
    ''' </summary>
    Private ReadOnly Property IsPageDirty() As Boolean Implements Ii2PropertyPage.IsPageDirty
        Get
            IsPageDirty = m_isDirty
        End Get
    End Property


    ''' <summary>
    ''' Setting the control immediately loads its settings into the page through
    ''' PropertyPage_Activate, so Apply depends on this having happened first.
    ''' </summary>
    Private WriteOnly Property Control() As Object Implements Ii2PropertyPage.Control
        Set(ByVal Value As Object)
            foThemeLayoutControl = Value
            PropertyPage_Activate()
        End Set

    End Property

#Region "PropertyPage_Activate"
    ''' <summary>
    ''' Copies every setting of the control into the page. Order fields are cached before
    ''' RebuildAttributeList because the list build and SelectAttribute compare against them, and
    ''' the order radio button is set after the list exists. Unknown enumeration values fall back to
    ''' average separation, no ordering and entire chart.
    ''' </summary>
    Private Sub PropertyPage_Activate()
        Dim lbApplyTo As Boolean
        Dim ldThemeSeparationUser As Double
        Dim lbGridPoints As Boolean
        Dim ldGridPoints As Double

        On Error GoTo ErrHandler

        ' Keeps the many change events fired below from marking the page dirty.
        fbSettingUpPage = True

        feCurrentOrderOption = foThemeLayoutControl.OrderOption
        flCurrentOrderAttribute = foThemeLayoutControl.OrderAttribute
        fsCurrentOrderCustomAttribute = foThemeLayoutControl.OrderCustomAttribute

        Select Case foThemeLayoutControl.SeparationOption
            Case i2TemporalLayoutsEnums.i2tlThemeSepOptionsEnum.i2tlThemeAvg
                optThemeAvg.Checked = True
            Case i2TemporalLayoutsEnums.i2tlThemeSepOptionsEnum.i2tlThemeSep
                optThemeSep.Checked = True
            Case i2TemporalLayoutsEnums.i2tlThemeSepOptionsEnum.i2tlThemeSepGrid
                optThemeSepGrid.Checked = True
            Case Else
                optThemeAvg.Checked = True
        End Select

        If foThemeLayoutControl.AlignThemes Then
            chkThemesAlign.CheckState = CheckState.Checked
        Else
            chkThemesAlign.CheckState = CheckState.Unchecked
        End If
        If foThemeLayoutControl.StraightenThemes Then
            chkThemesStraighten.CheckState = CheckState.Checked
        Else
            chkThemesStraighten.CheckState = CheckState.Unchecked
        End If

        RebuildAttributeList()
        Select Case feCurrentOrderOption
            Case i2TemporalLayoutsEnums.i2tlThemeOrderEnum.i2tlThemeOrderReverse
                optThemeOrderReverse.Checked = True
            Case i2TemporalLayoutsEnums.i2tlThemeOrderEnum.i2tlThemeOrderAttribute
                optThemeOrderAttribute.Checked = True
            Case Else
                optThemeOrderNone.Checked = True
        End Select

        ' Called again after the order radio button is set; if the stored custom attribute is not
        ' on any theme, this resets the cached order to none.
        SelectAttribute()

        If foThemeLayoutControl.OrderDescending Then
            chkThemesOrderDesc.CheckState = CheckState.Checked
        Else
            chkThemesOrderDesc.CheckState = CheckState.Unchecked
        End If

        Select Case foThemeLayoutControl.ApplyTo
            Case i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptEntireChart
                optApplyToEntireChart.Checked = True
            Case i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptSelection
                optApplyToSelection.Checked = True
            Case Else
                optApplyToEntireChart.Checked = True
        End Select

        ' Separation is stored in imperial units and shown in the user's measurement units; grid
        ' points are shown as stored.
        ldThemeSeparationUser = PlugInLibHelper.Translator.ImperialToUser((foThemeLayoutControl.Separation))
        txtDistance.Text = PlugInLibHelper.Translator.Measurement(ldThemeSeparationUser)
        ldThemeSeparationUser = foThemeLayoutControl.SeparationGridPoints()
        txtGridPoints.Text = PlugInLibHelper.Translator.Measurement(ldThemeSeparationUser)

        ' The distance box is read back through the same validation Apply uses; a value that fails
        ' is replaced by the default separation converted to user units, and a failing grid point
        ' value by 2.
        ValidateTextBoxValue(txtDistance, lbApplyTo, ldThemeSeparationUser)
        If Not lbApplyTo Then
            'The saved value is incorrectly formatted obtain the default from the master chart
            ldThemeSeparationUser = PlugInLibHelper.Translator.ImperialToUser(GL_I2TL_DEFAULT_THEME_SEP)
        End If
        txtDistance.Text() = PlugInLibHelper.Translator.Measurement(ldThemeSeparationUser)
        ValidateTextBoxValue(txtGridPoints, lbGridPoints, ldGridPoints)
        If Not lbGridPoints Then
            ldGridPoints = 2
        End If
        txtGridPoints.Text = CStr(ldGridPoints)
        ' Cleared before RefreshControlStates so that RefreshAccess actually runs and sets enabled
        ' states for the loaded values.
        fbSettingUpPage = False

        RefreshControlStates()

        fbSettingUpPage = False

        Exit Sub
ErrHandler:
        ErrorManager.Append(Err, "ThemeLayoutPage.PropertyPage_SelectionChanged")
        ErrorManager.Show("Theme Line Layout", -1, False)
        ' After an error is reported, loading continues with the next statement so the rest of the
        ' page is still filled.
        Resume Next
    End Sub
#End Region

    ''' <summary>
    ''' Fills the combo box with custom attributes used on the chart's themes, tagged -1, and with
    ''' analysis attributes that apply to theme lines, tagged with their enumeration value; all
    ''' names are translated for display.
    ''' </summary>
    Private Sub RebuildAttributeList()
        On Error GoTo ErrHandler

        Me.cboAttributeList.Items.Clear()
        ' The custom-attribute flag is reset on each rebuild; with no chart the method ends with
        ' an empty list, which disables the attribute order option in RefreshAccess.
        fbSelectedCustomAttributeAvailable = False

        'this should get the attributes from the actual chart rather than the
        'chart controller.

        If foThemeLayoutControl.Chart Is Nothing Then Exit Sub

        Dim liIndex As Integer
        Dim loAA As LNAnalysisAttributeClass
        Dim loAC As LNAttributeClass
        Dim lsName As String
        Dim loAnalysisAttributes As Collection
        Dim loCustomAttributes As Collection

        loAnalysisAttributes = GetAnalysisAttributes()
        loCustomAttributes = GetUsedCustomAttributes()

        liIndex = 0

        For Each loAC In loCustomAttributes
            lsName = PlugInLibHelper.Translator.Translate(loAC.Name)
            cboAttributeList.Items.Insert(liIndex, lsName)
            cboAttributeList.Items.Item(liIndex).Tag = CShort(-1)
            ' Only the first custom attribute whose translated name equals the stored custom name
            ' is recorded.
            If Not fbSelectedCustomAttributeAvailable AndAlso lsName = fsCurrentOrderCustomAttribute Then
                fbSelectedCustomAttributeAvailable = True
                flSelectedCustomAttributeIndex = liIndex
            End If
            liIndex = liIndex + 1
        Next loAC

        For Each loAA In loAnalysisAttributes
            lsName = PlugInLibHelper.Translator.Translate(loAA.Name)
            ' Insert returns the new item, so its tag is set in the same statement.
            cboAttributeList.Items.Insert(liIndex, lsName).Tag = CInt(loAA.EnumerationValue)
            liIndex = liIndex + 1
        Next loAA

        ' After sorting, SelectAttribute finds entries by tag, plus text for custom attributes, so
        ' insertion positions do not matter.
        ComboBoxSortAsc(Me.cboAttributeList)

        SelectAttribute()

        Exit Sub
ErrHandler:
        ErrorManager.ReRaise(Err, "ThemeLayoutPage.RebuildAttributeList")
    End Sub
	
    ''' <summary>
    ''' Selects the combo entry for the cached order attribute. For a custom attribute (-1) it
    ''' matches both tag and name when that name was found on the chart; otherwise it selects by tag
    ''' -1 alone and resets the cached order to no ordering, the default attribute and an empty
    ''' custom name. An analysis attribute is selected by its enumeration value tag.
    ''' </summary>
    Private Sub SelectAttribute()
        If Me.flCurrentOrderAttribute = -1 Then
            If fbSelectedCustomAttributeAvailable Then
                SelectComboItemByItemDataAndText(Me.cboAttributeList, -1, fsCurrentOrderCustomAttribute)
            Else
                SelectComboItemByItemData(Me.cboAttributeList, -1)
                feCurrentOrderOption = i2TemporalLayoutsEnums.i2tlThemeOrderEnum.i2tlThemeOrderNone
                flCurrentOrderAttribute = GS_I2TL_DEFAULT_THEME_ORDER_ATTRIBUTE
                fsCurrentOrderCustomAttribute = ""
            End If
        Else
            SelectComboItemByItemData(Me.cboAttributeList, Me.flCurrentOrderAttribute)
        End If
    End Sub

    ''' <summary>
    ''' Returns the chart's analysis attribute classes that apply to theme lines, keyed by name in
    ''' the collection.
    ''' </summary>
    Private Function GetAnalysisAttributes() As Collection
        On Error GoTo ErrHandler

        Dim loAttributes As New Collection
        Dim loAttribute As LNAnalysisAttributeClass

        For Each loAttribute In foThemeLayoutControl.Chart.AnalysisAttributeClasses
            If loAttribute.AppliesToRepresentation(ChartItemTypeMask.chartITAllThemeLines) Then
                loAttributes.Add(loAttribute, loAttribute.Name)
            End If
        Next loAttribute

        GetAnalysisAttributes = loAttributes

        Exit Function
ErrHandler:
        ErrorManager.ReRaise(Err, "ThemeLayoutPage.GetAnalysisAttributes")
        Exit Function
    End Function
	
    ''' <summary>
    ''' Collects the attribute classes used by the chart's themes. Collection.Add raises an error
    ''' when the name key already exists; that error is ignored, so each name appears once and the
    ''' first class found is kept. For example, two themes both carrying an attribute named Cost
    ''' give one entry.
    ''' </summary>
    Private Function GetUsedCustomAttributes() As Collection
        On Error GoTo ErrHandler

        Dim loAttributes As New Collection
        Dim loAttribute As LNAttributeClass
        Dim liIndex As Integer
        Dim loTheme As LNTheme

        For Each loTheme In foThemeLayoutControl.Chart.Themes(0, 0)
            For liIndex = 0 To loTheme.AttributeCount - 1
                loAttribute = loTheme.Attributes(liIndex)
                On Error Resume Next
                loAttributes.Add(loAttribute, loAttribute.Name)
                On Error GoTo ErrHandler
            Next liIndex
        Next loTheme

        GetUsedCustomAttributes = loAttributes

        Exit Function
ErrHandler:
        ErrorManager.ReRaise(Err, "ThemeLayoutPage.GetUsedCustomAttributes")
        Exit Function
    End Function
	
    ''' <summary>
    ''' Validates the distance box and then the grid point box; on the first failure the text is
    ''' selected, focused if enabled, and False is returned before anything is written to the
    ''' control. Otherwise every setting is copied back, including both numeric values whichever
    ''' separation option is chosen.
    ''' </summary>
    Private Function cyriRo_Ii2PropertyPage_Apply() As Boolean Implements Ii2PropertyPage.Apply
        Dim lbApplyTo As Boolean
        Dim ldThemeSeparationUser As Double
        Dim ldGridPoints As Double

        On Error GoTo ErrHandler

        ValidateTextBoxValue(txtDistance, lbApplyTo, ldThemeSeparationUser)

        If Not lbApplyTo Then
            txtDistance.SelectionStart = 0
            txtDistance.SelectionLength = Len(txtDistance.Text)
            If txtDistance.Enabled Then txtDistance.Focus()
            cyriRo_Ii2PropertyPage_Apply = False
            Exit Function
        End If
        ValidateTextBoxValue(txtGridPoints, lbApplyTo, ldGridPoints)

        If Not lbApplyTo Then
            txtGridPoints.SelectionStart = 0
            txtGridPoints.SelectionLength = Len(txtGridPoints.Text)
            If txtGridPoints.Enabled Then txtGridPoints.Focus()
            cyriRo_Ii2PropertyPage_Apply = False
            Exit Function
        End If

        If Me.optThemeAvg.Checked = True Then
            foThemeLayoutControl.SeparationOption = i2TemporalLayoutsEnums.i2tlThemeSepOptionsEnum.i2tlThemeAvg
        ElseIf Me.optThemeSep.Checked Then
            foThemeLayoutControl.SeparationOption = i2TemporalLayoutsEnums.i2tlThemeSepOptionsEnum.i2tlThemeSep
        Else
            foThemeLayoutControl.SeparationOption = i2TemporalLayoutsEnums.i2tlThemeSepOptionsEnum.i2tlThemeSepGrid
        End If
        ' Converts the user-unit distance back to imperial, the reverse of the conversion in
        ' PropertyPage_Activate.
        ldThemeSeparationUser = PlugInLibHelper.Translator.UserToImperial(ldThemeSeparationUser)
        foThemeLayoutControl.Separation = ldThemeSeparationUser
        foThemeLayoutControl.SeparationGridPoints() = ldGridPoints

        foThemeLayoutControl.AlignThemes = (Me.chkThemesAlign.CheckState = CheckState.Checked)
        foThemeLayoutControl.StraightenThemes = (Me.chkThemesStraighten.CheckState = CheckState.Checked)

        If optApplyToSelection.Checked = True Then
            foThemeLayoutControl.ApplyTo = i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptSelection
        Else
            foThemeLayoutControl.ApplyTo = i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptEntireChart
        End If

        ' The cached order option is rebuilt from the radio buttons rather than taken from the
        ' control.
        If Me.optThemeOrderAttribute.Checked = True Then
            Me.feCurrentOrderOption = i2TemporalLayoutsEnums.i2tlThemeOrderEnum.i2tlThemeOrderAttribute
        ElseIf Me.optThemeOrderReverse.Checked = True Then
            Me.feCurrentOrderOption = i2TemporalLayoutsEnums.i2tlThemeOrderEnum.i2tlThemeOrderReverse
        Else
            Me.feCurrentOrderOption = i2TemporalLayoutsEnums.i2tlThemeOrderEnum.i2tlThemeOrderNone
        End If

        ' With no selected entry, the cached attribute and custom name keep their previous values.
        ' A tag of -1 marks a custom attribute, whose display text is stored as its name;
        ' selecting an analysis entry tagged 5, for instance, stores 5 and an empty custom name.
        If Me.cboAttributeList.SelectedIndex >= 0 Then
            Me.flCurrentOrderAttribute = CInt(Me.cboAttributeList.Items.Item(Me.cboAttributeList.SelectedIndex).Tag)
            If Me.flCurrentOrderAttribute = -1 Then
                Me.fsCurrentOrderCustomAttribute = Me.cboAttributeList.Items.Item(Me.cboAttributeList.SelectedIndex).Text
            Else
                Me.fsCurrentOrderCustomAttribute = ""
            End If
        End If

        foThemeLayoutControl.OrderOption = feCurrentOrderOption
        foThemeLayoutControl.OrderAttribute = flCurrentOrderAttribute
        foThemeLayoutControl.OrderCustomAttribute = fsCurrentOrderCustomAttribute

        foThemeLayoutControl.OrderDescending = (Me.chkThemesOrderDesc.CheckState = CheckState.Checked)

        ValidateThemeOrderAttribute()

        ' The dirty flag is cleared only after every setting has been written.
        m_isDirty = False
        Return True

ErrHandler:
        ErrorManager.Append(Err, "ThemeLayoutPage.PropertyPage_ApplyChanges")
        ErrorManager.Show("Theme Line Layout", -1, False)
        Return False
    End Function

#Region "Property page events"
    ''' <summary>
    ''' Moves focus to the control that edits the named property when that control is enabled; the
    ''' order properties also refresh the cached order fields from the layout control.
    ''' </summary>
    Private Sub PropertyPage_EditProperty(ByRef PropertyName As String)
        On Error GoTo ErrHandler

        Select Case PropertyName
            Case "SeparationOption"
                Select Case foThemeLayoutControl.SeparationOption
                    Case i2TemporalLayoutsEnums.i2tlThemeSepOptionsEnum.i2tlThemeAvg
                        If optThemeAvg.Enabled Then optThemeAvg.Focus()
                    Case i2TemporalLayoutsEnums.i2tlThemeSepOptionsEnum.i2tlThemeSep
                        If optThemeSep.Enabled Then optThemeSep.Focus()
                    Case i2TemporalLayoutsEnums.i2tlThemeSepOptionsEnum.i2tlThemeSepGrid
                        If optThemeSepGrid.Enabled Then optThemeSepGrid.Focus()
                End Select
            Case "Separation"
                If txtDistance.Enabled Then txtDistance.Focus()
            Case "SeparationGridPoints"
                If txtGridPoints.Enabled Then txtGridPoints.Focus()
            Case "AlignThemes"
                If chkThemesAlign.Enabled Then chkThemesAlign.Focus()
            Case "StraightenThemes"
                If chkThemesStraighten.Enabled Then chkThemesStraighten.Focus()
            Case "ApplyTo"
                Select Case foThemeLayoutControl.ApplyTo
                    Case i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptSelection
                        If optApplyToSelection.Enabled Then optApplyToSelection.Focus()
                    Case Else
                        If optApplyToEntireChart.Enabled Then optApplyToEntireChart.Focus()
                End Select
            Case "OrderOption"
                Me.feCurrentOrderOption = foThemeLayoutControl.OrderOption
                Select Case Me.feCurrentOrderOption
                    Case i2TemporalLayoutsEnums.i2tlThemeOrderEnum.i2tlThemeOrderNone
                        If optThemeOrderNone.Enabled Then optThemeOrderNone.Focus()
                    Case i2TemporalLayoutsEnums.i2tlThemeOrderEnum.i2tlThemeOrderReverse
                        If optThemeOrderReverse.Enabled Then optThemeOrderReverse.Focus()
                    Case i2TemporalLayoutsEnums.i2tlThemeOrderEnum.i2tlThemeOrderAttribute
                        If optThemeOrderAttribute.Enabled Then optThemeOrderAttribute.Focus()
                End Select
            Case "OrderAttribute"
                Me.flCurrentOrderAttribute = foThemeLayoutControl.OrderAttribute
                If cboAttributeList.Enabled Then cboAttributeList.Focus()
            Case "OrderCustomAttribute"
                Me.fsCurrentOrderCustomAttribute = foThemeLayoutControl.OrderCustomAttribute
                If cboAttributeList.Enabled Then cboAttributeList.Focus()
            Case "OrderDescending"
                If Me.chkThemesOrderDesc.Enabled Then Me.chkThemesOrderDesc.Focus()
        End Select

        Exit Sub
ErrHandler:
        ErrorManager.Append(Err, "ThemeLayoutPage.PropertyPage_EditProperty")
        ErrorManager.Show("Theme Line Layout", -1, False)
    End Sub

    ''' <summary>
    ''' Sets the global ChartInfoRefreshNeeded flag when the page closes.
    ''' </summary>
    Private Sub PropertyPage_Terminate()
        On Error GoTo ErrHandler

        ChartInfoRefreshNeeded = True

        Exit Sub
ErrHandler:
        ErrorManager.Append(Err, "ThemeLayoutPage.PropertyPage_Terminate")
        ErrorManager.Show("Theme Line Layout", -1, False)
    End Sub
#End Region

#End Region

#Region "Control Event Handlers"

#Region "Apply to"
    ''' <summary>
    ''' The apply-to buttons only mark the page dirty and refresh; the choice itself is read in
    ''' Apply.
    ''' </summary>
    Private Sub optApplyToEntireChart_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optApplyToEntireChart.CheckedChanged
        Dim Checked As Boolean = DirectCast(eventSender, System.Windows.Forms.RadioButton).Checked
        If Checked Then
            On Error GoTo ErrHandler

            SetChanged(True)

            RefreshControlStates()

            Exit Sub
ErrHandler:
            ErrorManager.Append(Err, "ThemeLayoutPage.optApplyToEntireChart_Click")
            ErrorManager.Show("Theme Line Layout", -1, False)
        End If
    End Sub

    Private Sub optApplyToSelection_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optApplyToSelection.CheckedChanged
        Dim Checked As Boolean = DirectCast(eventSender, System.Windows.Forms.RadioButton).Checked
        If Checked Then
            On Error GoTo ErrHandler

            SetChanged(True)

            RefreshControlStates()

            Exit Sub
ErrHandler:
            ErrorManager.Append(Err, "ThemeLayoutPage.optApplyToSelection_Click")
            ErrorManager.Show("Theme Line Layout", -1, False)
        End If
    End Sub
#End Region

#Region "Vertical Separation"
    ''' <summary>
    ''' When this option loses its check while the distance text is invalid, it is checked again, so
    ''' the page stays on this option while its value would fail Apply.
    ''' </summary>
    Private Sub optThemeSep_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optThemeSep.CheckedChanged
        Dim Checked As Boolean = DirectCast(eventSender, System.Windows.Forms.RadioButton).Checked
        If Checked Then
            On Error GoTo ErrHandler

            SetChanged(True)

            RefreshControlStates()

            Exit Sub
ErrHandler:
            ErrorManager.Append(Err, "ThemeLayoutPage.optThemeSep_Click")
            ErrorManager.Show("Theme Line Layout", -1, False)
        Else
            If Not Me.txtDistance.Validator.Valid Then
                Me.optThemeSep.Checked = True
            End If
        End If
    End Sub

    Private Sub optThemeAvg_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optThemeAvg.CheckedChanged
        Dim Checked As Boolean = DirectCast(eventSender, System.Windows.Forms.RadioButton).Checked
        If Checked Then

            On Error GoTo ErrHandler

            SetChanged(True)

            RefreshControlStates()

            Exit Sub
ErrHandler:
            ErrorManager.Append(Err, "ThemeLayoutPage.optThemeAvg_Click")
            ErrorManager.Show("Theme Line Layout", -1, False)
        End If
    End Sub

    ''' <summary>
    ''' Same rule as optThemeSep_CheckedChanged, applied to the grid point box.
    ''' </summary>
    Private Sub optThemeSepGrid_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optThemeSepGrid.CheckedChanged
        Dim Checked As Boolean = DirectCast(eventSender, System.Windows.Forms.RadioButton).Checked
        If Checked Then
            On Error GoTo ErrHandler

            SetChanged(True)

            RefreshControlStates()

            Exit Sub
ErrHandler:
            ErrorManager.Append(Err, "ThemeLayoutPage.optThemeSepGrid_Click")
            ErrorManager.Show("Theme Line Layout", -1, False)
        Else
            If Not Me.txtGridPoints.Validator.Valid Then
                Me.optThemeSepGrid.Checked = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marks the page dirty and recolours the attribute combo. txtGridPoints.TextChanged is also
    ''' handled by txtControl_TextChanged and txtDistance_TextChanged, so one edit runs all three
    ''' handlers.
    ''' </summary>
    Private Sub txtNumeric_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtGridPoints.TextChanged
        Dim eventSenderTemp As i2.Windows.Forms.TextBox = DirectCast(eventSender, i2.Windows.Forms.TextBox)
        On Error GoTo ErrHandler

        SetChanged(True)

        RefreshControlColours()

        Exit Sub
ErrHandler:
        ErrorManager.Append(Err, "ThemeLayoutPage.txtNumeric_TextChanged (" & eventSenderTemp.ToString & ")")
        ErrorManager.Show("Theme Line Layout", -1, False)
    End Sub

    ''' <summary>
    ''' Sets the validator state of the distance or grid point box on each text change. The text
    ''' must parse as a measurement and be in range for the box's tag, must also parse with CDbl,
    ''' and then separation may have at most two decimals and grid points must be whole. For
    ''' example, 1.25 is unchanged by formatting with #.00 and is valid, while 1.257 becomes 1.26
    ''' and fails; 3 grid points is valid and 2.5 fails.
    ''' </summary>
    Private Sub txtControl_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDistance.TextChanged, txtGridPoints.TextChanged
        Dim eventSenderTemp As i2.Windows.Forms.TextBox = DirectCast(eventSender, i2.Windows.Forms.TextBox)
        On Error GoTo ErrHandler

        Dim lbValid As Boolean
        Dim ldValue As Double
        Dim lsTag As String
        Dim lsText As String

        lbValid = False
        ldValue = 0

        lsTag = CStr(eventSenderTemp.Tag)
        lsText = eventSenderTemp.Text

        ' The empty branches fall through to Fail with lbValid still False.
        If PlugInLibHelper.Translator.FromMeasurementString(lsText, ldValue) = False Then
        ElseIf NumericValueIsInRange(lsTag, ldValue) = False Then
        Else
            ' A CDbl failure is caught by the Err.Number test instead of the error handler.
            On Error Resume Next
            ldValue = CDbl(lsText)
            If Err.Number = 0 Then
                Select Case lsTag
                    Case "Separation"
                        If CDbl(Format(ldValue, "#.00")) <> ldValue Then
                            GoTo Fail
                        Else
                            GoTo EndGoodCase
                        End If
                    Case "SeparationGridPoints"
                        If CDbl(Format(ldValue, "#")) <> ldValue Then
                            GoTo Fail
                        End If
                End Select
' Reached directly for a separation value that passes its check, or after the Select for a grid
' point value that passes or for any other tag.
EndGoodCase:
                lbValid = True
            End If
        End If
Fail:
        eventSenderTemp.Validator.Valid = lbValid

        Exit Sub
ErrHandler:
        ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.ValidateTextBoxValue")
    End Sub

    ''' <summary>
    ''' Cancelling keeps focus in the box while its value fails ValidateTextBoxValue, with the whole
    ''' text selected for retyping; Cancel is copied back to the event arguments on both the normal
    ''' and the error path.
    ''' </summary>
    Private Sub txtNumeric_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtDistance.Validating, txtGridPoints.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim eventSenderTemp As i2.Windows.Forms.TextBox = DirectCast(eventSender, i2.Windows.Forms.TextBox)
        On Error GoTo ErrHandler

        Dim lbValid As Boolean
        Dim ldValue As Double

        ValidateTextBoxValue(eventSenderTemp, lbValid, ldValue)

        If Not lbValid Then
            eventSenderTemp.SelectionStart = 0
            eventSenderTemp.SelectionLength = Len(eventSenderTemp.Text)
            Cancel = True
        End If

        GoTo EventExitSub
ErrHandler:
        ErrorManager.Append(Err, "ThemeLayoutPage.txtNumeric_Validate (" & eventSenderTemp.ToString & ")")
        ErrorManager.Show("Theme Line Layout", -1, False)
EventExitSub:
        eventArgs.Cancel = Cancel
    End Sub
#End Region

#Region "Attribute"
    ''' <summary>
    ''' Selecting an entry re-checks it, marks the page dirty and refreshes.
    ''' </summary>
    Private Sub cboAttributeList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAttributeList.SelectedIndexChanged
        On Error GoTo ErrHandler

        ValidateThemeOrderAttribute()
        SetChanged(True)

        RefreshControlStates()

        Exit Sub
ErrHandler:
        ErrorManager.Append(Err, "ThemeLayoutPage.cboAttributeList_Click")
        ErrorManager.Show("Theme Line Layout", -1, False)
    End Sub

    ''' <summary>
    ''' Clears the error background while the list is open.
    ''' </summary>
    Private Sub cboAttributeList_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAttributeList.DropDown
        On Error GoTo ErrHandler

        Me.cboAttributeList.BackColor = SystemColors.Window

        Exit Sub
ErrHandler:
        ErrorManager.Append(Err, "ThemeLayoutPage.cboAttributeList_DropDown")
        ErrorManager.Show("Theme Line Layout", -1, False)
    End Sub

    ''' <summary>
    ''' Leaving the combo box for the no-order option resets its colours because the attribute no
    ''' longer matters; any other destination validates the entry before the colours are refreshed.
    ''' </summary>
    Private Sub cboAttributeList_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAttributeList.Leave
        On Error GoTo ErrHandler

        If Me.ActiveControl.Name = "optThemeOrderNone" Then
            Me.cboAttributeList.BackColor = SystemColors.Window
            Me.cboAttributeList.ForeColor = SystemColors.WindowText
        Else
            ValidateThemeOrderAttribute()
        End If
        RefreshControlColours()

        Exit Sub
ErrHandler:
        ErrorManager.Append(Err, "ThemeLayoutPage.cboAttributeList_LostFocus")
        ErrorManager.Show("Theme Line Layout", -1, False)
    End Sub

    ''' <summary>
    ''' Returns True for a selected custom attribute (tag -1), and for an analysis attribute only
    ''' when the displayed text is a translated analysis attribute name; with nothing selected it
    ''' returns False. A valid entry restores the normal text colour and records its tag in
    ''' feLastValidAttribute, while an invalid one gets the error colour.
    ''' </summary>
    Private Function ValidateThemeOrderAttribute() As Boolean
        On Error GoTo ErrHandler

        Dim lbIsValid As Boolean

        If Me.cboAttributeList.SelectedIndex <> -1 Then
            If CShort(Me.cboAttributeList.Items.Item(Me.cboAttributeList.SelectedIndex).Tag) <> -1 Then
                lbIsValid = PlugInLibHelper.AnalysisAttributes.IsTranslatedAnalysisAttributeName(Me.cboAttributeList.Text)
            Else
                lbIsValid = True
            End If
        End If

        If lbIsValid Then
            Me.cboAttributeList.ForeColor = SystemColors.WindowText
            Me.feLastValidAttribute = CInt(Me.cboAttributeList.Items.Item(Me.cboAttributeList.SelectedIndex).Tag)
        Else
            Me.cboAttributeList.ForeColor = ColorTranslator.FromOle(PlugInLibHelper.Options.ErrorColour)
        End If

        ValidateThemeOrderAttribute = lbIsValid

        Exit Function
ErrHandler:
        ErrorManager.ReRaise(Err, "ThemeLayoutPage.ValidateThemeOrderAttribute")
        Exit Function
    End Function

#End Region

    ''' <summary>
    ''' Handles both numeric boxes and only marks the page dirty; it runs alongside
    ''' txtControl_TextChanged for each edit.
    ''' </summary>
    Private Sub txtDistance_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDistance.TextChanged, txtGridPoints.TextChanged
        On Error GoTo ErrHandler
        SetChanged(True)
        Exit Sub
ErrHandler:
        ErrorManager.Append(Err, "ThemeLayoutPage.txtDistance_TextChanged")
        ErrorManager.Show("Theme Line Layout", -1, False)
    End Sub
#End Region

End Class

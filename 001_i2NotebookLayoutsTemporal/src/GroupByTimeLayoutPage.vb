' Property page that edits a grouped-by-time layout object. The host passes in the layout through
' the Control setter, which stores it and calls PropertyPage_Activate to fill the controls.
' Separations are converted from imperial to user units, and stored UTC period dates are shifted
' into the chart's time zone. Apply validates the three numeric boxes and the period dates, then
' writes everything back to the layout, converting units and dates in the reverse direction. While
' loading, fbSettingUpPage stops the change handlers from marking the page dirty. The host reads
' m_isDirty through IsPageDirty.
Imports i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums
Imports i2.Notebook.Layouts.Temporal.i2TemporalLayoutsGlobals
Imports i2.Notebook.Internal
Imports i2.Notebook.Support
Imports Interop.cyriRo


<System.Runtime.InteropServices.ComVisible(True), System.Runtime.InteropServices.Guid("29C4FFD3-28D6-4C95-8DEF-A666763F5B70"), System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)> _
Partial Public Class GroupByTimeLayoutPage
    Inherits UserControlPlugin
    Implements Interop.cyriRo.Ii2PropertyPage
    ''' <summary>
    ''' Count and zero-based positions of the three numeric text boxes: group-items-within,
    ''' grouped-items separation and group separation, in that order.
    ''' </summary>
    Private Const TEXTBOX_COUNT As Short = 3
    Private Const TEXTBOX_GROUP_ITEMS_WITHIN As Short = 0
    Private Const TEXTBOX_GROUPED_ITEMS_SEPARATION As Short = 1
    Private Const TEXTBOX_GROUPS_SEPARATION As Short = 2

    ''' <summary>
    ''' File name only; SetUpPropertyPage prefixes it with the options base folder to build the full
    ''' help path.
    ''' </summary>
    Private Const helpFileWTH As String = "anbcs.hlp"

    ''' <summary>
    ''' Layout being edited; the Control setter assigns it, Activate reads from it and Apply writes
    ''' back to it.
    ''' </summary>
    Private foGroupByTimeLayoutControl As GroupedByTimeLayout
    ''' <summary>
    ''' True while Activate pushes values into controls, so handlers fired by those assignments
    ''' neither set the dirty flag nor re-enable controls.
    ''' </summary>
    Private fbSettingUpPage As Boolean
    ''' <summary>
    ''' Chart captured in Activate, so Apply converts dates with the same time zone; when it is
    ''' Nothing, dates are used unconverted.
    ''' </summary>
    Private foChart As LNChart
    ''' <summary>
    ''' Ambiguous-date actions read on load and written back on Apply; editing a date picker resets
    ''' its action to unspecified.
    ''' </summary>
    Private feAmbiguousFromDateAction As i2tlAmbiguousDateActionsEnum
    Private feAmbiguousToDateAction As i2tlAmbiguousDateActionsEnum
    ''' <summary>
    ''' Applied to a date picker only while it is enabled; a disabled picker gets an empty format.
    ''' </summary>
    Private fsDateFormat As String

    ''' <summary>
    ''' Reported to the host by IsPageDirty; cleared after a successful load or apply and set again
    ''' when validation fails.
    ''' </summary>
    Private m_isDirty As Boolean

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' Runs after InitializeComponent because it configures controls that must already exist.
        SetUpPropertyPage()
    End Sub

    ''' <summary>
    ''' One-time setup: translated text and unit labels, timescale choices, date formats, help file,
    ''' fonts, numeric box tags and validator error colours.
    ''' </summary>
    Private Sub SetUpPropertyPage()

        With PlugInLibHelper.Translator
            If .RightToLeft Then
                Mirrored = True
            End If
            Text = .Translate("Grouped by Time")
            ' Both unit labels show the same translated measurement word.
            lblGroupMeasurementUnits.Text = .MeasureWord
            lblItemMeasurementUnits.Text = lblGroupMeasurementUnits.Text

        End With

        ' Each combo item carries its timescale enum in Tag; Apply reads that Tag back from the
        ' selected index.
        PopulateTimescalesCombo(cboGroupsSpecifyTimescale, True)

        ' One format string is shared by both pickers and reused by SetAccessAndControlColours.
        fsDateFormat = i2TemporalLayoutsGlobals.GetDateTimeFormat()
        i2dtApplyToSpecifiedPeriodFrom.Format = fsDateFormat
        i2dtApplyToSpecifiedPeriodTo.Format = fsDateFormat

        hlpWTH.HelpFile = PlugInLibHelper.Options.BaseFolder & helpFileWTH

        CommonFunctions.SetControlFontsToSystemFont(Controls)

        ' txtNumeric_TextChanged passes these tags to NumericValueIsInRange to pick the allowed
        ' range for each box.
        txtGroupItemsWithin.Tag = "GroupItemsWithin"
        txtSeparateItemsBy.Tag = "GroupedItemsSeparation"
        txtSeparateGroupsBy.Tag = "GroupSeparation"

        TranslationHelper.TranslateControls(PlugInLibHelper.Translator, Controls)

        Dim ErrorColour As Integer

        ' The options value is an OLE colour integer; if reading it throws, red converted to OLE
        ' is used instead, so the conversion below always receives a value.
        Try
            ErrorColour = PlugInLibHelper.Options.ErrorColour
        Catch ex As Exception
            ErrorColour = ColorTranslator.ToOle(Color.Red)
        End Try

        txtGroupItemsWithin.Validator.ValidationColor = ColorTranslator.FromOle(ErrorColour)
        txtSeparateGroupsBy.Validator.ValidationColor = ColorTranslator.FromOle(ErrorColour)
        txtSeparateItemsBy.Validator.ValidationColor = ColorTranslator.FromOle(ErrorColour)
    End Sub

    ''' <summary>
    ''' Enables every input. The two date pickers are enabled only when the specified-period option
    ''' is checked, and their format is set to match. Errors are skipped line by line.
    ''' </summary>
    Private Sub SetAccessAndControlColours()

        On Error Resume Next

        ' During loading this does nothing; Activate clears the flag first and then calls it once.
        If fbSettingUpPage Then Exit Sub

        'All these values are persisted as they relate to chart information
        txtGroupItemsWithin.Enabled = True
        cboGroupsSpecifyTimescale.Enabled = True
        txtSeparateItemsBy.Enabled = True
        txtSeparateGroupsBy.Enabled = True
        optApplyToEntireChart.Enabled = True
        optApplyToSelection.Enabled = True
        optApplyToSpecifiedPeriod.Enabled = True
        i2dtApplyToSpecifiedPeriodFrom.Enabled = optApplyToSpecifiedPeriod.Checked
        i2dtApplyToSpecifiedPeriodTo.Enabled = optApplyToSpecifiedPeriod.Checked
        If i2dtApplyToSpecifiedPeriodFrom.Enabled Then
            i2dtApplyToSpecifiedPeriodFrom.Format = fsDateFormat
        Else
            i2dtApplyToSpecifiedPeriodFrom.Format = ""
        End If
        If i2dtApplyToSpecifiedPeriodTo.Enabled Then
            i2dtApplyToSpecifiedPeriodTo.Format = fsDateFormat
        Else
            i2dtApplyToSpecifiedPeriodTo.Format = ""
        End If

    End Sub

    ''' <summary>
    ''' Ignores changes made while the page is loading; any error is re-raised with this location
    ''' added.
    ''' </summary>
    Private Sub SetChanged(ByVal pbChanged As Boolean)
        On Error GoTo Failed

        If Not fbSettingUpPage Then
            m_isDirty = pbChanged
        End If

        Exit Sub

Failed:
        ErrorManager.ReRaise(Err, "GroupedByTimeLayoutPage.SetChanged")

    End Sub

    ''' <summary>
    ''' Loads the layout's settings into the controls, so it must run after
    ''' foGroupByTimeLayoutControl is set.
    ''' </summary>
    Private Sub PropertyPage_Activate()
        'The property page has been selected. Load its data and make it visible

        Dim ldtApplyToDateFrom As DateTime
        Dim ldtApplyToDateTo As DateTime
        Dim lbAreAllItemsAreUndated As Boolean
        Dim lbDateIsValid As Boolean
        Dim lsSeparation As Double
        Dim leTimescale As i2tlTimescaleOptionsEnum
        Dim loInfo As i2ChartInfo
        Dim lvFromDate As Object = Nothing
        Dim lvToDate As Object = Nothing

        On Error GoTo Failed

        ' Set before any control is touched, because assigning Text, Checked or DateTime raises
        ' handlers that call SetChanged and SetAccessAndControlColours.
        fbSettingUpPage = True

        'Get the timescale, so we can track changes along with number of minutes
        leTimescale = foGroupByTimeLayoutControl.GroupIntervalTimescale
        'Select the combo item appropriately
        SelectTimescaleInCombo(cboGroupsSpecifyTimescale, leTimescale)

        'Put group items within stuff in
        txtGroupItemsWithin.Text = PlugInLibHelper.Translator.Measurement(foGroupByTimeLayoutControl.GroupItemsWithin)

        'Put the GroupedItemsSeparation in Separate Groups By
        'GroupedItemsSeparation measured Imperially
        lsSeparation = PlugInLibHelper.Translator.ImperialToUser(foGroupByTimeLayoutControl.GroupedItemsSeparation)
        ' Separations are stored in imperial units and converted to user units before formatting,
        ' whereas GroupItemsWithin is formatted without conversion.
        txtSeparateItemsBy.Text = PlugInLibHelper.Translator.Measurement(lsSeparation)

        'Set the Group Separation TextBox
        'Measured IMPERIAL
        lsSeparation = PlugInLibHelper.Translator.ImperialToUser(foGroupByTimeLayoutControl.GroupSeparation)
        txtSeparateGroupsBy.Text = PlugInLibHelper.Translator.Measurement(lsSeparation)

        'Show the option for the Period we currently have
        Select Case foGroupByTimeLayoutControl.ApplyTo
            Case i2tlApplyToOptionsEnum.i2tlAptEntireChart
                optApplyToEntireChart.Checked = True

            Case i2tlApplyToOptionsEnum.i2tlAptSelection
                optApplyToSelection.Checked = True

            Case i2tlApplyToOptionsEnum.i2tlAptSpecifiedPeriod
                optApplyToSpecifiedPeriod.Checked = True

            ' Any unrecognised ApplyTo value shows as entire chart.
            Case Else
                optApplyToEntireChart.Checked = True

        End Select

        foChart = foGroupByTimeLayoutControl.Chart
        loInfo = GetChartInfo(foChart)
        ' Defaults used when no real dates exist; the undated flag stays True until a stored or
        ' chart-derived range is found.
        ldtApplyToDateFrom = Now
        ldtApplyToDateTo = Now
        lbAreAllItemsAreUndated = True

        ' A specified period uses the layout's stored From and To. Otherwise the first and last
        ' dates come from the chart, but only if it has items and the returned dates are valid.
        If optApplyToSpecifiedPeriod.Checked Then
            lbAreAllItemsAreUndated = False
            ldtApplyToDateFrom = foGroupByTimeLayoutControl.SpecifiedPeriodFrom
            ldtApplyToDateTo = foGroupByTimeLayoutControl.SpecifiedPeriodTo
        Else
            With loInfo.Items
                If .All.Count > 0 Then
                    GetFirstAndLastDatesFromChart(foChart, lvFromDate, lvToDate, lbDateIsValid)
                    If lbDateIsValid Then
                        lbAreAllItemsAreUndated = False
                        ldtApplyToDateFrom = lvFromDate
                        ldtApplyToDateTo = lvToDate
                    End If
                End If
            End With
        End If

        ' Only real dates are shifted from UTC into the chart's time zone; the Now defaults are
        ' left as they are.
        If Not lbAreAllItemsAreUndated Then
            If foChart IsNot Nothing Then
                ldtApplyToDateFrom = GetChartDateFromUTCDate(foChart.TimeZone, ldtApplyToDateFrom)
                ldtApplyToDateTo = GetChartDateFromUTCDate(foChart.TimeZone, ldtApplyToDateTo)
            End If
        End If

        i2dtApplyToSpecifiedPeriodFrom.DateTime = ldtApplyToDateFrom
        i2dtApplyToSpecifiedPeriodTo.DateTime = ldtApplyToDateTo

        'the ChartInfo is now the real date from the chart/notebook, we need to remember
        ' the ambiguous date actions that were used to get it so we can put it back the same way.
        feAmbiguousFromDateAction = foGroupByTimeLayoutControl.AmbiguousFromDateAction
        feAmbiguousToDateAction = foGroupByTimeLayoutControl.AmbiguousToDateAction


        ' Cleared before SetAccessAndControlColours, which exits while the flag is set.
        fbSettingUpPage = False

        SetAccessAndControlColours()

        ' Loading never marks the page dirty, so it starts clean.
        m_isDirty = False
        fbSettingUpPage = False

        Exit Sub

Failed:
        ErrorManager.Append(Err, "GroupedByTimeLayoutPage.PropertyPage_SelectionChanged")
        ErrorManager.Show("Group By Time Layout", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, False)
        ' After the error is shown, loading continues with the statement following the failing
        ' one.
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns False and leaves the page dirty when any check fails, focusing the offending
    ''' control; returns True only after all values are written to the layout.
    ''' </summary>
    Private Function PropertyPage_ApplyChanges() As Boolean Implements Ii2PropertyPage.Apply

        Dim lbValidCtrls As Boolean
        Dim lsMinutes As Double
        Dim lsGroupSeparation As Double
        Dim lsGroupItemsWithin As Double

        On Error GoTo Failed

        'Simple Validation on the controls
        ValidateTextBoxValue(txtGroupItemsWithin, lbValidCtrls, lsGroupItemsWithin)
        If Not lbValidCtrls Then
            m_isDirty = True
            txtGroupItemsWithin.SelectionStart = 0
            txtGroupItemsWithin.SelectionLength = Len(txtGroupItemsWithin.Text)
            If txtGroupItemsWithin.Enabled Then txtGroupItemsWithin.Focus()
            GoTo FailedWithError
        End If

        ValidateTextBoxValue(txtSeparateItemsBy, lbValidCtrls, lsMinutes)
        If Not lbValidCtrls Then
            m_isDirty = True
            txtSeparateItemsBy.SelectionStart = 0
            txtSeparateItemsBy.SelectionLength = Len(txtSeparateItemsBy.Text)
            If txtSeparateItemsBy.Enabled Then txtSeparateItemsBy.Focus()
            GoTo FailedWithError
        End If

        ValidateTextBoxValue(txtSeparateGroupsBy, lbValidCtrls, lsGroupSeparation)
        If Not lbValidCtrls Then
            m_isDirty = True
            txtSeparateGroupsBy.SelectionStart = 0
            txtSeparateGroupsBy.SelectionLength = Len(txtSeparateGroupsBy.Text)
            If txtSeparateGroupsBy.Enabled Then txtSeparateGroupsBy.Focus()
            GoTo FailedWithError
        End If

        'Get the numerical versions of separation items by
        If Not PlugInLibHelper.Translator.FromMeasurementString(txtSeparateItemsBy.Text, lsMinutes) Then GoTo FailedWithError
        If Not PlugInLibHelper.Translator.FromMeasurementString(txtSeparateGroupsBy.Text, lsGroupSeparation) Then GoTo FailedWithError

        ' Group separation must be strictly larger, compared in user units before conversion.
        ' Example: items 0.5 and groups 0.5 is rejected; 0.5 and 0.6 passes.
        If lsMinutes >= lsGroupSeparation Then
            Dim lsMessage As String

            lsMessage = PlugInLibHelper.Translator.Translate("Separation between groups must be more than separation between grouped items.")
            RaiseUserErrorMessage(lsMessage)
            m_isDirty = True
            txtSeparateGroupsBy.SelectionStart = 0
            txtSeparateGroupsBy.SelectionLength = Len(txtSeparateGroupsBy.Text)
            If txtSeparateGroupsBy.Enabled Then txtSeparateGroupsBy.Focus()

            GoTo FailedWithError
        End If

        'Now validate the dates if necessary

        Dim ldtApplyToDateFrom As DateTime
        Dim ldtApplyToDateTo As DateTime
        Dim lvUTCApplyToDateFrom As Object = Nothing
        Dim lvUTCApplyToDateTo As Object = Nothing
        Dim lbDateIsValid As Boolean

        ' Picker values are read in every case but converted only for a specified period.
        ' Otherwise both UTC holders stay Nothing and are assigned as such further down.
        ldtApplyToDateFrom = i2dtApplyToSpecifiedPeriodFrom.DateTime
        ldtApplyToDateTo = i2dtApplyToSpecifiedPeriodTo.DateTime

        If optApplyToSpecifiedPeriod.Checked Then

            If foChart Is Nothing Then
                lvUTCApplyToDateFrom = ldtApplyToDateFrom
                lvUTCApplyToDateTo = ldtApplyToDateTo
            Else
                ' Converts the chart-zone date to UTC using the remembered ambiguous action. If
                ' the conversion reports the date invalid, the From picker is focused and Apply
                ' fails.
                GetUTCDateFromChartDate(foChart.TimeZone, ldtApplyToDateFrom, feAmbiguousFromDateAction, lvUTCApplyToDateFrom, lbDateIsValid)
                If Not lbDateIsValid Then
                    m_isDirty = True
                    If i2dtApplyToSpecifiedPeriodFrom.Enabled Then i2dtApplyToSpecifiedPeriodFrom.Focus()
                    GoTo FailedWithError
                End If

                GetUTCDateFromChartDate(foChart.TimeZone, ldtApplyToDateTo, feAmbiguousToDateAction, lvUTCApplyToDateTo, lbDateIsValid)
                If Not lbDateIsValid Then
                    m_isDirty = True
                    If i2dtApplyToSpecifiedPeriodTo.Enabled Then i2dtApplyToSpecifiedPeriodTo.Focus()
                    GoTo FailedWithError
                End If
            End If

            ' Range check on the UTC values; the called function shows its own message.
            If Not ValidateDateRangeWithMessage(CType(lvUTCApplyToDateFrom, System.DateTime), CType(lvUTCApplyToDateTo, System.DateTime), False) Then
                'The message has already been displayed
                m_isDirty = True
                If i2dtApplyToSpecifiedPeriodFrom.Enabled Then i2dtApplyToSpecifiedPeriodFrom.Focus()
                GoTo FailedWithError
            End If
        End If

        'Copy values over
        foGroupByTimeLayoutControl.GroupIntervalTimescale = CType(cboGroupsSpecifyTimescale.Items(cboGroupsSpecifyTimescale.SelectedIndex).Tag, i2tlTimescaleOptionsEnum)
        foGroupByTimeLayoutControl.GroupItemsWithin = lsGroupItemsWithin

        ' Converted back to imperial only after all validation, mirroring the conversion in
        ' Activate.
        lsMinutes = PlugInLibHelper.Translator.UserToImperial(lsMinutes)
        lsGroupSeparation = PlugInLibHelper.Translator.UserToImperial(lsGroupSeparation)

        foGroupByTimeLayoutControl.GroupedItemsSeparation = lsMinutes
        foGroupByTimeLayoutControl.GroupSeparation = lsGroupSeparation

        ' If no option is checked, ApplyTo keeps its previous value.
        If optApplyToEntireChart.Checked Then
            foGroupByTimeLayoutControl.ApplyTo = i2tlApplyToOptionsEnum.i2tlAptEntireChart
        ElseIf optApplyToSelection.Checked Then
            foGroupByTimeLayoutControl.ApplyTo = i2tlApplyToOptionsEnum.i2tlAptSelection
        ElseIf optApplyToSpecifiedPeriod.Checked Then
            foGroupByTimeLayoutControl.ApplyTo = i2tlApplyToOptionsEnum.i2tlAptSpecifiedPeriod
        End If
        foGroupByTimeLayoutControl.SpecifiedPeriodFrom = lvUTCApplyToDateFrom
        foGroupByTimeLayoutControl.SpecifiedPeriodTo = lvUTCApplyToDateTo

        ' Writes back either the actions read on load or unspecified, if the user edited that
        ' date.
        foGroupByTimeLayoutControl.AmbiguousFromDateAction = feAmbiguousFromDateAction
        foGroupByTimeLayoutControl.AmbiguousToDateAction = feAmbiguousToDateAction

        m_isDirty = False
        Return True

' Shows the unexpected error, then falls through to return False.
Failed:
        ErrorManager.Append(Err, "GroupedByTimeLayoutPage.PropertyPage_ApplyChanges")
        ErrorManager.Show("Group By Time Layout", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, False)
FailedWithError:
        Return False

    End Function

    ''' <summary>
    ''' Sets the shared ChartInfoRefreshNeeded flag so that chart information is fetched again.
    ''' </summary>
    Private Sub PropertyPage_Terminate()
        'Mark the ChartInfo as needing refreshing

        On Error GoTo Failed

        ChartInfoRefreshNeeded = True

        Exit Sub

Failed:
        ErrorManager.Append(Err, "GroupedByTimeLayoutPage.PropertyPage_Terminate")
        ErrorManager.Show("Group By Time Layout", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, False)

    End Sub

    ''' <summary>
    ''' Typing in the combo and picking from it both mark the page dirty.
    ''' </summary>
    Private Sub cboGroupsSpecifyTimescale_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboGroupsSpecifyTimescale.TextChanged
        'Store the use of Gap, (that it is dirty)
        On Error GoTo Failed

        SetChanged(True)

        Exit Sub

Failed:
        ErrorManager.Append(Err, "GroupedByTimeLayoutPage.cboGroupsSpecifyTimescale_Change")
        ErrorManager.Show("Group By Time Layout", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, False)

    End Sub

    Private Sub cboGroupsSpecifyTimescale_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboGroupsSpecifyTimescale.SelectedIndexChanged
        'Store the use of Gap, (that it is dirty)
        On Error GoTo Failed

        SetChanged(True)

        Exit Sub

Failed:
        ErrorManager.Append(Err, "GroupedByTimeLayoutPage.cboGroupsSpecifyTimescale_Click")
        ErrorManager.Show("Group By Time Layout", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, False)

    End Sub

    ''' <summary>
    ''' A user-edited From date has no remembered ambiguity choice, so Apply converts it with the
    ''' unspecified action.
    ''' </summary>
    Private Sub i2dtApplyToSpecifiedPeriodFrom_DateTimeChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles i2dtApplyToSpecifiedPeriodFrom.DateTimeChanged
        On Error GoTo Failed

        SetChanged(True)

        feAmbiguousFromDateAction = i2tlAmbiguousDateActionsEnum.i2tlADAUnspecified

        Exit Sub

Failed:
        ErrorManager.Append(Err, "GroupedByTimeLayoutPage.i2dtApplyToSpecifiedPeriodFrom_DateTimeChanged")
        ErrorManager.Show("Group By Time Layout", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, False)
    End Sub

    ''' <summary>
    ''' Same as the From handler, for the To date and its ambiguous action.
    ''' </summary>
    Private Sub i2dtApplyToSpecifiedPeriodTo_DateTimeChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles i2dtApplyToSpecifiedPeriodTo.DateTimeChanged

        On Error GoTo Failed

        SetChanged(True)

        feAmbiguousToDateAction = i2tlAmbiguousDateActionsEnum.i2tlADAUnspecified

        Exit Sub

Failed:
        ErrorManager.Append(Err, "GroupedByTimeLayoutPage.i2dtApplyToSpecifiedPeriodTo_DateTimeChanged")
        ErrorManager.Show("Group By Time Layout", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, False)
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for both the option being checked and the one being unchecked; acting
    ''' only on the newly checked one handles each switch once.
    ''' </summary>
    Private Sub optApplyToEntireChart_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optApplyToEntireChart.CheckedChanged
        If optApplyToEntireChart.Checked Then

            'Store the use of Gap, (that it is dirty)
            On Error GoTo Failed

            SetChanged(True)
            SetAccessAndControlColours()

            Exit Sub

Failed:
            ErrorManager.Append(Err, "GroupedByTimeLayoutPage.optApplyToEntireChart_Click")
            ErrorManager.Show("Group By Time Layout", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, False)
        End If

    End Sub
    Private Sub optApplyToSelection_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optApplyToSelection.CheckedChanged
        If optApplyToSelection.Checked Then
            'Store the use of Gap, (that it is dirty)
            On Error GoTo Failed

            SetChanged(True)
            SetAccessAndControlColours()

            Exit Sub

Failed:
            ErrorManager.Append(Err, "GroupedByTimeLayoutPage.optApplyToSelection_Click")
            ErrorManager.Show("Group By Time Layout", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, False)
        End If

    End Sub

    Private Sub optApplyToSpecifiedPeriod_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optApplyToSpecifiedPeriod.CheckedChanged
        If optApplyToSpecifiedPeriod.Checked Then
            'Store the use of Gap, (that it is dirty)
            On Error GoTo Failed

            SetChanged(True)
            SetAccessAndControlColours()

            Exit Sub

Failed:
            ErrorManager.Append(Err, "GroupedByTimeLayoutPage.optApplyToSpecifiedPeriod_Click")
            ErrorManager.Show("Group By Time Layout", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, False)
        End If

    End Sub

    ''' <summary>
    ''' Live check for all three numeric boxes. The text must parse as a measurement, fall within
    ''' the range for its tag, convert with CDbl, and have at most two decimal places. Example: 1.25
    ''' is accepted, while 1.255 changes when formatted to two places and is rejected.
    ''' </summary>
    Private Sub txtNumeric_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtGroupItemsWithin.TextChanged, txtSeparateItemsBy.TextChanged, txtSeparateGroupsBy.TextChanged
        Dim loControl As i2.Windows.Forms.TextBox = CType(eventSender, i2.Windows.Forms.TextBox)
        Dim lbValid As Boolean
        Dim lsValue As Double
        Dim lsTag As String
        Dim lsString As String

        On Error GoTo Failed
        lbValid = False
        lsValue = 0
        lsTag = CStr(loControl.Tag)
        lsString = loControl.Text

        If Not PlugInLibHelper.Translator.FromMeasurementString(lsString, lsValue) Then GoTo UpdateControl

        If Not NumericValueIsInRange(lsTag, lsValue) Then GoTo UpdateControl

        ' Errors from here skip ahead instead of jumping to Failed, so a failed CDbl only leaves
        ' Err set and lbValid stays False.
        On Error Resume Next
        lsValue = CDbl(lsString)
        If Err.Number = 0 Then
            'Validate that if there is more than a 2 dp number there is no third decimal place
            If CDbl(Format(lsValue, "#.00")) <> lsValue Then GoTo UpdateControl

            lbValid = True
        End If

UpdateControl:

        ' The Validating handler reads this flag to decide whether focus may leave the box.
        loControl.Validator.Valid = lbValid

        Exit Sub

Failed:
        ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.ValidateTextBoxValue")

    End Sub

    Private Sub txtNumeric_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtGroupItemsWithin.Validating, txtSeparateItemsBy.Validating, txtSeparateGroupsBy.Validating
        Dim loControl As i2.Windows.Forms.TextBox = CType(eventSender, i2.Windows.Forms.TextBox)
        ' Cancelling keeps focus in a box whose last text change was judged invalid.
        eventArgs.Cancel = Not loControl.Validator.Valid
    End Sub

    ''' <summary>
    ''' Runs on the same events as txtNumeric_TextChanged; this one only marks the page dirty.
    ''' </summary>
    Private Sub txtSeparateGroupsBy_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSeparateGroupsBy.TextChanged, txtSeparateItemsBy.TextChanged, txtGroupItemsWithin.TextChanged
        On Error GoTo Failed

        SetChanged(True)

        Exit Sub

Failed:
        ErrorManager.Append(Err, "GroupedByTimeLayoutPage.txtSeparateGroupsBy_TextChanged")
        ErrorManager.Show("Group By Time Layout", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, False)
    End Sub

    ''' <summary>
    ''' Reapplies system fonts when the page loads; values are loaded later through the Control
    ''' setter.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)


        ' when loading the property page we set the control fonts
        ' the control will be populated at the setControl method.
        CommonFunctions.SetControlFontsToSystemFont(Controls)

    End Sub


#Region "Ii2PropertyPage Implementation"

    ''' <summary>
    ''' Setting the layout immediately loads its values into the page, so Apply depends on this
    ''' having been called.
    ''' </summary>
    Public WriteOnly Property Control() As Object Implements Ii2PropertyPage.Control
        Set(ByVal Value As Object)
            foGroupByTimeLayoutControl = CType(Value, GroupedByTimeLayout)
            PropertyPage_Activate()
        End Set
    End Property


    ''' <summary>
    ''' Reports whether the user has changed anything since the last load or successful apply, or
    ''' whether an apply failed validation.
    ''' </summary>
    ReadOnly Property IsPageDirty() As Boolean Implements Ii2PropertyPage.IsPageDirty
        Get
            Return m_isDirty
        End Get
    End Property

    ''' <summary>
    ''' Same translated caption that SetUpPropertyPage assigns to Text.
    ''' </summary>
    ReadOnly Property Title() As String Implements Ii2PropertyPage.Title
        Get
            Return PlugInLibHelper.Translator.Translate("Grouped by Time")
        End Get
    End Property

#End Region

End Class

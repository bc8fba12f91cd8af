' Property page, exposed to COM through the Ii2PropertyPage interface, that edits an OrderedLayout
' object's item separation, its apply-to scope and an optional date period. Setting Control stores
' the layout and runs PropertyPage_Activate, which copies the layout's values into the controls
' while fbSettingUpPage is set, so the change handlers do not mark the page dirty. User edits set
' m_isDirty, which the host reads through IsPageDirty. Apply validates the separation and the
' dates and only then writes everything back to the layout. The layout holds dates in UTC and the
' separation in imperial units, while the page shows them in the chart's time zone and the user's
' units.
Imports System.Runtime.InteropServices
Imports i2.Windows.Forms
Imports i2.Notebook.Internal
Imports i2.Notebook.Support

<ComVisible(true)>
<ClassInterface(ClassInterfaceType.None)>
<Guid("29C4FFCD-28D6-4C95-8DEF-A666763F5B70")>
Partial Public Class OrderedLayoutPage
    Implements Interop.cyriRo.Ii2PropertyPage

    ''' <summary>
    ''' Appended straight onto Options.BaseFolder with no separator, so that folder value must
    ''' already end with one.
    ''' </summary>
    Private Const helpFileWTH As String = "anbcs.hlp"

    ''' <summary>
    ''' Layout object being edited; set through Control and read in Activate, written in Apply.
    ''' </summary>
    Dim foOrderedLayoutControl As OrderedLayout

    ''' <summary>
    ''' True while Activate fills the controls; SetChanged and SetAccessAndControlColours ignore
    ''' calls while it is set.
    ''' </summary>
    Dim fbSettingUpPage As Boolean
    ''' <summary>
    ''' Chart taken from the layout in Activate; its TimeZone drives every UTC/chart-date
    ''' conversion, and when it is Nothing the dates pass through unconverted.
    ''' </summary>
    Dim foChart As Interop.cyriRo.LNChart
    ''' <summary>
    ''' Held between Activate and Apply and passed to the UTC conversion of the From date; reset to
    ''' Unspecified whenever the From picker changes.
    ''' </summary>
    Private feAmbiguousFromDateAction As i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum
    Private feAmbiguousToDateAction As i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum
    ''' <summary>
    ''' Format string from GetDateTimeFormat, reapplied to a picker whenever
    ''' SetAccessAndControlColours enables it.
    ''' </summary>
    Dim fsDateFormat As String

    Private m_isDirty As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        SetUpPropertyPage()
    End Sub

    Private Sub SetUpPropertyPage()
        Dim lErrColour As Integer
        
        ' Mirrored is set before the controls are translated, so right-to-left languages get the
        ' whole page flipped.
        With PlugInLibHelper.Translator
            If .RightToLeft Then Me.Mirrored = True
            Text = .Translate("Ordered")
            lblMeasurementUnits.Text = .MeasureWord
        End With

        fsDateFormat = GetDateTimeFormat()

        Me.i2dtApplyToSpecifiedPeriodFrom.Format = fsDateFormat
        Me.i2dtApplyToSpecifiedPeriodTo.Format = fsDateFormat

        hlpWTH.HelpFile = PlugInLibHelper.Options.BaseFolder & helpFileWTH

        CommonFunctions.SetControlFontsToSystemFont(Controls)

        ' The tag is the key NumericValueIsInRange uses in the TextChanged validation to look up
        ' the allowed range for this box.
        txtSeparateItemsBy.Tag = "ItemSeparation"
        TranslationHelper.TranslateControls(PlugInLibHelper.Translator, Controls)

        'Set up the validtors
        Try
            ' If the options object throws, the validator falls back to red; the integer is an OLE
            ' colour, hence FromOle below.
            lErrColour = PlugInLibHelper.Options.ErrorColour
        Catch ex As Exception
            lErrColour = RGB(255, 0, 0)
        End Try
        Me.txtSeparateItemsBy.Validator.ValidationColor = System.Drawing.ColorTranslator.FromOle(lErrColour)

    End Sub

    Private Sub SetAccessAndControlColours()
        On Error Resume Next
        ' Skipped during setup because Activate calls it once itself after the controls are
        ' filled.
        If fbSettingUpPage Then Exit Sub

        Me.txtSeparateItemsBy.Enabled = True
        Me.optApplyToEntireChart.Enabled = True
        Me.optApplyToSelection.Enabled = True
        Me.optApplyToSpecifiedPeriod.Enabled = True
        ' The date pickers are only usable when the specified-period option is chosen.
        Me.i2dtApplyToSpecifiedPeriodFrom.Enabled = Me.optApplyToSpecifiedPeriod.Checked
        Me.i2dtApplyToSpecifiedPeriodTo.Enabled = Me.optApplyToSpecifiedPeriod.Checked

        If i2dtApplyToSpecifiedPeriodFrom.Enabled Then
            i2dtApplyToSpecifiedPeriodFrom.Format = fsDateFormat
        Else
            ' A disabled picker gets an empty format, and the real format is restored when it is
            ' enabled again.
            i2dtApplyToSpecifiedPeriodFrom.Format = ""
        End If

        If i2dtApplyToSpecifiedPeriodTo.Enabled Then
            i2dtApplyToSpecifiedPeriodTo.Format = fsDateFormat
        Else
            i2dtApplyToSpecifiedPeriodTo.Format = ""
        End If
    End Sub

    Private Sub SetChanged(ByVal pbChanged As Boolean)
        On Error GoTo PROC_ERR

        ' Filling the controls in Activate raises CheckedChanged, TextChanged and DateTimeChanged;
        ' this guard keeps those programmatic changes from marking the page dirty.
        If Not fbSettingUpPage Then
            m_isDirty = pbChanged
        End If


PROC_EXIT:
        Exit Sub

PROC_ERR:
        ErrorManager.ReRaise(Err, "OrderedLayoutPage.SetChanged")
        GoTo PROC_EXIT

    End Sub


    Private Sub PropertyPage_Activate()
        Dim vStartDateChart As Object = Nothing
        Dim vEndDateChart As Object = Nothing
        Dim bStartEndChanged As Boolean
        Dim dStartDate As DateTime
        Dim dEndDate As DateTime
        Dim bDatesFound As Boolean
        Dim dPageWidthUserUnits As Double
        Dim oChartInfo As i2ChartInfo

        On Error GoTo PROC_ERR

        fbSettingUpPage = True

        ' ItemSeparation is stored in imperial units and converted to the user's units for
        ' display; Apply performs the reverse conversion.
        dPageWidthUserUnits = PlugInLibHelper.Translator.ImperialToUser(foOrderedLayoutControl.ItemSeparation)
        txtSeparateItemsBy.Text = PlugInLibHelper.Translator.Measurement(dPageWidthUserUnits)

        Select Case foOrderedLayoutControl.ApplyTo
            Case i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptEntireChart
                optApplyToEntireChart.Checked = True
            Case i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptSelection
                optApplyToSelection.Checked = True
            Case i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptSpecifiedPeriod
                optApplyToSpecifiedPeriod.Checked = True
            ' An unrecognised ApplyTo value falls back to the entire-chart option.
            Case Else
                optApplyToEntireChart.Checked = True
        End Select

        foChart = foOrderedLayoutControl.Chart
        oChartInfo = GetChartInfo(foChart)

        dStartDate = Now
        dEndDate = Now
        ' True means the pickers still hold Now, which is local time and must not go through the
        ' UTC-to-chart conversion below.
        bStartEndChanged = True

        ' this block of code checks if there are any eligible temporal items in the chart ("if the user hasn't selected the specified period option"),
        ' if there are items then their first and last start and end dates are got and stored to manage the dates update in the page
        If Me.optApplyToSpecifiedPeriod.Checked = True Then
            bStartEndChanged = False
            dStartDate = foOrderedLayoutControl.SpecifiedPeriodFrom
            dEndDate = foOrderedLayoutControl.SpecifiedPeriodTo
        Else
            With oChartInfo.Items
                If .All.Count > 0 Then
                    Call GetFirstAndLastDatesFromChart(foChart, vStartDateChart, vEndDateChart, bDatesFound)
                    ' Chart dates replace the defaults only when the helper finds dated items;
                    ' otherwise the pickers show Now.
                    If bDatesFound Then
                        bStartEndChanged = False
                        dStartDate = vStartDateChart
                        dEndDate = vEndDateChart
                    End If
                End If
            End With
        End If

        ' Only dates read from the layout or the chart are UTC, so only they are converted into
        ' the chart's time zone; the Now defaults are left as they are.
        If bStartEndChanged = False Then
            If Not foChart Is Nothing Then
                dStartDate = GetChartDateFromUTCDate(foChart.TimeZone, dStartDate)
                dEndDate = GetChartDateFromUTCDate(foChart.TimeZone, dEndDate)
            End If
        End If

        Me.i2dtApplyToSpecifiedPeriodFrom.DateTime = dStartDate
        Me.i2dtApplyToSpecifiedPeriodTo.DateTime = dEndDate

        ' Loaded after the pickers are set, because any DateTimeChanged raised by setting them
        ' resets these actions to Unspecified; reading them afterwards keeps the layout's stored
        ' values.
        feAmbiguousFromDateAction = foOrderedLayoutControl.AmbiguousFromDateAction
        feAmbiguousToDateAction = foOrderedLayoutControl.AmbiguousToDateAction

        fbSettingUpPage = False

        SetAccessAndControlColours()

PROC_EXIT:
        fbSettingUpPage = False
        Exit Sub

PROC_ERR:
        ErrorManager.Append(Err, "OrderedLayoutPage.PropertyPage_SelectionChanged")
        ErrorManager.Show("Ordered Layout", CType(-1, MsgBoxStyle), False)
        ' Execution resumes after the failing statement, so later steps still run and the
        ' PROC_EXIT path clears fbSettingUpPage.
        Resume Next
    End Sub


    ''' <summary>
    ''' The host sets this to hand over the layout, and that assignment is what loads the page; the
    ''' value must be an OrderedLayout or CType throws.
    ''' </summary>
    Public WriteOnly Property Control() As Object Implements Interop.cyriRo.Ii2PropertyPage.Control
        Set(ByVal Value As Object)
            foOrderedLayoutControl = CType(Value, OrderedLayout)
            PropertyPage_Activate()
        End Set
    End Property

    Public ReadOnly Property IsPageDirty() As Boolean Implements Interop.cyriRo.Ii2PropertyPage.IsPageDirty
        Get
            Return m_isDirty
        End Get
    End Property

    Public ReadOnly Property Title() As String Implements Interop.cyriRo.Ii2PropertyPage.Title
        Get
            Return PlugInLibHelper.Translator.Translate("Ordered")
        End Get
    End Property

    ''' <summary>
    ''' Returns True only when every check passes and the layout is updated; each failed check
    ''' leaves the page dirty, focuses the offending control and returns the default False.
    ''' </summary>
    Private Function Apply() As Boolean Implements Interop.cyriRo.Ii2PropertyPage.Apply
        Dim vUTCFrom As Object = Nothing
        Dim vUTCTo As Object = Nothing
        Dim bIsValid As Boolean
        Dim dCurrentItemSeparation As Double
        Dim bIsSuccessful As Boolean
        Dim dStartDate As DateTime
        Dim dEndDate As DateTime

        On Error GoTo PROC_ERR

        ' check to see if a value is set in the item sep textbox
        ValidateTextBoxValue(Me.txtSeparateItemsBy, bIsValid, dCurrentItemSeparation)
        If bIsValid = False Then
            m_isDirty = True
            With Me.txtSeparateItemsBy
                .SelectionStart = 0
                ' Selecting the whole text lets the user overwrite the bad value straight away.
                .SelectionLength = Len(.Text)
                If .Enabled Then
                    .Focus()
                End If
            End With
            GoTo PROC_EXIT
        End If
        ' check to see the dates are correct

        dStartDate = Me.i2dtApplyToSpecifiedPeriodFrom.DateTime
        dEndDate = Me.i2dtApplyToSpecifiedPeriodTo.DateTime

        ' Dates are checked only for a specified period; for the other options vUTCFrom and vUTCTo
        ' stay Nothing and are written to the layout as such.
        If Me.optApplyToSpecifiedPeriod.Checked Then

            If foChart Is Nothing Then
                vUTCFrom = dStartDate
                vUTCTo = dEndDate
            Else
                ' The stored ambiguity action is passed in so the conversion can resolve a local
                ' time that maps to more than one UTC instant; a changed picker has already reset
                ' it to Unspecified.
                Call GetUTCDateFromChartDate(foChart.TimeZone, dStartDate, feAmbiguousFromDateAction, vUTCFrom, bIsSuccessful)
                If bIsSuccessful = False Then
                    m_isDirty = True
                    If Me.i2dtApplyToSpecifiedPeriodFrom.Enabled Then
                        Me.i2dtApplyToSpecifiedPeriodFrom.Focus()
                    End If
                    GoTo PROC_EXIT
                End If
                Call GetUTCDateFromChartDate(foChart.TimeZone, dEndDate, feAmbiguousToDateAction, vUTCTo, bIsSuccessful)
                If bIsSuccessful = False Then
                    m_isDirty = True
                    If Me.i2dtApplyToSpecifiedPeriodTo.Enabled Then
                        Me.i2dtApplyToSpecifiedPeriodTo.Focus()
                    End If
                    GoTo PROC_EXIT
                End If
            End If
            ' The range check runs on the converted UTC values, so From and To are compared on the
            ' same time basis.
            If ValidateDateRangeWithMessage(CDate(vUTCFrom), CDate(vUTCTo), False) = False Then
                m_isDirty = True
                If Me.i2dtApplyToSpecifiedPeriodFrom.Enabled Then
                    Me.i2dtApplyToSpecifiedPeriodFrom.Focus()
                End If
                GoTo PROC_EXIT
            End If
        End If

        ' Converted back to imperial units, the unit Activate read it in.
        dCurrentItemSeparation = PlugInLibHelper.Translator.UserToImperial(dCurrentItemSeparation)
        foOrderedLayoutControl.ItemSeparation = dCurrentItemSeparation

        If Me.optApplyToEntireChart.Checked Then
            foOrderedLayoutControl.ApplyTo = i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptEntireChart
        ElseIf Me.optApplyToSelection.Checked Then
            foOrderedLayoutControl.ApplyTo = i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptSelection
        ElseIf Me.optApplyToSpecifiedPeriod.Checked Then
            foOrderedLayoutControl.ApplyTo = i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptSpecifiedPeriod
        End If

        ' The layout is written only after every check has passed, so a failed Apply leaves it
        ' unchanged.
        foOrderedLayoutControl.SpecifiedPeriodFrom = vUTCFrom
        foOrderedLayoutControl.SpecifiedPeriodTo = vUTCTo
        foOrderedLayoutControl.AmbiguousFromDateAction = feAmbiguousFromDateAction
        foOrderedLayoutControl.AmbiguousToDateAction = feAmbiguousToDateAction

        m_isDirty = False
        Return True

PROC_EXIT:
        Exit Function

PROC_ERR:
        ErrorManager.Append(Err, "OrderedLayoutPage.PropertyPage_ApplyChanges")
        ErrorManager.Show("Ordered Layout", CType(-1, MsgBoxStyle), False)
        Resume PROC_EXIT

    End Function

    Private Sub PropertyPage_Terminate()
        On Error GoTo PROC_ERR

        ' Flags the shared chart information for a refresh once the page closes.
        ChartInfoRefreshNeeded = True

PROC_EXIT:
        Exit Sub

PROC_ERR:
        ErrorManager.Append(Err, "OrderedLayoutPage.PropertyPage_Terminate")
        ErrorManager.Show("Ordered Layout", CType(-1, MsgBoxStyle), False)
        Resume PROC_EXIT

    End Sub

    Private Sub i2dtApplyToSpecifiedPeriodFrom_DateTimeChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles i2dtApplyToSpecifiedPeriodFrom.DateTimeChanged
        On Error GoTo PROC_ERR

        SetChanged(True)
        ' A newly picked date has had no ambiguity decision yet, so any previous choice for the
        ' old date is discarded.
        feAmbiguousFromDateAction = i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum.i2tlADAUnspecified

PROC_EXIT:
        Exit Sub

PROC_ERR:
        ErrorManager.Append(Err, "OrderedLayoutPage.i2dtApplyToSpecifiedPeriodFrom_DateTimeChanged")
        ErrorManager.Show("Ordered Layout", CType(-1, MsgBoxStyle), False)
        Resume PROC_EXIT

    End Sub

    Private Sub i2dtApplyToSpecifiedPeriodTo_DateTimeChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles i2dtApplyToSpecifiedPeriodTo.DateTimeChanged
        On Error GoTo PROC_ERR

        SetChanged(True)
        feAmbiguousToDateAction = i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum.i2tlADAUnspecified

PROC_EXIT:
        Exit Sub

PROC_ERR:
        ErrorManager.Append(Err, "OrderedLayoutPage.i2dtApplyToSpecifiedPeriodTo_DateTimeChanged")
        ErrorManager.Show("Ordered Layout", CType(-1, MsgBoxStyle), False)
        Resume PROC_EXIT

    End Sub


    Private Sub optApplyToEntireChart_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optApplyToEntireChart.CheckedChanged
        Dim eventSenderRadioButton As System.Windows.Forms.RadioButton = CType(eventSender, System.Windows.Forms.RadioButton)
        ' CheckedChanged also fires for the option being unchecked; only the newly checked option
        ' reacts, so each switch is handled once.
        If eventSenderRadioButton.Checked Then
            On Error GoTo PROC_ERR

            SetChanged(True)
            SetAccessAndControlColours()

PROC_EXIT:
            Exit Sub

PROC_ERR:
            ErrorManager.Append(Err, "OrderedLayoutPage.optApplyToEntireChart_Click")
            ErrorManager.Show("Ordered Layout", CType(-1, MsgBoxStyle), False)
            Resume PROC_EXIT

        End If
    End Sub

    Private Sub optApplyToSelection_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optApplyToSelection.CheckedChanged
        Dim eventSenderRadioButton As System.Windows.Forms.RadioButton = CType(eventSender, System.Windows.Forms.RadioButton)
        If eventSenderRadioButton.Checked Then
            On Error GoTo PROC_ERR

            SetChanged(True)
            SetAccessAndControlColours()

PROC_EXIT:
            Exit Sub

PROC_ERR:
            ErrorManager.Append(Err, "OrderedLayoutPage.optApplyToSelection_Click")
            ErrorManager.Show("Ordered Layout", CType(-1, MsgBoxStyle), False)
            Resume PROC_EXIT

        End If
    End Sub


    Private Sub optApplyToSpecifiedPeriod_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optApplyToSpecifiedPeriod.CheckedChanged
        Dim eventSenderRadioButton As System.Windows.Forms.RadioButton = CType(eventSender, System.Windows.Forms.RadioButton)
        If eventSenderRadioButton.Checked Then
            On Error GoTo PROC_ERR

            SetChanged(True)
            SetAccessAndControlColours()

PROC_EXIT:
            Exit Sub

PROC_ERR:
            ErrorManager.Append(Err, "OrderedLayoutPage.optApplyToSpecifiedPeriod_Click")
            ErrorManager.Show("Ordered Layout", CType(-1, MsgBoxStyle), False)
            Resume PROC_EXIT

        End If
    End Sub


    ''' <summary>
    ''' One of two TextChanged handlers on this box: this one validates the value and the other
    ''' marks the page dirty.
    ''' </summary>
    Private Sub txtSeparateItemsBy_TextChanged2(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtSeparateItemsBy.TextChanged

        Dim tbThisTextbox As i2.Windows.Forms.TextBox
        Dim bIsValid As Boolean
        Dim dMaxValue As Double
        Dim sTag As String
        Dim sText As String
        tbThisTextbox = CType(eventSender, i2.Windows.Forms.TextBox)

        On Error GoTo PROC_ERR

        bIsValid = False
        dMaxValue = 0
        sTag = CType(tbThisTextbox.Tag, String)
        sText = tbThisTextbox.Text

        ' Valid only if the text parses as a measurement, the value is within the range for the
        ' tag "ItemSeparation", and the raw text is a plain number with at most two decimals; for
        ' example 2.125 rounds to two decimals and no longer equals itself, so it is rejected.
        If (PlugInLibHelper.Translator.FromMeasurementString(sText, dMaxValue)) Then
            If NumericValueIsInRange(sTag, dMaxValue) Then
                On Error Resume Next
                dMaxValue = CDbl(sText)
                If (Err.Number = 0) Then
                    If (CDbl(Format(dMaxValue, "#.00")) = dMaxValue) Then
                        bIsValid = True
                    End If
                End If
            End If
        End If

        ' An invalid separation also disables the date pickers, even when the specified-period
        ' option is checked.
        Me.i2dtApplyToSpecifiedPeriodFrom.Enabled = bIsValid And Me.optApplyToSpecifiedPeriod.Checked
        Me.i2dtApplyToSpecifiedPeriodTo.Enabled = bIsValid And Me.optApplyToSpecifiedPeriod.Checked

        ' Setting Valid drives the validator's error colour and is read by the Validating handler.
        tbThisTextbox.Validator.Valid = bIsValid

        Exit Sub

PROC_ERR:
        ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.ValidateTextBoxValue")
        Exit Sub

    End Sub

    Private Sub txtSeparateItemsBy_Validating(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtSeparateItemsBy.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim tbThisTextbox As i2.Windows.Forms.TextBox
        tbThisTextbox = CType(eventSender, i2.Windows.Forms.TextBox)
        ' Cancelling Validating keeps focus in the textbox while its value is invalid.
        Cancel = Not (tbThisTextbox.Validator.Valid)
        eventArgs.Cancel = Cancel
    End Sub


    Private Sub txtSeparateItemsBy_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSeparateItemsBy.TextChanged
        On Error GoTo PROC_ERR

        ' Any edit, valid or not, marks the page dirty, and Apply then rejects an invalid value.
        SetChanged(True)

PROC_EXIT:
        Exit Sub

PROC_ERR:
        ErrorManager.Append(Err, "OrderedLayoutPage.txtSeparateItemsBy_TextChanged")
        ErrorManager.Show("Ordered Layout", CType(-1, MsgBoxStyle), False)
        Resume PROC_EXIT

    End Sub

End Class

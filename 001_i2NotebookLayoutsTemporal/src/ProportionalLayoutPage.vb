' Property page that edits a proportional temporal layout control. The host hands over the control
' through the Control property, which calls PropertyPage_Activate to copy the layout's width,
' timescale, apply-to and period settings into the form. Activate also measures the chart items to
' work out widths for the entire chart, the selection and the specified period, and
' SetSpecifyWidthCaption shows the one that matches the chosen apply-to option in user units.
' While fbSettingUpPage is True, SetChanged and SetAccessAndControlColours do nothing, so filling
' the form does not mark it dirty. As the user edits, event handlers mark the page dirty and
' refresh enablement and the caption; Apply validates the width and, for a specified period,
' converts both dates to UTC before writing everything back to the layout control.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Imports i2.Windows.Forms

''' <summary>
''' Exposed to COM under a fixed GUID; ClassInterfaceType.None generates no class interface, so COM
''' clients reach the page only through the interfaces it implements, such as Ii2PropertyPage.
''' </summary>
<System.Runtime.InteropServices.Guid("29C4FFD6-28D6-4C95-8DEF-A666763F5B70"), System.Runtime.InteropServices.ComVisible(True), System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)> _
Public Class ProportionalLayoutPage
	Inherits i2.Notebook.Support.UserControlPlugin
    Implements Interop.cyriRo.Ii2PropertyPage

    '---------------------------------------------------------------
    'Property page for modifying the common properties of the
    'proportional layout control
    '
    '---------------------------------------------------------------
	Private Const helpFileWTH As String = "anbcs.hlp"
    ''' <summary>
    ''' Layout control being edited; it is assigned only by the Control property setter, which then
    ''' calls PropertyPage_Activate, and Apply and the setup code use it without a Nothing check.
    ''' </summary>
    Private foProportionalLayoutControl As ProportionalLayout
    ''' <summary>
    ''' True while PropertyPage_Activate fills the controls; SetChanged and
    ''' SetAccessAndControlColours return without effect while it is set, so events raised by
    ''' programmatic changes neither mark the page dirty nor change enablement.
    ''' </summary>
    Private fbSettingUpPage As Boolean
    ''' <summary>
    ''' Widths are in soft pixels, since SoftPixelToUser converts them for display: entire chart,
    ''' selection and specified period, each worked out in PropertyPage_Activate and each including
    ''' flExtraWidth.
    ''' </summary>
    Private fdEntireChartWidth As Double
    Private fdSelectionWidth As Double
    ''' <summary>
    ''' Recomputed by SetSpecifyWidthCaption whenever the period dates or the specified period
    ''' option change; set to 0 there when the date range fails validation.
    ''' </summary>
    Private fdSpecifiedPeriodWidth As Double
	''' <summary>
	''' Chart of the layout control, cached in Activate; Apply skips UTC conversion of the period
	''' dates when it is Nothing.
	''' </summary>
	Private foChart As Interop.cyriRo.LNChart
	''' <summary>
	''' Tells GetUTCDateFromChartDate in Apply how to resolve an ambiguous chart-local From/To date;
	''' loaded from the layout in Activate, reset to unspecified when the user changes the matching
	''' picker, and written back to the layout on Apply.
	''' </summary>
	Private feAmbiguousFromDateAction As i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum
	Private feAmbiguousToDateAction As i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum

    'Any allowance for unconnected links and linkages that have no nodes associated
    Private flExtraWidth As Integer

    'Date format to be used for date time pickers within this page.  Cached so not retreived every time
    'anything changes
    Private fsDateFormat As String

    ''' <summary>
    ''' Dirty flag reported through IsPageDirty; set by SetChanged on edits, forced True when Apply
    ''' rejects input, and cleared by a successful Apply.
    ''' </summary>
    Private m_isDirty As Boolean

	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		' Runs after InitializeComponent because it sets captions, formats, fonts and validators
		' on the designer-created controls.
		Call SetUpPropertyPage()
	End Sub

    Private Sub SetUpPropertyPage()

        '---------------------------------------------------------------
        'Set up display objects, help, captions etc
        '
        '---------------------------------------------------------------
		Dim liColour As Integer
		Dim lsMeasureWord As String

		With PlugInLibHelper.Translator
			'Check if we have to mirror the contents of the form.
			If .RightToLeft Then
				' Mirror the page layout when the translator reports a right-to-left language.
				Me.Mirrored = True
			End If
            '
            Me.Text = .Translate("Proportional")
			'
			lsMeasureWord = .MeasureWord
			' Label beside the width box shows the translator's measure word.
			lblWidthUnits.Text = lsMeasureWord
			'
			Call PopulateTimescalesCombo(cboWidthSpecifyTimescale, True)
			'
			fsDateFormat = GetDateTimeFormat
			' Cached format goes onto both pickers now; SetAccessAndControlColours later reapplies
			' it or blanks it as each picker is enabled or disabled.
			i2dtApplyToSpecifiedPeriodFrom.Format = fsDateFormat
			i2dtApplyToSpecifiedPeriodTo.Format = fsDateFormat
			'
			hlpWTH.HelpFile = PlugInLibHelper.Options.BaseFolder & helpFileWTH
			'
			Call i2.Notebook.Internal.CommonFunctions.SetControlFontsToSystemFont(Me.Controls)
			'
			txtWidthSpecifyWidth.Tag = "SpecifiedWidth"
			' Translates the captions of the page's controls through the plug-in translator.
			Call i2.Notebook.Internal.TranslationHelper.TranslateControls(PlugInLibHelper.Translator, Me.Controls)
			'
            Try
                ' If reading the error colour option throws, fall back to red; ToOle keeps both
                ' branches in the same OLE colour integer form, which FromOle turns back into a
                ' Color for the validator.
                liColour = PlugInLibHelper.Options.ErrorColour
            Catch e As Exception
                liColour = System.Drawing.ColorTranslator.ToOle(Color.Red)
            End Try
			txtWidthSpecifyWidth.Validator.ValidationColor = ColorTranslator.FromOle(liColour)
		End With

	End Sub

	''' <summary>
	''' Enables every option button, then enables the width text box, the timescale combo and the
	''' two period pickers only when their own option is checked. On Error Resume Next lets it carry
	''' on past any control that fails. It does nothing while fbSettingUpPage is True, which is why
	''' PropertyPage_Activate clears the flag before calling it.
	''' </summary>
	Private Sub SetAccessAndControlColours()

		'------------------------------------------------------------------
		'Sets the enabled state for all other controls on the property page
		'and if appropriate the control's background colours.  Format things
		'so they can be read.
		'
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		'N.B. Do not change forecolour because it crashes i2TBC!
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		'
		'------------------------------------------------------------------
		On Error Resume Next
        '


        If fbSettingUpPage Then Exit Sub

        optWidthMinimise.Enabled = True
        optWidthSpecifyWidth.Enabled = True
        optWidthSpecifyTimescale.Enabled = True

        ' Width box and timescale combo each follow their own option button.
        txtWidthSpecifyWidth.Enabled = optWidthSpecifyWidth.Checked
        cboWidthSpecifyTimescale.Enabled = optWidthSpecifyTimescale.Checked

        optApplyToEntireChart.Enabled = True
        optApplyToSelection.Enabled = True
        optApplyToSpecifiedPeriod.Enabled = True

        ' Both pickers follow the specified period option together.
        i2dtApplyToSpecifiedPeriodFrom.Enabled = optApplyToSpecifiedPeriod.Checked
        i2dtApplyToSpecifiedPeriodTo.Enabled = optApplyToSpecifiedPeriod.Checked

        'Set format of date pair
        If i2dtApplyToSpecifiedPeriodFrom.Enabled Then
            ' An enabled picker shows dates in the cached fsDateFormat; the Else branch gives a
            ' disabled picker an empty format.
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
	''' Records a change in m_isDirty unless PropertyPage_Activate is filling the page. Callers pass
	''' True; errors are re-raised to the caller's own handler under this method's name.
	''' </summary>
	Private Sub SetChanged(ByVal pbChanged As Boolean)

		'---------------------------------------------------------------
		'Sets whether the property page has been changed
		'
		'---------------------------------------------------------------
		On Error GoTo SetChanged_Error

		If Not fbSettingUpPage Then
			m_isDirty = pbChanged
		End If

		Exit Sub

SetChanged_Error: 
		ErrorManager.ReRaise(Err, "ProportionalLayoutPage.SetChanged")
	End Sub

	''' <summary>
	''' Picks the soft-pixel width that the chosen apply-to option covers and shows it in
	''' lblChangeWidthFrom, in user measurement rounded to one decimal place. Entire chart and
	''' selection reuse widths from PropertyPage_Activate; the specified period is measured afresh
	''' from the current picker dates, so it follows edits made after activation.
	''' </summary>
	Private Sub SetSpecifyWidthCaption(ByVal peSelectedApplyToOption As i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum)

        '---------------------------------------------------------------
        'Set up specify widths
        '
        '---------------------------------------------------------------
		On Error GoTo SetSpecifyWidthCaption_Error

		Dim ldWidth As Double
		Dim ldNewWidth As Double
		Dim ldFromDate As Date
		Dim ldToDate As Date
		Dim lsCaption As String

		Select Case peSelectedApplyToOption
			Case i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptSelection
				' Selection width was fixed in PropertyPage_Activate, so it reflects the selection
				' as it was at that time.
				ldWidth = fdSelectionWidth
			Case i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptSpecifiedPeriod
				ldFromDate = i2dtApplyToSpecifiedPeriodFrom.DateTime
				ldToDate = i2dtApplyToSpecifiedPeriodTo.DateTime

				' A range that fails validation gives a period width of 0, so the caption then
				' shows only flExtraWidth.
				If ValidateDateRangeWithMessage(ldFromDate, ldToDate, True) Then
					' Measured from the picker values as displayed, which are chart-local dates,
					' not UTC.
					fdSpecifiedPeriodWidth = WidthOfDateRangeOnChart(foChart, i2dtApplyToSpecifiedPeriodFrom.DateTime, i2dtApplyToSpecifiedPeriodTo.DateTime)
				Else
					fdSpecifiedPeriodWidth = 0
				End If
				'add extra width
				ldWidth = fdSpecifiedPeriodWidth + flExtraWidth
			Case Else
				' Entire chart, and any unexpected option value, use the whole chart width.
				ldWidth = fdEntireChartWidth
		End Select

		'Convert to user
		ldNewWidth = PlugInLibHelper.Translator.SoftPixelToUser(ldWidth)
		
		'Change to measurement
		ldNewWidth = PlugInLibHelper.Translator.Measurement(ldNewWidth)
		
		'Round to 1 d.p.
		ldNewWidth = CInt(ldNewWidth * 10) / 10
		
		'Generate caption
		lsCaption = PlugInLibHelper.Translator.IntlFormat("From %d To", ldNewWidth)
		' CInt rounds half to even, so 12.34 becomes 12.3 and 12.25 becomes 12.2 before IntlFormat
		' puts the number into the translated caption.
		lblChangeWidthFrom.Text = lsCaption

		Exit Sub

SetSpecifyWidthCaption_Error: 
		ErrorManager.ReRaise(Err, "ProportionalLayoutPage.SetSpecifyWidthCaption")
	End Sub

	''' <summary>
	''' Copies the layout control's settings into the form and computes the widths that the caption
	''' needs. fbSettingUpPage stays True throughout, so change events raised by setting controls
	''' neither mark the page dirty nor alter enablement; SetAccessAndControlColours runs once at
	''' the end with the flag cleared. On error the message is shown and Resume Next continues with
	''' the statement after the failing one, so setup goes as far as it can.
	''' </summary>
	Private Sub PropertyPage_Activate()

		'---------------------------------------------------------------
		'Set up form objects
		'
		'---------------------------------------------------------------
		On Error GoTo PropertyPage_Activate_Error

		' Declared Object so GetFirstAndLastDatesFromChart can fill them. They are read as dates
		' only when lbDatesFound comes back True.
		Dim ldLeftmostDate As Object
		Dim ldRightmostDate As Object
		Dim lbValidated As Boolean
		Dim ldPeriodLeftDate As Date
		Dim ldPeriodRightDate As Date
		Dim lbAllItemsAreUndated As Boolean
		Dim lbDatesFound As Boolean
		Dim leApplyToOptions As i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum
		Dim leSpecifiedTimescale As i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum
		Dim liChartWidth As Integer
		Dim ldValidatedWidth As Double
		Dim loChartInfo As i2ChartInfo

        '
        ldLeftmostDate = vbNullString
        ' Both start as empty strings and take dates only if GetFirstAndLastDatesFromChart reports
        ' that it found some.
        ldRightmostDate = vbNullString
        '
        fbSettingUpPage = True
        '
        ' set up values based on control configuration
        With foProportionalLayoutControl
            '
            Select Case .WidthSetting
                Case i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlWidthOptionsEnum.i2tlWidMinimise
                    optWidthMinimise.Checked = True
                Case i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlWidthOptionsEnum.i2tlWidSpecifyWidth
                    optWidthSpecifyWidth.Checked = True
                Case i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlWidthOptionsEnum.i2tlWidSpecifyTimescale
                    optWidthSpecifyTimescale.Checked = True
                ' An unknown width setting falls back to minimise; the apply-to Select below falls
                ' back to entire chart the same way.
                Case Else
                    optWidthMinimise.Checked = True
            End Select
            '
            leSpecifiedTimescale = .SpecifiedTimescale
            '
            SelectTimescaleInCombo(cboWidthSpecifyTimescale, leSpecifiedTimescale)
            '
            leApplyToOptions = .ApplyTo
            Select Case leApplyToOptions
                Case i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptEntireChart
                    optApplyToEntireChart.Checked = True
                Case i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptSelection
                    optApplyToSelection.Checked = True
                Case i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptSpecifiedPeriod
                    optApplyToSpecifiedPeriod.Checked = True
                Case Else
                    optApplyToEntireChart.Checked = True
            End Select
            '
            foChart = foProportionalLayoutControl.Chart
            loChartInfo = GetChartInfo(foChart)
            'Get leftmost and rightmost dates for entire chart
            ldPeriodLeftDate = Now
            ldPeriodRightDate = Now
            lbAllItemsAreUndated = True
            ' A stored specified period takes priority; otherwise the dated range of the chart's
            ' items seeds the pickers, and a chart with no items or no dates keeps the
            ' current-time default.
            If optApplyToSpecifiedPeriod.Checked Then
                'Get date for specified period controls
                lbAllItemsAreUndated = False
                ldPeriodLeftDate = foProportionalLayoutControl.SpecifiedPeriodFrom
                ldPeriodRightDate = foProportionalLayoutControl.SpecifiedPeriodTo
            Else
                'Get date from chart.  Can result in ambiguous dates.
                If loChartInfo.Items.All.Count > 0 Then
                    Call GetFirstAndLastDatesFromChart(foChart, ldLeftmostDate, ldRightmostDate, lbDatesFound)
                    If lbDatesFound Then
                        lbAllItemsAreUndated = False
                        ldPeriodLeftDate = ldLeftmostDate
                        ldPeriodRightDate = ldRightmostDate
                    End If
                End If
            End If

            ' Stored and chart-derived dates are converted from UTC into the chart's time zone for
            ' display; Apply converts edits back with GetUTCDateFromChartDate.
            If Not lbAllItemsAreUndated Then
                If foChart IsNot Nothing Then
                    ldPeriodLeftDate = GetChartDateFromUTCDate(foChart.TimeZone, ldPeriodLeftDate)
                    ldPeriodRightDate = GetChartDateFromUTCDate(foChart.TimeZone, ldPeriodRightDate)
                End If
            End If

            ' Assigning the pickers can raise DateTimeChanged; its SetChanged call is ignored
            ' during setup, but it also resets the ambiguous date actions, which is why those are
            ' read from the layout only after this point.
            i2dtApplyToSpecifiedPeriodFrom.DateTime = ldPeriodLeftDate
            i2dtApplyToSpecifiedPeriodTo.DateTime = ldPeriodRightDate
            'Give a 'bit of space' as well as the text and connecting link
            flExtraWidth = (loChartInfo.Items.All.LeftItem.X - loChartInfo.Items.All.LeftItem.Extent.Left_Renamed) + (loChartInfo.Items.All.RightItem.Extent.Right_Renamed - loChartInfo.Items.All.RightItem.X)
            ' always use the bounds of the chart contents as the basis for width calcs
            fdEntireChartWidth = (loChartInfo.Items.All.RightItem.X - loChartInfo.Items.All.LeftItem.X) + flExtraWidth
            ' For example, a left item at X 100 with extent left 80 and a right item at X 500 with
            ' extent right 530 give flExtraWidth (100-80)+(530-500) = 50 and entire width
            ' (500-100)+50 = 450. The selection width adds the same flExtraWidth, measured from
            ' all items, to the span between the selected items.
            fdSelectionWidth = (loChartInfo.Items.Selected.RightItem.X - loChartInfo.Items.Selected.LeftItem.X) + flExtraWidth
            ' Measured between the displayed chart-local dates and including flExtraWidth;
            ' SetSpecifyWidthCaption later recomputes it without the extra and adds flExtraWidth
            ' itself.
            fdSpecifiedPeriodWidth = WidthOfDateRangeOnChart(foChart, ldPeriodLeftDate, ldPeriodRightDate) + flExtraWidth
            '
            If optWidthSpecifyWidth.Checked Then
                ' Stored SpecifiedWidth is imperial, and the extra parentheses pass it by value.
                ' With any other width option the box is seeded from the entire chart width,
                ' converted implicitly to whole soft pixels.
                liChartWidth = PlugInLibHelper.Translator.ImperialToSoftPixel((.SpecifiedWidth))
            Else
                'assume that entire chart is OK
                liChartWidth = fdEntireChartWidth
            End If
            '
            ldValidatedWidth = PlugInLibHelper.Translator.SoftPixelToUser(liChartWidth)
            'Round to 1 d.p.
            ldValidatedWidth = CInt(ldValidatedWidth * 10) / 10
            txtWidthSpecifyWidth.Text = PlugInLibHelper.Translator.IntlFormat("%d", ldValidatedWidth)
            '
            ' check for a suitable min. value here
            ValidateTextBoxValue(txtWidthSpecifyWidth, lbValidated, ldValidatedWidth)
            ' If the seeded width fails validation, the box falls back to one imperial unit
            ' expressed in user units; CInt makes that a whole number first, so a converted 2.6
            ' shows as 3.
            If Not lbValidated Then
                'set the width to a default
                ldValidatedWidth = CInt(PlugInLibHelper.Translator.ImperialToUser(1))
                'Round to 1 d.p.
                ldValidatedWidth = CInt(ldValidatedWidth * 10) / 10
                txtWidthSpecifyWidth.Text = PlugInLibHelper.Translator.IntlFormat("%d", ldValidatedWidth)
            End If
            '
			Call SetSpecifyWidthCaption(leApplyToOptions)

			feAmbiguousFromDateAction = foProportionalLayoutControl.AmbiguousFromDateAction
			feAmbiguousToDateAction = foProportionalLayoutControl.AmbiguousToDateAction
		End With

		fbSettingUpPage = False
		' The flag is cleared first because SetAccessAndControlColours does nothing while it is
		' set.
		Call SetAccessAndControlColours()
		fbSettingUpPage = False

		Exit Sub

PropertyPage_Activate_Error:
		ErrorManager.Append(Err, "ProportionalLayoutPage.PropertyPage_SelectionChanged")
		ErrorManager.Show("Proportional Layout", CType(-1, MsgBoxStyle), False)
		Resume Next

	End Sub

	' -- Ii2PropertyPage -- '
    Public ReadOnly Property IsPageDirty() As Boolean Implements Interop.cyriRo.Ii2PropertyPage.IsPageDirty
        Get
            Return m_isDirty
        End Get
    End Property
    ''' <summary>
    ''' Host's entry point: assigning the layout control casts it to ProportionalLayout, so an
    ''' object of another type throws InvalidCastException, and then fills the page from it at once.
    ''' </summary>
    Public WriteOnly Property Control() As Object Implements Interop.cyriRo.Ii2PropertyPage.Control
        Set(ByVal Value As Object)
            foProportionalLayoutControl = CType(Value, ProportionalLayout)
            PropertyPage_Activate()
        End Set
    End Property
    ''' <summary>
    ''' Translated with the same key as the page's own Text in SetUpPropertyPage.
    ''' </summary>
    Public ReadOnly Property Title() As String Implements Interop.cyriRo.Ii2PropertyPage.Title
        Get
            Title = PlugInLibHelper.Translator.Translate("Proportional")
        End Get
    End Property

    ''' <summary>
    ''' Returns True only when the width and, for a specified period, both dates pass validation and
    ''' every setting has been written to the layout. Any validation rejection writes nothing to the
    ''' layout, sets m_isDirty so the host still sees pending changes, and returns the default
    ''' False. The width box is validated whichever width option is checked.
    ''' </summary>
    Private Shadows Function Apply() As Boolean Implements Interop.cyriRo.Ii2PropertyPage.Apply
        '---------------------------------------------------------------
        'Apply changes
        '
        '---------------------------------------------------------------
        On Error GoTo PropertyPage_ApplyChanges_Error

        Dim lbValidated As Boolean
        Dim liWidth As Double
        Dim ldValidatedWidth As Double
        Dim ldFromDate As DateTime
        Dim ldToDate As DateTime
        Dim loFirstPeriodDate As Object
        Dim loSecondPeriodDate As Object
        Dim lbDateIsValid As Boolean

        ValidateTextBoxValue(txtWidthSpecifyWidth, lbValidated, ldValidatedWidth)
        If Not lbValidated Then
            ' need to set dirty flag here
            '
            m_isDirty = True

            'Select the error text for the user
            txtWidthSpecifyWidth.SelectionStart = 0
            txtWidthSpecifyWidth.SelectionLength = Len(txtWidthSpecifyWidth.Text)
            '
            If txtWidthSpecifyWidth.Enabled Then
                ' A disabled box cannot take focus, so focus moves there only when the box is
                ' enabled.
                txtWidthSpecifyWidth.Focus()
            End If
        Else
            ldFromDate = i2dtApplyToSpecifiedPeriodFrom.DateTime
            ldToDate = i2dtApplyToSpecifiedPeriodTo.DateTime
            '
            If optApplyToSpecifiedPeriod.Checked Then

                ' Without a chart the picker values are used as they are, with no time zone
                ' conversion.
                If foChart Is Nothing Then
                    loFirstPeriodDate = ldFromDate
                    loSecondPeriodDate = ldToDate
                Else
                    'Calculate new UTC values for start and end dates.
                    'Convert user entered potentially ambiguous chart date to UTC date.
                    GetUTCDateFromChartDate(foChart.TimeZone, ldFromDate, feAmbiguousFromDateAction, loFirstPeriodDate, lbDateIsValid)

                    ' GetUTCDateFromChartDate reports failure through lbDateIsValid, resolving
                    ' ambiguity with feAmbiguousFromDateAction; on failure Apply stops before
                    ' writing anything to the layout.
                    If Not lbDateIsValid Then
                        'Mark property page as dirty so that user can have
                        'another go to put something there.
                        m_isDirty = True
                        If i2dtApplyToSpecifiedPeriodFrom.Enabled Then
                            'Set focus to control
                            i2dtApplyToSpecifiedPeriodFrom.Focus()
                        End If
                        Exit Function
                    End If

                    'Convert user entered potentially ambiguous chart date to UTC date.
                    GetUTCDateFromChartDate(foChart.TimeZone, ldToDate, feAmbiguousToDateAction, loSecondPeriodDate, lbDateIsValid)

                    ' Same check for the To date, using its own ambiguity action.
                    If Not lbDateIsValid Then
                        'Mark property page as dirty so that user can have
                        'another go to put something there.
                        m_isDirty = True
                        If i2dtApplyToSpecifiedPeriodTo.Enabled Then
                            'Set focus to control
                            i2dtApplyToSpecifiedPeriodTo.Focus()
                        End If
                        Exit Function
                    End If
                End If

                ' The range is checked on the converted UTC values, or on the raw picker dates
                ' when there is no chart.
                If Not ValidateDateRangeWithMessage(CDate(loFirstPeriodDate), CDate(loSecondPeriodDate), False) Then
                    'Mark property page as dirty so that user can have
                    'another go to put something there.
                    m_isDirty = True

                    If i2dtApplyToSpecifiedPeriodFrom.Enabled Then
                        'Set focus to control
                        i2dtApplyToSpecifiedPeriodFrom.Focus()
                    End If
                    Exit Function
                End If
            End If

            ' If no width option were checked, WidthSetting would keep its previous value.
            If optWidthMinimise.Checked Then
                foProportionalLayoutControl.WidthSetting = i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlWidthOptionsEnum.i2tlWidMinimise
            ElseIf optWidthSpecifyWidth.Checked Then
                foProportionalLayoutControl.WidthSetting = i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlWidthOptionsEnum.i2tlWidSpecifyWidth
            ElseIf optWidthSpecifyTimescale.Checked Then
                foProportionalLayoutControl.WidthSetting = i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlWidthOptionsEnum.i2tlWidSpecifyTimescale
            End If

            With foProportionalLayoutControl
                ' convert to imperial before storing
                liWidth = PlugInLibHelper.Translator.UserToImperial(ldValidatedWidth)
                .SpecifiedWidth = liWidth
                ' The selected combo item's Tag is read as the timescale enum's integer value.
                .SpecifiedTimescale = CType(CInt(cboWidthSpecifyTimescale.Items(cboWidthSpecifyTimescale.SelectedIndex).Tag), i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum)
                '
                If optApplyToEntireChart.Checked Then
                    .ApplyTo = i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptEntireChart
                ElseIf optApplyToSelection.Checked Then
                    .ApplyTo = i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptSelection
                ElseIf optApplyToSpecifiedPeriod.Checked Then
                    .ApplyTo = i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptSpecifiedPeriod
                End If
                '
                .SpecifiedPeriodFrom = CDate(loFirstPeriodDate)
                .SpecifiedPeriodTo = CDate(loSecondPeriodDate)
                .AmbiguousFromDateAction = feAmbiguousFromDateAction
                .AmbiguousToDateAction = feAmbiguousToDateAction
            End With

            ' Clearing the flag and returning True tell the host that nothing is left to apply.
            m_isDirty = False
            Apply = True
        End If

        Exit Function

PropertyPage_ApplyChanges_Error:
        ErrorManager.Append(Err, "ProportionalLayoutPage.PropertyPage_ApplyChanges")
        ErrorManager.Show("Proportional Layout", CType(-1, MsgBoxStyle), False)
    End Function

	''' <summary>
	''' Sets ChartInfoRefreshNeeded when the page terminates; the page itself reads chart info only
	''' through GetChartInfo in PropertyPage_Activate.
	''' </summary>
	Private Sub PropertyPage_Terminate()
		On Error GoTo PropertyPage_Terminate_Error

		ChartInfoRefreshNeeded = True

		Exit Sub

PropertyPage_Terminate_Error:
		ErrorManager.Append(Err, "ProportionalLayoutPage.PropertyPage_Terminate")
		ErrorManager.Show("Proportional Layout", CType(-1, MsgBoxStyle), False)
	End Sub

	''' <summary>
	''' Typing in the timescale combo and picking from its list, handled below, both mark the page
	''' dirty.
	''' </summary>
	Private Sub cboWidthSpecifyTimescale_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboWidthSpecifyTimescale.TextChanged
		'---------------------------------------------------------------
		'A new timescale has been selected
		'
		'---------------------------------------------------------------
		On Error GoTo cboWidthSpecifyTimescale_Change_Error

		Call SetChanged(True)

		Exit Sub

cboWidthSpecifyTimescale_Change_Error: 
		ErrorManager.Append(Err, "ProportionalLayoutPage.cboWidthSpecifyTimescale_Change")
		ErrorManager.Show("Proportional Layout", CType(-1, MsgBoxStyle), False)
	End Sub

	Private Sub cboWidthSpecifyTimescale_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboWidthSpecifyTimescale.SelectedIndexChanged
		'---------------------------------------------------------------
		'A new timescale has been selected
		'
		'---------------------------------------------------------------
		On Error GoTo cboWidthSpecifyTimescale_Click_Error

		Call SetChanged(True)

		Exit Sub

cboWidthSpecifyTimescale_Click_Error: 
		ErrorManager.Append(Err, "ProportionalLayoutPage.cboWidthSpecifyTimescale_Click")
		ErrorManager.Show("Proportional Layout", CType(-1, MsgBoxStyle), False)
	End Sub

	''' <summary>
	''' Besides marking the page dirty, recomputes the caption as for a specified period and drops
	''' the stored ambiguity action, because that action belonged to the earlier From date; Apply
	''' then resolves the new date with the unspecified action.
	''' </summary>
	Private Sub i2dtApplyToSpecifiedPeriodFrom_DateTimeChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles i2dtApplyToSpecifiedPeriodFrom.DateTimeChanged
		'
		'-----------------------------------------------------------------------------------------
		'Set ambiguous date action to unspecified when user changes date
		'in the specified period from date time picker.
		'
		'-----------------------------------------------------------------------------------------
		On Error GoTo i2dtApplyToSpecifiedPeriodFrom_DateTimeChanged_Error

		Call SetChanged(True)
		Call SetSpecifyWidthCaption(i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptSpecifiedPeriod)

		feAmbiguousFromDateAction = i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum.i2tlADAUnspecified

		Exit Sub

i2dtApplyToSpecifiedPeriodFrom_DateTimeChanged_Error:
		ErrorManager.Append(Err, "ProportionalLayoutPage.i2dtApplyToSpecifiedPeriodFrom_DateTimeChanged")
		ErrorManager.Show("Proportional Layout", CType(-1, MsgBoxStyle), False)

	End Sub

	''' <summary>
	''' Mirror of the From handler, for the To picker and feAmbiguousToDateAction.
	''' </summary>
	Private Sub i2dtApplyToSpecifiedPeriodTo_DateTimeChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles i2dtApplyToSpecifiedPeriodTo.DateTimeChanged
		'
		'-----------------------------------------------------------------------------------------
		'Set ambiguous date action to unspecified when user changes date
		'in the specified period to date time picker.
		'
		'-----------------------------------------------------------------------------------------
		On Error GoTo i2dtApplyToSpecifiedPeriodTo_DateTimeChanged_Error

		Call SetChanged(True)
		Call SetSpecifyWidthCaption(i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptSpecifiedPeriod)

		feAmbiguousToDateAction = i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum.i2tlADAUnspecified

		Exit Sub

i2dtApplyToSpecifiedPeriodTo_DateTimeChanged_Error:
		ErrorManager.Append(Err, "ProportionalLayoutPage.i2dtApplyToSpecifiedPeriodTo_DateTimeChanged")
		ErrorManager.Show("Proportional Layout", CType(-1, MsgBoxStyle), False)
	End Sub

	''' <summary>
	''' CheckedChanged fires both for the button being cleared and for the one being set; acting
	''' only when Checked makes each switch run once, on the newly chosen option, updating
	''' enablement and the caption for it.
	''' </summary>
	Private Sub optApplyToEntireChart_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optApplyToEntireChart.CheckedChanged
		Dim eventVBSender As System.Windows.Forms.RadioButton = eventSender
		If eventVBSender.Checked Then
			'
			'---------------------------------------------------------------
			'Set new width caption based on change of apply to option
			'
			'---------------------------------------------------------------
			On Error GoTo optApplyToEntireChart_Click_Error

			Call SetChanged(True)
			Call SetAccessAndControlColours()
			Call SetSpecifyWidthCaption(i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptEntireChart)

			Exit Sub

optApplyToEntireChart_Click_Error: 
			ErrorManager.Append(Err, "ProportionalLayoutPage.optApplyToEntireChart_Click")
			ErrorManager.Show("Proportional Layout", CType(-1, MsgBoxStyle), False)
		End If
	End Sub

	''' <summary>
	''' Same pattern as the entire chart handler, with the caption showing the selection width.
	''' </summary>
	Private Sub optApplyToSelection_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optApplyToSelection.CheckedChanged
		Dim eventVBSender As System.Windows.Forms.RadioButton = eventSender
		If eventVBSender.Checked Then
			'
			'---------------------------------------------------------------
			'Set new width caption based on change of apply to option
			'
			'---------------------------------------------------------------
			On Error GoTo optApplyToSelection_Click_Error

			Call SetChanged(True)
			Call SetAccessAndControlColours()
			Call SetSpecifyWidthCaption(i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptSelection)

			Exit Sub

optApplyToSelection_Click_Error: 
			ErrorManager.Append(Err, "ProportionalLayoutPage.optApplyToSelection_Click")
			ErrorManager.Show("Proportional Layout", CType(-1, MsgBoxStyle), False)
		End If
	End Sub

	''' <summary>
	''' Same pattern; SetAccessAndControlColours also enables the period pickers, and the caption
	''' uses the period measured from them.
	''' </summary>
	Private Sub optApplyToSpecifiedPeriod_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optApplyToSpecifiedPeriod.CheckedChanged
		Dim eventVBSender As System.Windows.Forms.RadioButton = eventSender
		If eventVBSender.Checked Then
			'
			'---------------------------------------------------------------
			'Set new width caption based on change of apply to option
			'
			'---------------------------------------------------------------
			On Error GoTo optApplyToSpecifiedPeriod_Click_Error

			Call SetChanged(True)
			Call SetAccessAndControlColours()
			Call SetSpecifyWidthCaption(i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptSpecifiedPeriod)

			Exit Sub

optApplyToSpecifiedPeriod_Click_Error: 
			ErrorManager.Append(Err, "ProportionalLayoutPage.optApplyToSpecifiedPeriod_Click")
			ErrorManager.Show("Proportional Layout", CType(-1, MsgBoxStyle), False)
		End If
	End Sub

	''' <summary>
	''' Marks the page dirty; SetAccessAndControlColours then disables the width box and the
	''' timescale combo, since neither option is checked.
	''' </summary>
	Private Sub optWidthMinimise_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optWidthMinimise.CheckedChanged
		Dim eventVBSender As System.Windows.Forms.RadioButton = eventSender
		If eventVBSender.Checked Then
			'---------------------------------------------------------------
			'User selects minimise width
			'
			'---------------------------------------------------------------
			On Error GoTo optWidthMinimise_Click_Error

			Call SetChanged(True)
			Call SetAccessAndControlColours()

			Exit Sub

optWidthMinimise_Click_Error: 
			ErrorManager.Append(Err, "ProportionalLayoutPage.optWidthMinimise_Click")
			ErrorManager.Show("Proportional Layout", CType(-1, MsgBoxStyle), False)
		End If
	End Sub

	''' <summary>
	''' Marks the page dirty; SetAccessAndControlColours enables the timescale combo and disables
	''' the width box.
	''' </summary>
	Private Sub optWidthSpecifyTimescale_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optWidthSpecifyTimescale.CheckedChanged
		Dim eventVBSender As System.Windows.Forms.RadioButton = eventSender
		If eventVBSender.Checked Then
			'---------------------------------------------------------------
			'User selects to specify width from timescale
			'
			'---------------------------------------------------------------
			On Error GoTo optWidthSpecifyTimescale_Click_Error

			Call SetChanged(True)
			Call SetAccessAndControlColours()

			Exit Sub

optWidthSpecifyTimescale_Click_Error: 
			ErrorManager.Append(Err, "ProportionalLayoutPage.optWidthSpecifyTimescale_Click")
			ErrorManager.Show("Proportional Layout", CType(-1, MsgBoxStyle), False)
		End If
	End Sub

	''' <summary>
	''' Checking this option enables the width box. If the option is being cleared while the box's
	''' validator reports the text invalid, the option is checked again, so switching options cannot
	''' leave a bad width behind; that re-check raises this handler again in its Checked branch.
	''' </summary>
	Private Sub optWidthSpecifyWidth_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optWidthSpecifyWidth.CheckedChanged
		Dim eventVBSender As System.Windows.Forms.RadioButton = eventSender
		If eventVBSender.Checked Then
			'---------------------------------------------------------------
			'User selects to specify width
			'
			'---------------------------------------------------------------
			On Error GoTo optWidthSpecifyWidth_Click_Error

			Call SetChanged(True)
			Call SetAccessAndControlColours()

			Exit Sub

optWidthSpecifyWidth_Click_Error: 
			ErrorManager.Append(Err, "ProportionalLayoutPage.optWidthSpecifyWidth_Click")
			ErrorManager.Show("Proportional Layout", CType(-1, MsgBoxStyle), False)
		Else
			If Not txtWidthSpecifyWidth.Validator.Valid Then
				' reinstate
				optWidthSpecifyWidth.Checked = True
			End If
		End If
	End Sub

	''' <summary>
	''' Each keystroke marks the page dirty; the value itself is checked on Validating and again in
	''' Apply.
	''' </summary>
	Private Sub txtWidthSpecifyWidth_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWidthSpecifyWidth.TextChanged
		'---------------------------------------------------------------
		'User change a width specification
		'
		'---------------------------------------------------------------
		On Error GoTo txtWidthSpecifyWidth_TextChanged_Error

		Call SetChanged(True)

		Exit Sub

txtWidthSpecifyWidth_TextChanged_Error: 
		ErrorManager.Append(Err, "ProportionalLayoutPage.txtWidthSpecifyWidth_TextChanged")
		ErrorManager.Show("Proportional Layout", CType(-1, MsgBoxStyle), False)

	End Sub

	''' <summary>
	''' Cancelling Validating keeps focus in the width box while its validator reports the text
	''' invalid.
	''' </summary>
	Private Sub txtWidthSpecifyWidth_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtWidthSpecifyWidth.Validating
		e.Cancel = Not txtWidthSpecifyWidth.Validator.Valid
	End Sub
End Class

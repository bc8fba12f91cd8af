Option Strict Off
Option Explicit On

Imports Interop.PlginLib
Imports i2.Notebook.Internal

''' <summary>
''' The settings page of the Hierarchy layout: both separations, horizontal layout, added link
''' corners and where the roots come from (the selection, or the entities carrying an attribute).
''' </summary>
Partial Public Class HierarchyProperties
	Inherits i2.Notebook.Support.UserControlPlugin
	Implements Interop.cyriRo.Ii2PropertyPage

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
		SetupPropertyPage()
		CommonFunctions.SetControlFontsToSystemFont(Controls)
	End Sub

	Private Const PropertyPageCaption As String = "Hierarchy"

	Private m_HierarchyLayoutControl As HierarchyLayout
	'member to know when property page is dirty
	Private m_isDirty As Boolean
	Private m_rootChoose As RootChoose

	Private Sub SetupPropertyPage()
		On Error GoTo ErrHandler

		Mirrored = PluginHelper.Translator.RightToLeft
		txtHorizontalSep.Validator.ValidationColor = ColorTranslator.FromOle(plngApplicErrorColor)
		txtVerticalSep.Validator.ValidationColor = ColorTranslator.FromOle(plngApplicErrorColor)

		Text = PluginHelper.Translator.Translate(PropertyPageCaption)
		TranslationHelper.TranslateControls(PluginHelper.Translator, Controls)
		' Set after TranslateControls so the measurement word replaces the designer's placeholder.
		lblHorizontalUnits.Text = PluginHelper.Translator.MeasureWord
		lblVerticalUnits.Text = lblHorizontalUnits.Text
		Exit Sub

ErrHandler:
		RaiseInternalErrorMsg(Err.Number, Err.Description, "HierarchyProperties.SetupPropertyPage")
	End Sub

	Private Sub SetPropertyPageFromControl()
		On Error GoTo ErrHandler
		Dim attr As Ci2VBHAttribute7
		Dim i As Integer

		With PluginHelper.Translator
			txtHorizontalSep.Text = .Measurement(.ImperialToUser(m_HierarchyLayoutControl.HorizontalSep))
			txtVerticalSep.Text = .Measurement(.ImperialToUser(m_HierarchyLayoutControl.VerticalSep))
		End With
		chkLayoutHorizontally.Checked = m_HierarchyLayoutControl.LayoutHorizontally
		chkAddCorners.Checked = (m_HierarchyLayoutControl.AddCorners = 1)

		' The attributes of the chart as it is now, under their translated names; an automatic and
		' a plain attribute may share a name, so the item keeps the attribute itself.
		PluginHelper.Refresh()
		cboRootAttribute.Items.Clear()
		For i = 1 To PluginHelper.Attributes.Count
			attr = PluginHelper.Attributes.Item(i)
			cboRootAttribute.Items.Add(attr.TranslatedName).Tag = attr
			If attr.TranslatedName = m_HierarchyLayoutControl.RootAttribute And attr.Auto = m_HierarchyLayoutControl.RootIsAutoAttribute Then
				cboRootAttribute.SelectedItem = cboRootAttribute.Items(i - 1)
			End If
		Next

		SetRoot(m_HierarchyLayoutControl.Root)
		m_isDirty = False
		Exit Sub

ErrHandler:
		RaiseInternalErrorMsg(Err.Number, Err.Description, "HierarchyProperties.SetPropertyPageFromControl")
	End Sub

	Private Function SetControlFromPropertyPage() As Boolean
		On Error GoTo ErrHandler
		Dim horizontalSep As Double
		Dim verticalSep As Double
		Dim attr As Ci2VBHAttribute7

		' A failed check leaves the page dirty and the layout as it was.
		If Not ValidateTextBox(txtHorizontalSep) OrElse Not ValidateTextBox(txtVerticalSep) Then
			m_isDirty = True
			Return False
		End If
		If m_rootChoose = RootChoose.rcRootAttribute And cboRootAttribute.SelectedItem Is Nothing Then
			m_isDirty = True
			cboRootAttribute.Focus()
			Return False
		End If

		With PluginHelper.Translator
			.FromMeasurementString(txtHorizontalSep.Text, horizontalSep)
			.FromMeasurementString(txtVerticalSep.Text, verticalSep)
			m_HierarchyLayoutControl.HorizontalSep = .UserToImperial(horizontalSep)
			m_HierarchyLayoutControl.VerticalSep = .UserToImperial(verticalSep)
		End With
		m_HierarchyLayoutControl.LayoutHorizontally = chkLayoutHorizontally.Checked
		m_HierarchyLayoutControl.AddCorners = IIf(chkAddCorners.Checked, 1, 0)
		m_HierarchyLayoutControl.Root = m_rootChoose
		If m_rootChoose = RootChoose.rcRootAttribute Then
			attr = cboRootAttribute.SelectedItem.Tag
			m_HierarchyLayoutControl.RootAttribute = attr.TranslatedName
			m_HierarchyLayoutControl.RootIsAutoAttribute = attr.Auto
		End If
		Return True

ErrHandler:
		RaiseInternalErrorMsg(Err.Number, Err.Description, "HierarchyProperties.SetControlFromPropertyPage")
		Return False
	End Function

	' Any value other than rcRootAttribute is shown and stored as the selection.
	Private Sub SetRoot(ByVal root As RootChoose)
		If root = RootChoose.rcRootAttribute Then
			optRootAttribute.Checked = True
			m_rootChoose = RootChoose.rcRootAttribute
		Else
			optRootSelection.Checked = True
			m_rootChoose = RootChoose.rcRootSelection
		End If
		cboRootAttribute.Enabled = (m_rootChoose = RootChoose.rcRootAttribute)
	End Sub

	''' <summary>
	''' Accepted text is numeric and parses as a measurement above 0 that is below 100 once
	''' converted to imperial units, the range the layout keeps when it reads its settings.
	''' </summary>
	Private Function ValidateNumText(ByVal textBox As i2.Windows.Forms.TextBox) As Boolean
		On Error GoTo ErrHandler
		Dim value As Double

		If Len(textBox.Text) = 0 OrElse Not IsNumeric(textBox.Text) Then Return False
		If Not PluginHelper.Translator.FromMeasurementString(textBox.Text, value) Then Return False
		Return value > 0 And PluginHelper.Translator.UserToImperial(value) < MAX_SPACING

ErrHandler:
		Return False
	End Function

	Private Function ValidateTextBox(ByVal textBox As i2.Windows.Forms.TextBox) As Boolean
		ValidateTextBox = ValidateNumText(textBox)
		If Not ValidateTextBox Then
			'Select the text and set the focus to the field with the error.
			textBox.SelectionStart = 0
			textBox.SelectionLength = Len(textBox.Text)
			textBox.Focus()
		End If
	End Function

	Private Sub txtSep_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHorizontalSep.TextChanged, txtVerticalSep.TextChanged
		CType(sender, i2.Windows.Forms.TextBox).Validator.Valid = ValidateNumText(sender)
		m_isDirty = True
	End Sub

	Private Sub txtSep_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtHorizontalSep.Validating, txtVerticalSep.Validating
		' Focus stays in a box whose text is invalid.
		e.Cancel = Not CType(sender, i2.Windows.Forms.TextBox).Validator.Valid
	End Sub

	Private Sub chkOption_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLayoutHorizontally.Click, chkAddCorners.Click
		m_isDirty = True
	End Sub

	Private Sub optRootSelection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles optRootSelection.Click
		SetRoot(RootChoose.rcRootSelection)
		m_isDirty = True
	End Sub

	Private Sub optRootAttribute_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles optRootAttribute.Click
		SetRoot(RootChoose.rcRootAttribute)
		m_isDirty = True
	End Sub

	Private Sub cboRootAttribute_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRootAttribute.SelectedIndexChanged
		m_isDirty = True
	End Sub

	Public Function Apply() As Boolean Implements Interop.cyriRo.Ii2PropertyPage.Apply
		Apply = SetControlFromPropertyPage()
	End Function

	Public WriteOnly Property Control() As Object Implements Interop.cyriRo.Ii2PropertyPage.Control
		Set(ByVal Value As Object)
			' Setting the layout loads the page from it; Apply writes back to it.
			m_HierarchyLayoutControl = CType(Value, HierarchyLayout)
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
			Title = PluginHelper.Translator.Translate(PropertyPageCaption)
		End Get
	End Property

End Class

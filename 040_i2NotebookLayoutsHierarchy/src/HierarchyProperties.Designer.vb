Option Strict Off
Option Explicit On

<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None), System.Runtime.InteropServices.Guid("29C4FFDA-28D6-4C95-8DEF-A666763F5B70"), System.Runtime.InteropServices.ComVisible(True)> Partial Public Class HierarchyProperties
#Region "Windows Form Designer generated code "
	Inherits i2.Notebook.Support.UserControlPlugin

	'UserControl overrides dispose to clean up component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents fraSeparation As i2.Windows.Forms.GroupBox
	Friend WithEvents lblHorizontalSep As System.Windows.Forms.Label
	Friend WithEvents txtHorizontalSep As i2.Windows.Forms.TextBox
	Friend WithEvents lblHorizontalUnits As System.Windows.Forms.Label
	Friend WithEvents lblVerticalSep As System.Windows.Forms.Label
	Friend WithEvents txtVerticalSep As i2.Windows.Forms.TextBox
	Friend WithEvents lblVerticalUnits As System.Windows.Forms.Label
	Friend WithEvents fraOptions As i2.Windows.Forms.GroupBox
	Friend WithEvents chkLayoutHorizontally As System.Windows.Forms.CheckBox
	Friend WithEvents chkAddCorners As System.Windows.Forms.CheckBox
	Friend WithEvents fraRootEntity As i2.Windows.Forms.GroupBox
	Friend WithEvents optRootSelection As System.Windows.Forms.RadioButton
	Friend WithEvents optRootAttribute As System.Windows.Forms.RadioButton
	Friend WithEvents cboRootAttribute As i2.Windows.Forms.ComboBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.fraSeparation = New i2.Windows.Forms.GroupBox
		Me.lblHorizontalSep = New System.Windows.Forms.Label
		Me.txtHorizontalSep = New i2.Windows.Forms.TextBox
		Me.lblHorizontalUnits = New System.Windows.Forms.Label
		Me.lblVerticalSep = New System.Windows.Forms.Label
		Me.txtVerticalSep = New i2.Windows.Forms.TextBox
		Me.lblVerticalUnits = New System.Windows.Forms.Label
		Me.fraOptions = New i2.Windows.Forms.GroupBox
		Me.chkLayoutHorizontally = New System.Windows.Forms.CheckBox
		Me.chkAddCorners = New System.Windows.Forms.CheckBox
		Me.fraRootEntity = New i2.Windows.Forms.GroupBox
		Me.optRootSelection = New System.Windows.Forms.RadioButton
		Me.optRootAttribute = New System.Windows.Forms.RadioButton
		Me.cboRootAttribute = New i2.Windows.Forms.ComboBox
		Me.fraSeparation.SuspendLayout()
		Me.fraOptions.SuspendLayout()
		Me.fraRootEntity.SuspendLayout()
		Me.SuspendLayout()
		'
		'fraSeparation
		'
		Me.fraSeparation.Controls.Add(Me.lblHorizontalSep)
		Me.fraSeparation.Controls.Add(Me.txtHorizontalSep)
		Me.fraSeparation.Controls.Add(Me.lblHorizontalUnits)
		Me.fraSeparation.Controls.Add(Me.lblVerticalSep)
		Me.fraSeparation.Controls.Add(Me.txtVerticalSep)
		Me.fraSeparation.Controls.Add(Me.lblVerticalUnits)
		Me.fraSeparation.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.fraSeparation.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.fraSeparation.Location = New System.Drawing.Point(11, 7)
		Me.fraSeparation.Mirrored = False
		Me.fraSeparation.Name = "fraSeparation"
		Me.fraSeparation.Size = New System.Drawing.Size(206, 80)
		Me.fraSeparation.TabIndex = 1
		Me.fraSeparation.TabStop = False
		Me.fraSeparation.Text = "&Separation"
		'
		'lblHorizontalSep
		'
		Me.lblHorizontalSep.Location = New System.Drawing.Point(12, 22)
		Me.lblHorizontalSep.Name = "lblHorizontalSep"
		Me.lblHorizontalSep.Size = New System.Drawing.Size(80, 20)
		Me.lblHorizontalSep.TabIndex = 0
		Me.lblHorizontalSep.Text = "Horizontal"
		'
		'txtHorizontalSep
		'
		Me.txtHorizontalSep.Location = New System.Drawing.Point(96, 21)
		Me.txtHorizontalSep.Name = "txtHorizontalSep"
		Me.txtHorizontalSep.Size = New System.Drawing.Size(49, 20)
		Me.txtHorizontalSep.TabIndex = 1
		'
		'lblHorizontalUnits
		'
		Me.lblHorizontalUnits.Location = New System.Drawing.Point(150, 22)
		Me.lblHorizontalUnits.Name = "lblHorizontalUnits"
		Me.lblHorizontalUnits.Size = New System.Drawing.Size(50, 20)
		Me.lblHorizontalUnits.TabIndex = 2
		Me.lblHorizontalUnits.Text = "Not Set"
		'
		'lblVerticalSep
		'
		Me.lblVerticalSep.Location = New System.Drawing.Point(12, 50)
		Me.lblVerticalSep.Name = "lblVerticalSep"
		Me.lblVerticalSep.Size = New System.Drawing.Size(80, 20)
		Me.lblVerticalSep.TabIndex = 3
		Me.lblVerticalSep.Text = "Vertical"
		'
		'txtVerticalSep
		'
		Me.txtVerticalSep.Location = New System.Drawing.Point(96, 49)
		Me.txtVerticalSep.Name = "txtVerticalSep"
		Me.txtVerticalSep.Size = New System.Drawing.Size(49, 20)
		Me.txtVerticalSep.TabIndex = 4
		'
		'lblVerticalUnits
		'
		Me.lblVerticalUnits.Location = New System.Drawing.Point(150, 50)
		Me.lblVerticalUnits.Name = "lblVerticalUnits"
		Me.lblVerticalUnits.Size = New System.Drawing.Size(50, 20)
		Me.lblVerticalUnits.TabIndex = 5
		Me.lblVerticalUnits.Text = "Not Set"
		'
		'fraOptions
		'
		Me.fraOptions.Controls.Add(Me.chkLayoutHorizontally)
		Me.fraOptions.Controls.Add(Me.chkAddCorners)
		Me.fraOptions.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.fraOptions.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.fraOptions.Location = New System.Drawing.Point(230, 7)
		Me.fraOptions.Mirrored = False
		Me.fraOptions.Name = "fraOptions"
		Me.fraOptions.Size = New System.Drawing.Size(208, 80)
		Me.fraOptions.TabIndex = 2
		Me.fraOptions.TabStop = False
		Me.fraOptions.Text = "O&ptions"
		'
		'chkLayoutHorizontally
		'
		Me.chkLayoutHorizontally.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkLayoutHorizontally.Location = New System.Drawing.Point(16, 20)
		Me.chkLayoutHorizontally.Name = "chkLayoutHorizontally"
		Me.chkLayoutHorizontally.Size = New System.Drawing.Size(184, 24)
		Me.chkLayoutHorizontally.TabIndex = 0
		Me.chkLayoutHorizontally.Text = "Lay out &horizontally"
		'
		'chkAddCorners
		'
		Me.chkAddCorners.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkAddCorners.Location = New System.Drawing.Point(16, 48)
		Me.chkAddCorners.Name = "chkAddCorners"
		Me.chkAddCorners.Size = New System.Drawing.Size(184, 24)
		Me.chkAddCorners.TabIndex = 1
		Me.chkAddCorners.Text = "Add link &corners"
		'
		'fraRootEntity
		'
		Me.fraRootEntity.Controls.Add(Me.optRootSelection)
		Me.fraRootEntity.Controls.Add(Me.optRootAttribute)
		Me.fraRootEntity.Controls.Add(Me.cboRootAttribute)
		Me.fraRootEntity.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.fraRootEntity.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.fraRootEntity.Location = New System.Drawing.Point(11, 96)
		Me.fraRootEntity.Mirrored = False
		Me.fraRootEntity.Name = "fraRootEntity"
		Me.fraRootEntity.Size = New System.Drawing.Size(427, 104)
		Me.fraRootEntity.TabIndex = 3
		Me.fraRootEntity.TabStop = False
		Me.fraRootEntity.Text = "&Root Entities"
		'
		'optRootSelection
		'
		Me.optRootSelection.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optRootSelection.Location = New System.Drawing.Point(16, 20)
		Me.optRootSelection.Name = "optRootSelection"
		Me.optRootSelection.Size = New System.Drawing.Size(400, 24)
		Me.optRootSelection.TabIndex = 0
		Me.optRootSelection.Text = "Selection"
		'
		'optRootAttribute
		'
		Me.optRootAttribute.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optRootAttribute.Location = New System.Drawing.Point(16, 46)
		Me.optRootAttribute.Name = "optRootAttribute"
		Me.optRootAttribute.Size = New System.Drawing.Size(400, 24)
		Me.optRootAttribute.TabIndex = 1
		Me.optRootAttribute.Text = "Entities with the attribute"
		'
		'cboRootAttribute
		'
		Me.cboRootAttribute.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboRootAttribute.Location = New System.Drawing.Point(34, 72)
		Me.cboRootAttribute.Name = "cboRootAttribute"
		Me.cboRootAttribute.Size = New System.Drawing.Size(240, 21)
		Me.cboRootAttribute.TabIndex = 2
		'
		'HierarchyProperties
		'
		Me.Controls.Add(Me.fraRootEntity)
		Me.Controls.Add(Me.fraOptions)
		Me.Controls.Add(Me.fraSeparation)
		Me.Name = "HierarchyProperties"
		Me.Size = New System.Drawing.Size(456, 210)
		Me.fraSeparation.ResumeLayout(False)
		Me.fraSeparation.PerformLayout()
		Me.fraOptions.ResumeLayout(False)
		Me.fraRootEntity.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region

End Class

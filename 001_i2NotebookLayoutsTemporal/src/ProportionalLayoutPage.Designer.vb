Partial Class ProportionalLayoutPage
#Region "Windows Form Designer generated code "
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Call PropertyPage_Terminate()
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents i2dtApplyToSpecifiedPeriodFrom As AxInterop.i2DateTimeControl.Axi2DateTimePicker
	Friend WithEvents optApplyToSpecifiedPeriod As System.Windows.Forms.RadioButton
	Friend WithEvents optApplyToEntireChart As System.Windows.Forms.RadioButton
	Friend WithEvents optApplyToSelection As System.Windows.Forms.RadioButton
	Friend WithEvents i2dtApplyToSpecifiedPeriodTo As AxInterop.i2DateTimeControl.Axi2DateTimePicker
	Friend WithEvents lblApplyToSpecifiedPeriodTo As System.Windows.Forms.Label
	Friend WithEvents lblApplyToSpecifiedPeriodFrom As System.Windows.Forms.Label
	Friend WithEvents fraApplyTo As i2.Windows.Forms.GroupBox
	Friend WithEvents txtWidthSpecifyWidth As i2.Windows.Forms.TextBox
	Friend WithEvents cboWidthSpecifyTimescale As i2.Windows.Forms.ComboBox
	Friend WithEvents optWidthSpecifyTimescale As System.Windows.Forms.RadioButton
	Friend WithEvents optWidthSpecifyWidth As System.Windows.Forms.RadioButton
	Friend WithEvents optWidthMinimise As System.Windows.Forms.RadioButton
	Friend WithEvents lblChangeWidthFrom As System.Windows.Forms.Label
	Friend WithEvents lblWidthUnits As System.Windows.Forms.Label
	Friend WithEvents hlpWTH As i2.Notebook.Internal.WinHelpWTH
	Friend WithEvents fraWidth As i2.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProportionalLayoutPage))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.fraApplyTo = New i2.Windows.Forms.GroupBox
		Me.i2dtApplyToSpecifiedPeriodFrom = New AxInterop.i2DateTimeControl.Axi2DateTimePicker
		Me.optApplyToSpecifiedPeriod = New System.Windows.Forms.RadioButton
		Me.optApplyToEntireChart = New System.Windows.Forms.RadioButton
		Me.optApplyToSelection = New System.Windows.Forms.RadioButton
		Me.i2dtApplyToSpecifiedPeriodTo = New AxInterop.i2DateTimeControl.Axi2DateTimePicker
		Me.lblApplyToSpecifiedPeriodTo = New System.Windows.Forms.Label
		Me.lblApplyToSpecifiedPeriodFrom = New System.Windows.Forms.Label
		Me.fraWidth = New i2.Windows.Forms.GroupBox
		Me.txtWidthSpecifyWidth = New i2.Windows.Forms.TextBox
		Me.cboWidthSpecifyTimescale = New i2.Windows.Forms.ComboBox
		Me.optWidthSpecifyTimescale = New System.Windows.Forms.RadioButton
		Me.optWidthSpecifyWidth = New System.Windows.Forms.RadioButton
		Me.optWidthMinimise = New System.Windows.Forms.RadioButton
		Me.lblChangeWidthFrom = New System.Windows.Forms.Label
		Me.lblWidthUnits = New System.Windows.Forms.Label
		Me.hlpWTH = New i2.Notebook.Internal.WinHelpWTH(components)
		Me.fraApplyTo.SuspendLayout()
		CType(Me.i2dtApplyToSpecifiedPeriodFrom, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.i2dtApplyToSpecifiedPeriodTo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraWidth.SuspendLayout()
		Me.SuspendLayout()
		'
		'fraApplyTo
		'
		Me.fraApplyTo.BackColor = System.Drawing.SystemColors.Control
		Me.fraApplyTo.Controls.Add(Me.i2dtApplyToSpecifiedPeriodFrom)
		Me.fraApplyTo.Controls.Add(Me.optApplyToSpecifiedPeriod)
		Me.fraApplyTo.Controls.Add(Me.optApplyToEntireChart)
		Me.fraApplyTo.Controls.Add(Me.optApplyToSelection)
		Me.fraApplyTo.Controls.Add(Me.i2dtApplyToSpecifiedPeriodTo)
		Me.fraApplyTo.Controls.Add(Me.lblApplyToSpecifiedPeriodTo)
		Me.fraApplyTo.Controls.Add(Me.lblApplyToSpecifiedPeriodFrom)
		Me.fraApplyTo.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.fraApplyTo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraApplyTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraApplyTo.Location = New System.Drawing.Point(11, 7)
		Me.fraApplyTo.Mirrored = False
		Me.fraApplyTo.Name = "fraApplyTo"
		Me.fraApplyTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraApplyTo.Size = New System.Drawing.Size(206, 179)
		Me.fraApplyTo.TabIndex = 0
		Me.fraApplyTo.TabStop = False
		Me.fraApplyTo.Text = "&Apply To"
		'
		'i2dtApplyToSpecifiedPeriodFrom
		'
		Me.hlpWTH.SetContextID(Me.i2dtApplyToSpecifiedPeriodFrom, 2202)
		Me.i2dtApplyToSpecifiedPeriodFrom.Location = New System.Drawing.Point(28, 100)
		Me.i2dtApplyToSpecifiedPeriodFrom.Name = "i2dtApplyToSpecifiedPeriodFrom"
		Me.i2dtApplyToSpecifiedPeriodFrom.OcxState = CType(resources.GetObject("i2dtApplyToSpecifiedPeriodFrom.OcxState"), System.Windows.Forms.AxHost.State)
		Me.i2dtApplyToSpecifiedPeriodFrom.Size = New System.Drawing.Size(164, 21)
		Me.i2dtApplyToSpecifiedPeriodFrom.TabIndex = 4
		'
		'optApplyToSpecifiedPeriod
		'
		Me.optApplyToSpecifiedPeriod.BackColor = System.Drawing.SystemColors.Control
		Me.hlpWTH.SetContextID(Me.optApplyToSpecifiedPeriod, 2209)
		Me.optApplyToSpecifiedPeriod.Cursor = System.Windows.Forms.Cursors.Default
		Me.optApplyToSpecifiedPeriod.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optApplyToSpecifiedPeriod.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optApplyToSpecifiedPeriod.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optApplyToSpecifiedPeriod.Location = New System.Drawing.Point(9, 65)
		Me.optApplyToSpecifiedPeriod.Name = "optApplyToSpecifiedPeriod"
		Me.optApplyToSpecifiedPeriod.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optApplyToSpecifiedPeriod.Size = New System.Drawing.Size(188, 13)
		Me.optApplyToSpecifiedPeriod.TabIndex = 2
		Me.optApplyToSpecifiedPeriod.TabStop = True
		Me.optApplyToSpecifiedPeriod.Text = "Specified Period"
		Me.optApplyToSpecifiedPeriod.UseVisualStyleBackColor = False
		'
		'optApplyToEntireChart
		'
		Me.optApplyToEntireChart.BackColor = System.Drawing.SystemColors.Control
		Me.hlpWTH.SetContextID(Me.optApplyToEntireChart, 2207)
		Me.optApplyToEntireChart.Cursor = System.Windows.Forms.Cursors.Default
		Me.optApplyToEntireChart.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optApplyToEntireChart.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optApplyToEntireChart.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optApplyToEntireChart.Location = New System.Drawing.Point(9, 23)
		Me.optApplyToEntireChart.Name = "optApplyToEntireChart"
		Me.optApplyToEntireChart.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optApplyToEntireChart.Size = New System.Drawing.Size(188, 13)
		Me.optApplyToEntireChart.TabIndex = 0
		Me.optApplyToEntireChart.TabStop = True
		Me.optApplyToEntireChart.Text = "Entire Chart"
		Me.optApplyToEntireChart.UseVisualStyleBackColor = False
		'
		'optApplyToSelection
		'
		Me.optApplyToSelection.BackColor = System.Drawing.SystemColors.Control
		Me.hlpWTH.SetContextID(Me.optApplyToSelection, 2208)
		Me.optApplyToSelection.Cursor = System.Windows.Forms.Cursors.Default
		Me.optApplyToSelection.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optApplyToSelection.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optApplyToSelection.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optApplyToSelection.Location = New System.Drawing.Point(9, 44)
		Me.optApplyToSelection.Name = "optApplyToSelection"
		Me.optApplyToSelection.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optApplyToSelection.Size = New System.Drawing.Size(188, 13)
		Me.optApplyToSelection.TabIndex = 1
		Me.optApplyToSelection.TabStop = True
		Me.optApplyToSelection.Text = "Selection Range"
		Me.optApplyToSelection.UseVisualStyleBackColor = False
		'
		'i2dtApplyToSpecifiedPeriodTo
		'
		Me.hlpWTH.SetContextID(Me.i2dtApplyToSpecifiedPeriodTo, 2203)
		Me.i2dtApplyToSpecifiedPeriodTo.Location = New System.Drawing.Point(28, 145)
		Me.i2dtApplyToSpecifiedPeriodTo.Name = "i2dtApplyToSpecifiedPeriodTo"
		Me.i2dtApplyToSpecifiedPeriodTo.OcxState = CType(resources.GetObject("i2dtApplyToSpecifiedPeriodTo.OcxState"), System.Windows.Forms.AxHost.State)
		Me.i2dtApplyToSpecifiedPeriodTo.Size = New System.Drawing.Size(164, 21)
		Me.i2dtApplyToSpecifiedPeriodTo.TabIndex = 6
		'
		'lblApplyToSpecifiedPeriodTo
		'
		Me.lblApplyToSpecifiedPeriodTo.BackColor = System.Drawing.SystemColors.Control
		Me.hlpWTH.SetContextID(Me.lblApplyToSpecifiedPeriodTo, 2205)
		Me.lblApplyToSpecifiedPeriodTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblApplyToSpecifiedPeriodTo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblApplyToSpecifiedPeriodTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblApplyToSpecifiedPeriodTo.Location = New System.Drawing.Point(28, 129)
		Me.lblApplyToSpecifiedPeriodTo.Name = "lblApplyToSpecifiedPeriodTo"
		Me.lblApplyToSpecifiedPeriodTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblApplyToSpecifiedPeriodTo.Size = New System.Drawing.Size(150, 13)
		Me.lblApplyToSpecifiedPeriodTo.TabIndex = 5
		Me.lblApplyToSpecifiedPeriodTo.Text = "To:"
		'
		'lblApplyToSpecifiedPeriodFrom
		'
		Me.lblApplyToSpecifiedPeriodFrom.BackColor = System.Drawing.SystemColors.Control
		Me.hlpWTH.SetContextID(Me.lblApplyToSpecifiedPeriodFrom, 2204)
		Me.lblApplyToSpecifiedPeriodFrom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblApplyToSpecifiedPeriodFrom.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblApplyToSpecifiedPeriodFrom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblApplyToSpecifiedPeriodFrom.Location = New System.Drawing.Point(28, 84)
		Me.lblApplyToSpecifiedPeriodFrom.Name = "lblApplyToSpecifiedPeriodFrom"
		Me.lblApplyToSpecifiedPeriodFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblApplyToSpecifiedPeriodFrom.Size = New System.Drawing.Size(163, 13)
		Me.lblApplyToSpecifiedPeriodFrom.TabIndex = 3
		Me.lblApplyToSpecifiedPeriodFrom.Text = "From:"
		'
		'fraWidth
		'
		Me.fraWidth.BackColor = System.Drawing.SystemColors.Control
		Me.fraWidth.Controls.Add(Me.txtWidthSpecifyWidth)
		Me.fraWidth.Controls.Add(Me.cboWidthSpecifyTimescale)
		Me.fraWidth.Controls.Add(Me.optWidthSpecifyTimescale)
		Me.fraWidth.Controls.Add(Me.optWidthSpecifyWidth)
		Me.fraWidth.Controls.Add(Me.optWidthMinimise)
		Me.fraWidth.Controls.Add(Me.lblChangeWidthFrom)
		Me.fraWidth.Controls.Add(Me.lblWidthUnits)
		Me.fraWidth.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.fraWidth.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraWidth.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraWidth.Location = New System.Drawing.Point(230, 7)
		Me.fraWidth.Mirrored = False
		Me.fraWidth.Name = "fraWidth"
		Me.fraWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraWidth.Size = New System.Drawing.Size(208, 179)
		Me.fraWidth.TabIndex = 1
		Me.fraWidth.TabStop = False
		Me.fraWidth.Text = "&Width@#Dimension"
		'
		'txtWidthSpecifyWidth
		'
		Me.txtWidthSpecifyWidth.AcceptsReturn = True
		Me.txtWidthSpecifyWidth.AutoCompleteCustomList = New String(-1) {}
		Me.txtWidthSpecifyWidth.AutoCompleteQuickFormat = Nothing
		Me.txtWidthSpecifyWidth.BackColor = System.Drawing.SystemColors.Window
		Me.hlpWTH.SetContextID(Me.txtWidthSpecifyWidth, 2215)
		Me.txtWidthSpecifyWidth.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtWidthSpecifyWidth.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtWidthSpecifyWidth.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtWidthSpecifyWidth.Location = New System.Drawing.Point(28, 76)
		Me.txtWidthSpecifyWidth.MaxLength = 0
		Me.txtWidthSpecifyWidth.Name = "txtWidthSpecifyWidth"
		Me.txtWidthSpecifyWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtWidthSpecifyWidth.Size = New System.Drawing.Size(51, 20)
		Me.txtWidthSpecifyWidth.TabIndex = 3
		Me.txtWidthSpecifyWidth.Validator.ValidationMode = i2.Windows.Forms.TextBoxValidationMode.FloatingPointNumber
		Me.txtWidthSpecifyWidth.Validator.ValidationStyle = i2.Windows.Forms.TextCtrlValidationStyles.TextCtrlValidationStylePopup_OnLoseFocus
		'
		'cboWidthSpecifyTimescale
		'
		Me.cboWidthSpecifyTimescale.AutoSizeDropDownWidth = True
		Me.cboWidthSpecifyTimescale.BackColor = System.Drawing.SystemColors.Window
		Me.hlpWTH.SetContextID(Me.cboWidthSpecifyTimescale, 2201)
		Me.cboWidthSpecifyTimescale.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboWidthSpecifyTimescale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboWidthSpecifyTimescale.DropDownWidth = 167
		Me.cboWidthSpecifyTimescale.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboWidthSpecifyTimescale.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboWidthSpecifyTimescale.Location = New System.Drawing.Point(28, 124)
		Me.cboWidthSpecifyTimescale.Name = "cboWidthSpecifyTimescale"
		Me.cboWidthSpecifyTimescale.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboWidthSpecifyTimescale.SelectedItem = Nothing
		Me.cboWidthSpecifyTimescale.Size = New System.Drawing.Size(167, 21)
		Me.cboWidthSpecifyTimescale.TabIndex = 6
		'
		'optWidthSpecifyTimescale
		'
		Me.optWidthSpecifyTimescale.BackColor = System.Drawing.SystemColors.Control
		Me.hlpWTH.SetContextID(Me.optWidthSpecifyTimescale, 2213)
		Me.optWidthSpecifyTimescale.Cursor = System.Windows.Forms.Cursors.Default
		Me.optWidthSpecifyTimescale.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optWidthSpecifyTimescale.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optWidthSpecifyTimescale.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optWidthSpecifyTimescale.Location = New System.Drawing.Point(9, 108)
		Me.optWidthSpecifyTimescale.Name = "optWidthSpecifyTimescale"
		Me.optWidthSpecifyTimescale.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optWidthSpecifyTimescale.Size = New System.Drawing.Size(190, 13)
		Me.optWidthSpecifyTimescale.TabIndex = 5
		Me.optWidthSpecifyTimescale.TabStop = True
		Me.optWidthSpecifyTimescale.Text = "Specify Timescale:"
		Me.optWidthSpecifyTimescale.UseVisualStyleBackColor = False
		'
		'optWidthSpecifyWidth
		'
		Me.optWidthSpecifyWidth.BackColor = System.Drawing.SystemColors.Control
		Me.hlpWTH.SetContextID(Me.optWidthSpecifyWidth, 2214)
		Me.optWidthSpecifyWidth.Cursor = System.Windows.Forms.Cursors.Default
		Me.optWidthSpecifyWidth.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optWidthSpecifyWidth.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optWidthSpecifyWidth.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optWidthSpecifyWidth.Location = New System.Drawing.Point(9, 44)
		Me.optWidthSpecifyWidth.Name = "optWidthSpecifyWidth"
		Me.optWidthSpecifyWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optWidthSpecifyWidth.Size = New System.Drawing.Size(190, 17)
		Me.optWidthSpecifyWidth.TabIndex = 1
		Me.optWidthSpecifyWidth.TabStop = True
		Me.optWidthSpecifyWidth.Text = "Change Width:"
		Me.optWidthSpecifyWidth.UseVisualStyleBackColor = False
		'
		'optWidthMinimise
		'
		Me.optWidthMinimise.BackColor = System.Drawing.SystemColors.Control
		Me.hlpWTH.SetContextID(Me.optWidthMinimise, 2212)
		Me.optWidthMinimise.Cursor = System.Windows.Forms.Cursors.Default
		Me.optWidthMinimise.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optWidthMinimise.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optWidthMinimise.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optWidthMinimise.Location = New System.Drawing.Point(9, 23)
		Me.optWidthMinimise.Name = "optWidthMinimise"
		Me.optWidthMinimise.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optWidthMinimise.Size = New System.Drawing.Size(190, 13)
		Me.optWidthMinimise.TabIndex = 0
		Me.optWidthMinimise.TabStop = True
		Me.optWidthMinimise.Text = "Set Automatically"
		Me.optWidthMinimise.UseVisualStyleBackColor = False
		'
		'lblChangeWidthFrom
		'
		Me.lblChangeWidthFrom.BackColor = System.Drawing.SystemColors.Control
		Me.lblChangeWidthFrom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblChangeWidthFrom.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblChangeWidthFrom.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblChangeWidthFrom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblChangeWidthFrom.Location = New System.Drawing.Point(27, 60)
		Me.lblChangeWidthFrom.Name = "lblChangeWidthFrom"
		Me.lblChangeWidthFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblChangeWidthFrom.Size = New System.Drawing.Size(172, 13)
		Me.lblChangeWidthFrom.TabIndex = 2
		Me.lblChangeWidthFrom.Text = "From %d To"
		'
		'lblWidthUnits
		'
		Me.lblWidthUnits.BackColor = System.Drawing.SystemColors.Control
		Me.hlpWTH.SetContextID(Me.lblWidthUnits, 2206)
		Me.lblWidthUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWidthUnits.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblWidthUnits.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWidthUnits.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWidthUnits.Location = New System.Drawing.Point(84, 79)
		Me.lblWidthUnits.Name = "lblWidthUnits"
		Me.lblWidthUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWidthUnits.Size = New System.Drawing.Size(102, 13)
		Me.lblWidthUnits.TabIndex = 4
		Me.lblWidthUnits.Text = "(not set)"
		'
		'hlpWTH
		'
		Me.hlpWTH.HelpFile = Nothing
		'
		'ProportionalLayoutPage
		'
		Me.Controls.Add(Me.fraApplyTo)
		Me.Controls.Add(Me.fraWidth)
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Name = "ProportionalLayoutPage"
		Me.Size = New System.Drawing.Size(453, 236)
		Me.fraApplyTo.ResumeLayout(False)
		CType(Me.i2dtApplyToSpecifiedPeriodFrom, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.i2dtApplyToSpecifiedPeriodTo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraWidth.ResumeLayout(False)
		Me.fraWidth.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class

Imports i2.Windows.Forms

Partial Class CompactPeacockProperties
	Inherits i2.Notebook.Support.UserControlPlugin

	'UserControl overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.fraOptions = New i2.Windows.Forms.GroupBox
		Me.chkAnimatedLayout = New System.Windows.Forms.CheckBox
		Me.lblUnits = New System.Windows.Forms.Label
		Me.txtSeparation = New i2.Windows.Forms.TextBox
		Me.fraSize = New i2.Windows.Forms.GroupBox
		Me.lblTargetSeparation = New System.Windows.Forms.Label
		Me.fraEntityConstraints = New i2.Windows.Forms.GroupBox
		Me.cboConstraintAttribute = New i2.Windows.Forms.ComboBox
		Me.imlFlagAttributes = New System.Windows.Forms.ImageList(Me.components)
		Me.cboConstraintOption = New i2.Windows.Forms.ComboBox
		Me.lblConstraintOption = New System.Windows.Forms.Label
		Me.lblConstraintAttribute = New System.Windows.Forms.Label
		Me.hlpWTH = New i2.Notebook.Internal.WinHelpWTH(Me.components)
		Me.fraOptions.SuspendLayout()
		Me.fraSize.SuspendLayout()
		Me.fraEntityConstraints.SuspendLayout()
		Me.SuspendLayout()
		'
		'fraOptions
		'
		Me.fraOptions.Controls.Add(Me.chkAnimatedLayout)
		Me.fraOptions.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.fraOptions.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.fraOptions.Location = New System.Drawing.Point(230, 7)
		Me.fraOptions.Mirrored = False
		Me.fraOptions.Name = "fraOptions"
		Me.fraOptions.Size = New System.Drawing.Size(208, 72)
		Me.fraOptions.TabIndex = 5
		Me.fraOptions.TabStop = False
		Me.fraOptions.Text = "&Options"
		'
		'chkAnimatedLayout
		'
		Me.chkAnimatedLayout.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkAnimatedLayout.Location = New System.Drawing.Point(12, 19)
		Me.chkAnimatedLayout.Name = "chkAnimatedLayout"
		Me.chkAnimatedLayout.Size = New System.Drawing.Size(184, 15)
		Me.chkAnimatedLayout.TabIndex = 6
		Me.chkAnimatedLayout.Text = "Animated Layout"
		'
		'lblUnits
		'
		Me.lblUnits.Location = New System.Drawing.Point(68, 40)
		Me.lblUnits.Name = "lblUnits"
		Me.lblUnits.Size = New System.Drawing.Size(127, 20)
		Me.lblUnits.TabIndex = 0
		Me.lblUnits.Text = "Not Set"
		'
		'txtSeparation
		'
		Me.txtSeparation.AutoCompleteCustomList = New String(-1) {}
		Me.txtSeparation.AutoCompleteQuickFormat = ""
		Me.txtSeparation.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.txtSeparation.Location = New System.Drawing.Point(13, 37)
		Me.txtSeparation.MinimumSize = New System.Drawing.Size(50, 23)
		Me.txtSeparation.Multiline = True
		Me.txtSeparation.Name = "txtSeparation"
		Me.txtSeparation.Size = New System.Drawing.Size(53, 23)
		Me.txtSeparation.TabIndex = 1
		Me.txtSeparation.Validator.ValidationMode = i2.Windows.Forms.TextBoxValidationMode.IsNumeric
		CType(Me.txtSeparation.Validator, i2.Windows.Forms.TextCtrlValidator).ValidationStyle = i2.Windows.Forms.TextCtrlValidationStyles.SimpleAsterisk
		'
		'fraSize
		'
		Me.fraSize.Controls.Add(Me.lblTargetSeparation)
		Me.fraSize.Controls.Add(Me.lblUnits)
		Me.fraSize.Controls.Add(Me.txtSeparation)
		Me.fraSize.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.fraSize.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.fraSize.Location = New System.Drawing.Point(11, 7)
		Me.fraSize.Mirrored = False
		Me.fraSize.Name = "fraSize"
		Me.fraSize.Size = New System.Drawing.Size(207, 72)
		Me.fraSize.TabIndex = 0
		Me.fraSize.TabStop = False
		Me.fraSize.Text = "&Size"
		'
		'lblTargetSeparation
		'
		Me.lblTargetSeparation.Location = New System.Drawing.Point(11, 19)
		Me.lblTargetSeparation.Name = "lblTargetSeparation"
		Me.lblTargetSeparation.Size = New System.Drawing.Size(184, 15)
		Me.lblTargetSeparation.TabIndex = 0
		Me.lblTargetSeparation.Text = "Target Separation:"
		'
		'fraEntityConstraints
		'
		Me.fraEntityConstraints.Controls.Add(Me.cboConstraintAttribute)
		Me.fraEntityConstraints.Controls.Add(Me.cboConstraintOption)
		Me.fraEntityConstraints.Controls.Add(Me.lblConstraintOption)
		Me.fraEntityConstraints.Controls.Add(Me.lblConstraintAttribute)
		Me.fraEntityConstraints.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.fraEntityConstraints.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.fraEntityConstraints.Location = New System.Drawing.Point(11, 91)
		Me.fraEntityConstraints.Mirrored = False
		Me.fraEntityConstraints.Name = "fraEntityConstraints"
		Me.fraEntityConstraints.Size = New System.Drawing.Size(207, 122)
		Me.fraEntityConstraints.TabIndex = 2
		Me.fraEntityConstraints.TabStop = False
		Me.fraEntityConstraints.Text = "Entity &Constraints"
		'
		'cboConstraintAttribute
		'
		Me.cboConstraintAttribute.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboConstraintAttribute.ImageList = Me.imlFlagAttributes
		Me.cboConstraintAttribute.Indent = 15
		Me.cboConstraintAttribute.ItemHeight = 16
		Me.cboConstraintAttribute.Location = New System.Drawing.Point(13, 86)
		Me.cboConstraintAttribute.Name = "cboConstraintAttribute"
		Me.cboConstraintAttribute.SelectedItem = Nothing
		Me.cboConstraintAttribute.Size = New System.Drawing.Size(183, 22)
		Me.cboConstraintAttribute.Sorted = True
		Me.cboConstraintAttribute.TabIndex = 4
		CType(Me.cboConstraintAttribute.Validator, i2.Windows.Forms.TextCtrlValidator).ValidationStyle = i2.Windows.Forms.TextCtrlValidationStyles.SimpleExclamation
		'
		'imlFlagAttributes
		'
		Me.imlFlagAttributes.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
		Me.imlFlagAttributes.ImageSize = New System.Drawing.Size(12, 8)
		Me.imlFlagAttributes.TransparentColor = System.Drawing.Color.Magenta
		'
		'cboConstraintOption
		'
		Me.cboConstraintOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboConstraintOption.Indent = 20
		Me.cboConstraintOption.ItemHeight = 16
		Me.cboConstraintOption.Location = New System.Drawing.Point(13, 39)
		Me.cboConstraintOption.Name = "cboConstraintOption"
		Me.cboConstraintOption.SelectedItem = Nothing
		Me.cboConstraintOption.Size = New System.Drawing.Size(183, 22)
		Me.cboConstraintOption.TabIndex = 3
		'
		'lblConstraintOption
		'
		Me.lblConstraintOption.Location = New System.Drawing.Point(11, 21)
		Me.lblConstraintOption.Name = "lblConstraintOption"
		Me.lblConstraintOption.Size = New System.Drawing.Size(185, 15)
		Me.lblConstraintOption.TabIndex = 0
		Me.lblConstraintOption.Text = "Constraint Option:"
		'
		'lblConstraintAttribute
		'
		Me.lblConstraintAttribute.Location = New System.Drawing.Point(11, 68)
		Me.lblConstraintAttribute.Name = "lblConstraintAttribute"
		Me.lblConstraintAttribute.Size = New System.Drawing.Size(184, 15)
		Me.lblConstraintAttribute.TabIndex = 0
		Me.lblConstraintAttribute.Text = "Constraint Attribute:"
		'
		'hlpWTH
		'
		Me.hlpWTH.HelpFile = Nothing
		'
		'CompactPeacockProperties
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.fraEntityConstraints)
		Me.Controls.Add(Me.fraOptions)
		Me.Controls.Add(Me.fraSize)
		Me.Name = ComponentName
		Me.Size = New System.Drawing.Size(464, 250)
		Me.fraOptions.ResumeLayout(False)
		Me.fraSize.ResumeLayout(False)
		Me.fraSize.PerformLayout()
		Me.fraEntityConstraints.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

	Friend WithEvents fraOptions As i2.Windows.Forms.GroupBox
	Friend WithEvents chkAnimatedLayout As System.Windows.Forms.CheckBox
	Friend WithEvents lblUnits As System.Windows.Forms.Label
	Friend WithEvents txtSeparation As i2.Windows.Forms.TextBox
	Friend WithEvents fraSize As i2.Windows.Forms.GroupBox
	Friend WithEvents lblTargetSeparation As System.Windows.Forms.Label
	Friend WithEvents fraEntityConstraints As i2.Windows.Forms.GroupBox
	Friend WithEvents lblConstraintOption As System.Windows.Forms.Label
	Friend WithEvents lblConstraintAttribute As System.Windows.Forms.Label
	Friend WithEvents cboConstraintOption As i2.Windows.Forms.ComboBox
	Friend WithEvents cboConstraintAttribute As i2.Windows.Forms.ComboBox
	Friend WithEvents hlpWTH As i2.Notebook.Internal.WinHelpWTH
	Friend WithEvents imlFlagAttributes As System.Windows.Forms.ImageList
End Class

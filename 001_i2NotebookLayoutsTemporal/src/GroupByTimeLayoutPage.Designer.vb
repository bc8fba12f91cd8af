Partial Public Class GroupByTimeLayoutPage
	Inherits i2.Notebook.Support.UserControlPlugin

	'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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

	Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cboGroupsSpecifyTimescale As i2.Windows.Forms.ComboBox
    Friend WithEvents lblItemMeasurementUnits As System.Windows.Forms.Label
    Friend WithEvents lblSeparationBetweenGroups As System.Windows.Forms.Label
    Friend WithEvents lblSeparationBetweenItems As System.Windows.Forms.Label
    Friend WithEvents lblGroupsMaxTimeBetweenItems As System.Windows.Forms.Label
    Friend WithEvents lblGroupMeasurementUnits As System.Windows.Forms.Label
    Friend WithEvents fraGroups As i2.Windows.Forms.GroupBox
    Friend WithEvents optApplyToSelection As System.Windows.Forms.RadioButton
    Friend WithEvents optApplyToEntireChart As System.Windows.Forms.RadioButton
    Friend WithEvents optApplyToSpecifiedPeriod As System.Windows.Forms.RadioButton
    Friend WithEvents i2dtApplyToSpecifiedPeriodFrom As AxInterop.i2DateTimeControl.Axi2DateTimePicker
    Friend WithEvents i2dtApplyToSpecifiedPeriodTo As AxInterop.i2DateTimeControl.Axi2DateTimePicker
    Friend WithEvents lblApplyToSpecifiedPeriodFrom As System.Windows.Forms.Label
    Friend WithEvents lblApplyToSpecifiedPeriodTo As System.Windows.Forms.Label
    Friend WithEvents fraApplyTo As i2.Windows.Forms.GroupBox
    Friend WithEvents txtSeparateGroupsBy As i2.Windows.Forms.TextBox
    Friend WithEvents txtSeparateItemsBy As i2.Windows.Forms.TextBox
    Friend WithEvents txtGroupItemsWithin As i2.Windows.Forms.TextBox
    Friend WithEvents hlpWTH As i2.Notebook.Internal.WinHelpWTH
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GroupByTimeLayoutPage))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraGroups = New i2.Windows.Forms.GroupBox()
        Me.cboGroupsSpecifyTimescale = New i2.Windows.Forms.ComboBox()
        Me.txtGroupItemsWithin = New i2.Windows.Forms.TextBox()
        Me.txtSeparateGroupsBy = New i2.Windows.Forms.TextBox()
        Me.txtSeparateItemsBy = New i2.Windows.Forms.TextBox()
        Me.lblItemMeasurementUnits = New System.Windows.Forms.Label()
        Me.lblSeparationBetweenGroups = New System.Windows.Forms.Label()
        Me.lblSeparationBetweenItems = New System.Windows.Forms.Label()
        Me.lblGroupsMaxTimeBetweenItems = New System.Windows.Forms.Label()
        Me.lblGroupMeasurementUnits = New System.Windows.Forms.Label()
        Me.fraApplyTo = New i2.Windows.Forms.GroupBox()
        Me.optApplyToSelection = New System.Windows.Forms.RadioButton()
        Me.optApplyToEntireChart = New System.Windows.Forms.RadioButton()
        Me.optApplyToSpecifiedPeriod = New System.Windows.Forms.RadioButton()
        Me.i2dtApplyToSpecifiedPeriodFrom = New AxInterop.i2DateTimeControl.Axi2DateTimePicker()
        Me.i2dtApplyToSpecifiedPeriodTo = New AxInterop.i2DateTimeControl.Axi2DateTimePicker()
        Me.lblApplyToSpecifiedPeriodFrom = New System.Windows.Forms.Label()
        Me.lblApplyToSpecifiedPeriodTo = New System.Windows.Forms.Label()
        Me.hlpWTH = New i2.Notebook.Internal.WinHelpWTH(Me.components)
        Me.fraGroups.SuspendLayout()
        Me.fraApplyTo.SuspendLayout()
        CType(Me.i2dtApplyToSpecifiedPeriodFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.i2dtApplyToSpecifiedPeriodTo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraGroups
        '
        Me.fraGroups.BackColor = System.Drawing.SystemColors.Control
        Me.fraGroups.Controls.Add(Me.cboGroupsSpecifyTimescale)
        Me.fraGroups.Controls.Add(Me.txtGroupItemsWithin)
        Me.fraGroups.Controls.Add(Me.txtSeparateGroupsBy)
        Me.fraGroups.Controls.Add(Me.txtSeparateItemsBy)
        Me.fraGroups.Controls.Add(Me.lblItemMeasurementUnits)
        Me.fraGroups.Controls.Add(Me.lblSeparationBetweenGroups)
        Me.fraGroups.Controls.Add(Me.lblSeparationBetweenItems)
        Me.fraGroups.Controls.Add(Me.lblGroupsMaxTimeBetweenItems)
        Me.fraGroups.Controls.Add(Me.lblGroupMeasurementUnits)
        Me.fraGroups.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraGroups.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGroups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGroups.Location = New System.Drawing.Point(230, 7)
        Me.fraGroups.Mirrored = False
        Me.fraGroups.Name = "fraGroups"
        Me.fraGroups.Size = New System.Drawing.Size(208, 179)
        Me.fraGroups.TabIndex = 1
        Me.fraGroups.TabStop = False
        Me.fraGroups.Text = "&Groups"
        '
        'cboGroupsSpecifyTimescale
        '
        Me.cboGroupsSpecifyTimescale.AutoSizeDropDownWidth = True
        Me.cboGroupsSpecifyTimescale.BackColor = System.Drawing.SystemColors.Window
        Me.hlpWTH.SetContextID(Me.cboGroupsSpecifyTimescale, 2001)
        Me.cboGroupsSpecifyTimescale.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboGroupsSpecifyTimescale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGroupsSpecifyTimescale.DropDownWidth = 130
        Me.cboGroupsSpecifyTimescale.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboGroupsSpecifyTimescale.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboGroupsSpecifyTimescale.Location = New System.Drawing.Point(68, 39)
        Me.cboGroupsSpecifyTimescale.Name = "cboGroupsSpecifyTimescale"
        Me.cboGroupsSpecifyTimescale.SelectedItem = Nothing
        Me.cboGroupsSpecifyTimescale.Size = New System.Drawing.Size(130, 21)
        Me.cboGroupsSpecifyTimescale.TabIndex = 2
        '
        'txtGroupItemsWithin
        '
        Me.txtGroupItemsWithin.AcceptsReturn = True
        Me.txtGroupItemsWithin.AutoCompleteCustomList = New String(-1) {}
        Me.txtGroupItemsWithin.AutoCompleteQuickFormat = Nothing
        Me.txtGroupItemsWithin.BackColor = System.Drawing.SystemColors.Window
        Me.hlpWTH.SetContextID(Me.txtGroupItemsWithin, 2016)
        Me.txtGroupItemsWithin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtGroupItemsWithin.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGroupItemsWithin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGroupItemsWithin.Location = New System.Drawing.Point(11, 40)
        Me.txtGroupItemsWithin.MaxLength = 0
        Me.txtGroupItemsWithin.Name = "txtGroupItemsWithin"
        Me.txtGroupItemsWithin.Size = New System.Drawing.Size(51, 20)
        Me.txtGroupItemsWithin.TabIndex = 1
        Me.txtGroupItemsWithin.Validator.ValidationMode = i2.Windows.Forms.TextBoxValidationMode.Close
        Me.txtGroupItemsWithin.Validator.ValidationStyle = i2.Windows.Forms.TextCtrlValidationStyles.ForeAndBackColour
        '
        'txtSeparateGroupsBy
        '
        Me.txtSeparateGroupsBy.AcceptsReturn = True
        Me.txtSeparateGroupsBy.AutoCompleteCustomList = New String(-1) {}
        Me.txtSeparateGroupsBy.AutoCompleteQuickFormat = Nothing
        Me.txtSeparateGroupsBy.BackColor = System.Drawing.SystemColors.Window
        Me.hlpWTH.SetContextID(Me.txtSeparateGroupsBy, 2018)
        Me.txtSeparateGroupsBy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSeparateGroupsBy.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSeparateGroupsBy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSeparateGroupsBy.Location = New System.Drawing.Point(11, 148)
        Me.txtSeparateGroupsBy.MaxLength = 0
        Me.txtSeparateGroupsBy.Name = "txtSeparateGroupsBy"
        Me.txtSeparateGroupsBy.Size = New System.Drawing.Size(51, 20)
        Me.txtSeparateGroupsBy.TabIndex = 7
        Me.txtSeparateGroupsBy.Validator.ValidationMode = i2.Windows.Forms.TextBoxValidationMode.Close
        Me.txtSeparateGroupsBy.Validator.ValidationStyle = i2.Windows.Forms.TextCtrlValidationStyles.ForeAndBackColour
        '
        'txtSeparateItemsBy
        '
        Me.txtSeparateItemsBy.AcceptsReturn = True
        Me.txtSeparateItemsBy.AutoCompleteCustomList = New String(-1) {}
        Me.txtSeparateItemsBy.AutoCompleteQuickFormat = Nothing
        Me.txtSeparateItemsBy.BackColor = System.Drawing.SystemColors.Window
        Me.hlpWTH.SetContextID(Me.txtSeparateItemsBy, 2017)
        Me.txtSeparateItemsBy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSeparateItemsBy.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSeparateItemsBy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSeparateItemsBy.Location = New System.Drawing.Point(11, 100)
        Me.txtSeparateItemsBy.MaxLength = 0
        Me.txtSeparateItemsBy.Name = "txtSeparateItemsBy"
        Me.txtSeparateItemsBy.Size = New System.Drawing.Size(51, 20)
        Me.txtSeparateItemsBy.TabIndex = 4
        Me.txtSeparateItemsBy.Validator.ValidationMode = i2.Windows.Forms.TextBoxValidationMode.Close
        Me.txtSeparateItemsBy.Validator.ValidationStyle = i2.Windows.Forms.TextCtrlValidationStyles.ForeAndBackColour
        '
        'lblItemMeasurementUnits
        '
        Me.lblItemMeasurementUnits.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.lblItemMeasurementUnits, 2007)
        Me.lblItemMeasurementUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblItemMeasurementUnits.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblItemMeasurementUnits.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItemMeasurementUnits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblItemMeasurementUnits.Location = New System.Drawing.Point(67, 104)
        Me.lblItemMeasurementUnits.Name = "lblItemMeasurementUnits"
        Me.lblItemMeasurementUnits.Size = New System.Drawing.Size(117, 13)
        Me.lblItemMeasurementUnits.TabIndex = 5
        Me.lblItemMeasurementUnits.Text = "(not set)"
        '
        'lblSeparationBetweenGroups
        '
        Me.lblSeparationBetweenGroups.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.lblSeparationBetweenGroups, 2010)
        Me.lblSeparationBetweenGroups.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSeparationBetweenGroups.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSeparationBetweenGroups.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeparationBetweenGroups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSeparationBetweenGroups.Location = New System.Drawing.Point(11, 131)
        Me.lblSeparationBetweenGroups.Name = "lblSeparationBetweenGroups"
        Me.lblSeparationBetweenGroups.Size = New System.Drawing.Size(189, 13)
        Me.lblSeparationBetweenGroups.TabIndex = 6
        Me.lblSeparationBetweenGroups.Text = "Separate Groups By:"
        '
        'lblSeparationBetweenItems
        '
        Me.lblSeparationBetweenItems.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.lblSeparationBetweenItems, 2010)
        Me.lblSeparationBetweenItems.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSeparationBetweenItems.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSeparationBetweenItems.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeparationBetweenItems.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSeparationBetweenItems.Location = New System.Drawing.Point(11, 84)
        Me.lblSeparationBetweenItems.Name = "lblSeparationBetweenItems"
        Me.lblSeparationBetweenItems.Size = New System.Drawing.Size(189, 13)
        Me.lblSeparationBetweenItems.TabIndex = 3
        Me.lblSeparationBetweenItems.Text = "Separate Items By:"
        '
        'lblGroupsMaxTimeBetweenItems
        '
        Me.lblGroupsMaxTimeBetweenItems.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.lblGroupsMaxTimeBetweenItems, 2009)
        Me.lblGroupsMaxTimeBetweenItems.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGroupsMaxTimeBetweenItems.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblGroupsMaxTimeBetweenItems.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroupsMaxTimeBetweenItems.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGroupsMaxTimeBetweenItems.Location = New System.Drawing.Point(11, 23)
        Me.lblGroupsMaxTimeBetweenItems.Name = "lblGroupsMaxTimeBetweenItems"
        Me.lblGroupsMaxTimeBetweenItems.Size = New System.Drawing.Size(189, 13)
        Me.lblGroupsMaxTimeBetweenItems.TabIndex = 0
        Me.lblGroupsMaxTimeBetweenItems.Text = "Group Items Within:"
        '
        'lblGroupMeasurementUnits
        '
        Me.lblGroupMeasurementUnits.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.lblGroupMeasurementUnits, 2007)
        Me.lblGroupMeasurementUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGroupMeasurementUnits.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblGroupMeasurementUnits.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroupMeasurementUnits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGroupMeasurementUnits.Location = New System.Drawing.Point(67, 151)
        Me.lblGroupMeasurementUnits.Name = "lblGroupMeasurementUnits"
        Me.lblGroupMeasurementUnits.Size = New System.Drawing.Size(117, 13)
        Me.lblGroupMeasurementUnits.TabIndex = 8
        Me.lblGroupMeasurementUnits.Text = "(not set)"
        '
        'fraApplyTo
        '
        Me.fraApplyTo.BackColor = System.Drawing.SystemColors.Control
        Me.fraApplyTo.Controls.Add(Me.optApplyToSelection)
        Me.fraApplyTo.Controls.Add(Me.optApplyToEntireChart)
        Me.fraApplyTo.Controls.Add(Me.optApplyToSpecifiedPeriod)
        Me.fraApplyTo.Controls.Add(Me.i2dtApplyToSpecifiedPeriodFrom)
        Me.fraApplyTo.Controls.Add(Me.i2dtApplyToSpecifiedPeriodTo)
        Me.fraApplyTo.Controls.Add(Me.lblApplyToSpecifiedPeriodFrom)
        Me.fraApplyTo.Controls.Add(Me.lblApplyToSpecifiedPeriodTo)
        Me.fraApplyTo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraApplyTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraApplyTo.Location = New System.Drawing.Point(11, 7)
        Me.fraApplyTo.Mirrored = False
        Me.fraApplyTo.Name = "fraApplyTo"
        Me.fraApplyTo.Size = New System.Drawing.Size(206, 179)
        Me.fraApplyTo.TabIndex = 0
        Me.fraApplyTo.TabStop = False
        Me.fraApplyTo.Text = "&Apply To"
        '
        'optApplyToSelection
        '
        Me.optApplyToSelection.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.optApplyToSelection, 2012)
        Me.optApplyToSelection.Cursor = System.Windows.Forms.Cursors.Default
        Me.optApplyToSelection.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optApplyToSelection.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optApplyToSelection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optApplyToSelection.Location = New System.Drawing.Point(9, 44)
        Me.optApplyToSelection.Name = "optApplyToSelection"
        Me.optApplyToSelection.Size = New System.Drawing.Size(188, 13)
        Me.optApplyToSelection.TabIndex = 1
        Me.optApplyToSelection.TabStop = True
        Me.optApplyToSelection.Text = "Selection Range"
        Me.optApplyToSelection.UseVisualStyleBackColor = False
        '
        'optApplyToEntireChart
        '
        Me.optApplyToEntireChart.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.optApplyToEntireChart, 2011)
        Me.optApplyToEntireChart.Cursor = System.Windows.Forms.Cursors.Default
        Me.optApplyToEntireChart.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optApplyToEntireChart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optApplyToEntireChart.Location = New System.Drawing.Point(9, 23)
        Me.optApplyToEntireChart.Name = "optApplyToEntireChart"
        Me.optApplyToEntireChart.Size = New System.Drawing.Size(188, 13)
        Me.optApplyToEntireChart.TabIndex = 0
        Me.optApplyToEntireChart.TabStop = True
        Me.optApplyToEntireChart.Text = "Entire Chart"
        Me.optApplyToEntireChart.UseVisualStyleBackColor = False
        '
        'optApplyToSpecifiedPeriod
        '
        Me.optApplyToSpecifiedPeriod.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.optApplyToSpecifiedPeriod, 2013)
        Me.optApplyToSpecifiedPeriod.Cursor = System.Windows.Forms.Cursors.Default
        Me.optApplyToSpecifiedPeriod.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optApplyToSpecifiedPeriod.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optApplyToSpecifiedPeriod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optApplyToSpecifiedPeriod.Location = New System.Drawing.Point(9, 65)
        Me.optApplyToSpecifiedPeriod.Name = "optApplyToSpecifiedPeriod"
        Me.optApplyToSpecifiedPeriod.Size = New System.Drawing.Size(188, 13)
        Me.optApplyToSpecifiedPeriod.TabIndex = 2
        Me.optApplyToSpecifiedPeriod.TabStop = True
        Me.optApplyToSpecifiedPeriod.Text = "Specified Period"
        Me.optApplyToSpecifiedPeriod.UseVisualStyleBackColor = False
        '
        'i2dtApplyToSpecifiedPeriodFrom
        '
        Me.hlpWTH.SetContextID(Me.i2dtApplyToSpecifiedPeriodFrom, 2002)
        Me.i2dtApplyToSpecifiedPeriodFrom.Location = New System.Drawing.Point(28, 100)
        Me.i2dtApplyToSpecifiedPeriodFrom.Name = "i2dtApplyToSpecifiedPeriodFrom"
        Me.i2dtApplyToSpecifiedPeriodFrom.OcxState = CType(resources.GetObject("i2dtApplyToSpecifiedPeriodFrom.OcxState"), System.Windows.Forms.AxHost.State)
        Me.i2dtApplyToSpecifiedPeriodFrom.Size = New System.Drawing.Size(164, 21)
        Me.i2dtApplyToSpecifiedPeriodFrom.TabIndex = 4
        '
        'i2dtApplyToSpecifiedPeriodTo
        '
        Me.hlpWTH.SetContextID(Me.i2dtApplyToSpecifiedPeriodTo, 2003)
        Me.i2dtApplyToSpecifiedPeriodTo.Location = New System.Drawing.Point(28, 145)
        Me.i2dtApplyToSpecifiedPeriodTo.Name = "i2dtApplyToSpecifiedPeriodTo"
        Me.i2dtApplyToSpecifiedPeriodTo.OcxState = CType(resources.GetObject("i2dtApplyToSpecifiedPeriodTo.OcxState"), System.Windows.Forms.AxHost.State)
        Me.i2dtApplyToSpecifiedPeriodTo.Size = New System.Drawing.Size(164, 21)
        Me.i2dtApplyToSpecifiedPeriodTo.TabIndex = 6
        '
        'lblApplyToSpecifiedPeriodFrom
        '
        Me.lblApplyToSpecifiedPeriodFrom.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.lblApplyToSpecifiedPeriodFrom, 2004)
        Me.lblApplyToSpecifiedPeriodFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblApplyToSpecifiedPeriodFrom.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblApplyToSpecifiedPeriodFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblApplyToSpecifiedPeriodFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblApplyToSpecifiedPeriodFrom.Location = New System.Drawing.Point(28, 84)
        Me.lblApplyToSpecifiedPeriodFrom.Name = "lblApplyToSpecifiedPeriodFrom"
        Me.lblApplyToSpecifiedPeriodFrom.Size = New System.Drawing.Size(169, 13)
        Me.lblApplyToSpecifiedPeriodFrom.TabIndex = 3
        Me.lblApplyToSpecifiedPeriodFrom.Text = "From:"
        '
        'lblApplyToSpecifiedPeriodTo
        '
        Me.lblApplyToSpecifiedPeriodTo.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.lblApplyToSpecifiedPeriodTo, 2005)
        Me.lblApplyToSpecifiedPeriodTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblApplyToSpecifiedPeriodTo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblApplyToSpecifiedPeriodTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblApplyToSpecifiedPeriodTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblApplyToSpecifiedPeriodTo.Location = New System.Drawing.Point(28, 129)
        Me.lblApplyToSpecifiedPeriodTo.Name = "lblApplyToSpecifiedPeriodTo"
        Me.lblApplyToSpecifiedPeriodTo.Size = New System.Drawing.Size(158, 13)
        Me.lblApplyToSpecifiedPeriodTo.TabIndex = 5
        Me.lblApplyToSpecifiedPeriodTo.Text = "To:"
        '
        'hlpWTH
        '
        Me.hlpWTH.HelpFile = Nothing
        '
        'GroupByTimeLayoutPage
        '
        Me.Controls.Add(Me.fraGroups)
        Me.Controls.Add(Me.fraApplyTo)
        Me.Name = "GroupByTimeLayoutPage"
        Me.Size = New System.Drawing.Size(453, 236)
        Me.fraGroups.ResumeLayout(False)
        Me.fraGroups.PerformLayout()
        Me.fraApplyTo.ResumeLayout(False)
        CType(Me.i2dtApplyToSpecifiedPeriodFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.i2dtApplyToSpecifiedPeriodTo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class

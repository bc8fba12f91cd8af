Option Strict Off
Option Explicit On
Partial Public Class ThemeLayoutPage
    Inherits i2.Notebook.Support.UserControlPlugin
#Region "{ Windows Form Designer generated code "
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        PropertyPage_Terminate()

        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If

        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.fraOrder = New i2.Windows.Forms.GroupBox
        Me.optThemeOrderReverse = New System.Windows.Forms.RadioButton
        Me.chkThemesOrderDesc = New System.Windows.Forms.CheckBox
        Me.optThemeOrderAttribute = New System.Windows.Forms.RadioButton
        Me.cboAttributeList = New i2.Windows.Forms.ComboBox
        Me.optThemeOrderNone = New System.Windows.Forms.RadioButton
        Me.fraApplyTo = New i2.Windows.Forms.GroupBox
        Me.optApplyToEntireChart = New System.Windows.Forms.RadioButton
        Me.optApplyToSelection = New System.Windows.Forms.RadioButton
        Me.fraThemeSeparation = New i2.Windows.Forms.GroupBox
        Me.txtDistance = New i2.Windows.Forms.TextBox
        Me.txtGridPoints = New i2.Windows.Forms.TextBox
        Me.optThemeAvg = New System.Windows.Forms.RadioButton
        Me.optThemeSepGrid = New System.Windows.Forms.RadioButton
        Me.optThemeSep = New System.Windows.Forms.RadioButton
        Me.lblMeasurementUnits = New System.Windows.Forms.Label
        Me.fraOptions = New i2.Windows.Forms.GroupBox
        Me.chkThemesStraighten = New System.Windows.Forms.CheckBox
        Me.chkThemesAlign = New System.Windows.Forms.CheckBox
        Me.hlpWTH = New i2.Notebook.Internal.WinHelpWTH(Me.components)
        Me.fraOrder.SuspendLayout()
        Me.fraApplyTo.SuspendLayout()
        Me.fraThemeSeparation.SuspendLayout()
        Me.fraOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraOrder
        '
        Me.fraOrder.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrder.Controls.Add(Me.optThemeOrderReverse)
        Me.fraOrder.Controls.Add(Me.chkThemesOrderDesc)
        Me.fraOrder.Controls.Add(Me.optThemeOrderAttribute)
        Me.fraOrder.Controls.Add(Me.cboAttributeList)
        Me.fraOrder.Controls.Add(Me.optThemeOrderNone)
        Me.fraOrder.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraOrder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrder.Location = New System.Drawing.Point(230, 7)
        Me.fraOrder.Mirrored = False
        Me.fraOrder.Name = "fraOrder"
        Me.fraOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraOrder.Size = New System.Drawing.Size(208, 139)
        Me.fraOrder.TabIndex = 2
        Me.fraOrder.TabStop = False
        Me.fraOrder.Text = "&Order"
        '
        'optThemeOrderReverse
        '
        Me.optThemeOrderReverse.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.optThemeOrderReverse, 2315)
        Me.optThemeOrderReverse.Cursor = System.Windows.Forms.Cursors.Default
        Me.optThemeOrderReverse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optThemeOrderReverse.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optThemeOrderReverse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optThemeOrderReverse.Location = New System.Drawing.Point(9, 44)
        Me.optThemeOrderReverse.Name = "optThemeOrderReverse"
        Me.optThemeOrderReverse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optThemeOrderReverse.Size = New System.Drawing.Size(189, 17)
        Me.optThemeOrderReverse.TabIndex = 1
        Me.optThemeOrderReverse.TabStop = True
        Me.optThemeOrderReverse.Text = "Reverse"
        Me.optThemeOrderReverse.UseVisualStyleBackColor = False
        '
        'chkThemesOrderDesc
        '
        Me.chkThemesOrderDesc.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.chkThemesOrderDesc, 2303)
        Me.chkThemesOrderDesc.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkThemesOrderDesc.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkThemesOrderDesc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkThemesOrderDesc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkThemesOrderDesc.Location = New System.Drawing.Point(28, 108)
        Me.chkThemesOrderDesc.Name = "chkThemesOrderDesc"
        Me.chkThemesOrderDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkThemesOrderDesc.Size = New System.Drawing.Size(163, 26)
        Me.chkThemesOrderDesc.TabIndex = 4
        Me.chkThemesOrderDesc.Text = "Descending Order"
        Me.chkThemesOrderDesc.UseVisualStyleBackColor = False
        '
        'optThemeOrderAttribute
        '
        Me.optThemeOrderAttribute.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.optThemeOrderAttribute, 2313)
        Me.optThemeOrderAttribute.Cursor = System.Windows.Forms.Cursors.Default
        Me.optThemeOrderAttribute.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optThemeOrderAttribute.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optThemeOrderAttribute.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optThemeOrderAttribute.Location = New System.Drawing.Point(9, 65)
        Me.optThemeOrderAttribute.Name = "optThemeOrderAttribute"
        Me.optThemeOrderAttribute.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optThemeOrderAttribute.Size = New System.Drawing.Size(189, 17)
        Me.optThemeOrderAttribute.TabIndex = 2
        Me.optThemeOrderAttribute.TabStop = True
        Me.optThemeOrderAttribute.Text = "By Attribute:"
        Me.optThemeOrderAttribute.UseVisualStyleBackColor = False
        '
        'cboAttributeList
        '
        Me.cboAttributeList.AutoSizeDropDownWidth = True
        Me.cboAttributeList.BackColor = System.Drawing.SystemColors.Window
        Me.hlpWTH.SetContextID(Me.cboAttributeList, 2301)
        Me.cboAttributeList.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboAttributeList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAttributeList.DropDownWidth = 167
        Me.cboAttributeList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAttributeList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboAttributeList.Location = New System.Drawing.Point(28, 84)
        Me.cboAttributeList.Name = "cboAttributeList"
        Me.cboAttributeList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboAttributeList.SelectedItem = Nothing
        Me.cboAttributeList.Size = New System.Drawing.Size(167, 21)
        Me.cboAttributeList.TabIndex = 3
        '
        'optThemeOrderNone
        '
        Me.optThemeOrderNone.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.optThemeOrderNone, 2314)
        Me.optThemeOrderNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.optThemeOrderNone.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optThemeOrderNone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optThemeOrderNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optThemeOrderNone.Location = New System.Drawing.Point(9, 23)
        Me.optThemeOrderNone.Name = "optThemeOrderNone"
        Me.optThemeOrderNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optThemeOrderNone.Size = New System.Drawing.Size(189, 17)
        Me.optThemeOrderNone.TabIndex = 0
        Me.optThemeOrderNone.TabStop = True
        Me.optThemeOrderNone.Text = "Maintain"
        Me.optThemeOrderNone.UseVisualStyleBackColor = False
        '
        'fraApplyTo
        '
        Me.fraApplyTo.BackColor = System.Drawing.SystemColors.Control
        Me.fraApplyTo.Controls.Add(Me.optApplyToEntireChart)
        Me.fraApplyTo.Controls.Add(Me.optApplyToSelection)
        Me.fraApplyTo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraApplyTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraApplyTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraApplyTo.Location = New System.Drawing.Point(11, 7)
        Me.fraApplyTo.Mirrored = False
        Me.fraApplyTo.Name = "fraApplyTo"
        Me.fraApplyTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraApplyTo.Size = New System.Drawing.Size(206, 69)
        Me.fraApplyTo.TabIndex = 0
        Me.fraApplyTo.TabStop = False
        Me.fraApplyTo.Text = "&Apply To"
        '
        'optApplyToEntireChart
        '
        Me.optApplyToEntireChart.BackColor = System.Drawing.SystemColors.Control
        Me.optApplyToEntireChart.Checked = True
        Me.hlpWTH.SetContextID(Me.optApplyToEntireChart, 2310)
        Me.optApplyToEntireChart.Cursor = System.Windows.Forms.Cursors.Default
        Me.optApplyToEntireChart.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optApplyToEntireChart.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optApplyToEntireChart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optApplyToEntireChart.Location = New System.Drawing.Point(9, 23)
        Me.optApplyToEntireChart.Name = "optApplyToEntireChart"
        Me.optApplyToEntireChart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optApplyToEntireChart.Size = New System.Drawing.Size(188, 13)
        Me.optApplyToEntireChart.TabIndex = 0
        Me.optApplyToEntireChart.TabStop = True
        Me.optApplyToEntireChart.Text = "All"
        Me.optApplyToEntireChart.UseVisualStyleBackColor = False
        '
        'optApplyToSelection
        '
        Me.optApplyToSelection.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.optApplyToSelection, 2311)
        Me.optApplyToSelection.Cursor = System.Windows.Forms.Cursors.Default
        Me.optApplyToSelection.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optApplyToSelection.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optApplyToSelection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optApplyToSelection.Location = New System.Drawing.Point(9, 44)
        Me.optApplyToSelection.Name = "optApplyToSelection"
        Me.optApplyToSelection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optApplyToSelection.Size = New System.Drawing.Size(188, 13)
        Me.optApplyToSelection.TabIndex = 1
        Me.optApplyToSelection.TabStop = True
        Me.optApplyToSelection.Text = "Selected"
        Me.optApplyToSelection.UseVisualStyleBackColor = False
        '
        'fraThemeSeparation
        '
        Me.fraThemeSeparation.BackColor = System.Drawing.SystemColors.Control
        Me.fraThemeSeparation.Controls.Add(Me.txtDistance)
        Me.fraThemeSeparation.Controls.Add(Me.txtGridPoints)
        Me.fraThemeSeparation.Controls.Add(Me.optThemeAvg)
        Me.fraThemeSeparation.Controls.Add(Me.optThemeSepGrid)
        Me.fraThemeSeparation.Controls.Add(Me.optThemeSep)
        Me.fraThemeSeparation.Controls.Add(Me.lblMeasurementUnits)
        Me.fraThemeSeparation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraThemeSeparation.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraThemeSeparation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraThemeSeparation.Location = New System.Drawing.Point(11, 83)
        Me.fraThemeSeparation.Mirrored = False
        Me.fraThemeSeparation.Name = "fraThemeSeparation"
        Me.fraThemeSeparation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraThemeSeparation.Size = New System.Drawing.Size(206, 146)
        Me.fraThemeSeparation.TabIndex = 1
        Me.fraThemeSeparation.TabStop = False
        Me.fraThemeSeparation.Text = "Vertical &Separation"
        '
        'txtDistance
        '
        Me.txtDistance.AcceptsReturn = True
        Me.txtDistance.AutoCompleteCustomList = New String() {}
        Me.txtDistance.AutoCompleteQuickFormat = Nothing
        Me.txtDistance.BackColor = System.Drawing.SystemColors.Window
        Me.hlpWTH.SetContextID(Me.txtDistance, 2318)
        Me.txtDistance.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDistance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDistance.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDistance.Location = New System.Drawing.Point(28, 60)
        Me.txtDistance.MaxLength = 0
        Me.txtDistance.Name = "txtDistance"
        Me.txtDistance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDistance.Size = New System.Drawing.Size(51, 20)
        Me.txtDistance.TabIndex = 2
        Me.txtDistance.Validator.ValidationMode = i2.Windows.Forms.TextBoxValidationMode.Numeric
        CType(Me.txtDistance.Validator, i2.Windows.Forms.TextCtrlValidator).ValidationStyle = i2.Windows.Forms.TextCtrlValidationStyles.ErrorProviderIcon Or i2.Windows.Forms.TextCtrlValidationStyles.ErrorProviderToolTip
        '
        'txtGridPoints
        '
        Me.txtGridPoints.AcceptsReturn = True
        Me.txtGridPoints.AutoCompleteCustomList = New String() {}
        Me.txtGridPoints.AutoCompleteQuickFormat = Nothing
        Me.txtGridPoints.BackColor = System.Drawing.SystemColors.Window
        Me.hlpWTH.SetContextID(Me.txtGridPoints, 2319)
        Me.txtGridPoints.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtGridPoints.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGridPoints.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGridPoints.Location = New System.Drawing.Point(28, 108)
        Me.txtGridPoints.MaxLength = 0
        Me.txtGridPoints.Name = "txtGridPoints"
        Me.txtGridPoints.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtGridPoints.Size = New System.Drawing.Size(51, 20)
        Me.txtGridPoints.TabIndex = 5
        Me.txtGridPoints.Validator.ValidationMode = i2.Windows.Forms.TextBoxValidationMode.Numeric
        CType(Me.txtGridPoints.Validator, i2.Windows.Forms.TextCtrlValidator).ValidationStyle = i2.Windows.Forms.TextCtrlValidationStyles.ErrorProviderIcon Or i2.Windows.Forms.TextCtrlValidationStyles.ErrorProviderToolTip
        '
        'optThemeAvg
        '
        Me.optThemeAvg.BackColor = System.Drawing.SystemColors.Control
        Me.optThemeAvg.Checked = True
        Me.hlpWTH.SetContextID(Me.optThemeAvg, 2312)
        Me.optThemeAvg.Cursor = System.Windows.Forms.Cursors.Default
        Me.optThemeAvg.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optThemeAvg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optThemeAvg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optThemeAvg.Location = New System.Drawing.Point(9, 23)
        Me.optThemeAvg.Name = "optThemeAvg"
        Me.optThemeAvg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optThemeAvg.Size = New System.Drawing.Size(181, 13)
        Me.optThemeAvg.TabIndex = 0
        Me.optThemeAvg.TabStop = True
        Me.optThemeAvg.Text = "Average"
        Me.optThemeAvg.UseVisualStyleBackColor = False
        '
        'optThemeSepGrid
        '
        Me.optThemeSepGrid.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.optThemeSepGrid, 2317)
        Me.optThemeSepGrid.Cursor = System.Windows.Forms.Cursors.Default
        Me.optThemeSepGrid.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optThemeSepGrid.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optThemeSepGrid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optThemeSepGrid.Location = New System.Drawing.Point(9, 92)
        Me.optThemeSepGrid.Name = "optThemeSepGrid"
        Me.optThemeSepGrid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optThemeSepGrid.Size = New System.Drawing.Size(176, 13)
        Me.optThemeSepGrid.TabIndex = 4
        Me.optThemeSepGrid.TabStop = True
        Me.optThemeSepGrid.Text = "Grid Points:"
        Me.optThemeSepGrid.UseVisualStyleBackColor = False
        '
        'optThemeSep
        '
        Me.optThemeSep.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.optThemeSep, 2316)
        Me.optThemeSep.Cursor = System.Windows.Forms.Cursors.Default
        Me.optThemeSep.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optThemeSep.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optThemeSep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optThemeSep.Location = New System.Drawing.Point(9, 44)
        Me.optThemeSep.Name = "optThemeSep"
        Me.optThemeSep.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optThemeSep.Size = New System.Drawing.Size(181, 13)
        Me.optThemeSep.TabIndex = 1
        Me.optThemeSep.TabStop = True
        Me.optThemeSep.Text = "Distance:"
        Me.optThemeSep.UseVisualStyleBackColor = False
        '
        'lblMeasurementUnits
        '
        Me.lblMeasurementUnits.BackColor = System.Drawing.SystemColors.Control
        Me.lblMeasurementUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMeasurementUnits.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblMeasurementUnits.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMeasurementUnits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMeasurementUnits.Location = New System.Drawing.Point(84, 63)
        Me.lblMeasurementUnits.Name = "lblMeasurementUnits"
        Me.lblMeasurementUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMeasurementUnits.Size = New System.Drawing.Size(102, 13)
        Me.lblMeasurementUnits.TabIndex = 3
        Me.lblMeasurementUnits.Text = "(not set)"
        '
        'fraOptions
        '
        Me.fraOptions.BackColor = System.Drawing.SystemColors.Control
        Me.fraOptions.Controls.Add(Me.chkThemesStraighten)
        Me.fraOptions.Controls.Add(Me.chkThemesAlign)
        Me.fraOptions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOptions.Location = New System.Drawing.Point(230, 153)
        Me.fraOptions.Mirrored = False
        Me.fraOptions.Name = "fraOptions"
        Me.fraOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraOptions.Size = New System.Drawing.Size(208, 76)
        Me.fraOptions.TabIndex = 3
        Me.fraOptions.TabStop = False
        Me.fraOptions.Text = "Align&ment"
        '
        'chkThemesStraighten
        '
        Me.chkThemesStraighten.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.chkThemesStraighten, 2304)
        Me.chkThemesStraighten.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkThemesStraighten.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkThemesStraighten.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkThemesStraighten.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkThemesStraighten.Location = New System.Drawing.Point(11, 45)
        Me.chkThemesStraighten.Name = "chkThemesStraighten"
        Me.chkThemesStraighten.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkThemesStraighten.Size = New System.Drawing.Size(189, 28)
        Me.chkThemesStraighten.TabIndex = 1
        Me.chkThemesStraighten.Text = "Diverting Event Frames"
        Me.chkThemesStraighten.UseVisualStyleBackColor = False
        '
        'chkThemesAlign
        '
        Me.chkThemesAlign.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.chkThemesAlign, 2302)
        Me.chkThemesAlign.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkThemesAlign.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkThemesAlign.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkThemesAlign.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkThemesAlign.Location = New System.Drawing.Point(11, 21)
        Me.chkThemesAlign.Name = "chkThemesAlign"
        Me.chkThemesAlign.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkThemesAlign.Size = New System.Drawing.Size(189, 18)
        Me.chkThemesAlign.TabIndex = 0
        Me.chkThemesAlign.Text = "Theme Line Icons"
        Me.chkThemesAlign.UseVisualStyleBackColor = False
        '
        'hlpWTH
        '
        Me.hlpWTH.HelpFile = Nothing
        '
        'ThemeLayoutPage
        '
        Me.Controls.Add(Me.fraOrder)
        Me.Controls.Add(Me.fraApplyTo)
        Me.Controls.Add(Me.fraThemeSeparation)
        Me.Controls.Add(Me.fraOptions)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ThemeLayoutPage"
        Me.Size = New System.Drawing.Size(453, 236)
        Me.fraOrder.ResumeLayout(False)
        Me.fraApplyTo.ResumeLayout(False)
        Me.fraThemeSeparation.ResumeLayout(False)
        Me.fraThemeSeparation.PerformLayout()
        Me.fraOptions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents optThemeOrderReverse As System.Windows.Forms.RadioButton
    Friend WithEvents chkThemesOrderDesc As System.Windows.Forms.CheckBox
    Friend WithEvents optThemeOrderAttribute As System.Windows.Forms.RadioButton
    Friend WithEvents cboAttributeList As i2.Windows.Forms.ComboBox
    Friend WithEvents optThemeOrderNone As System.Windows.Forms.RadioButton
    Friend WithEvents fraOrder As i2.Windows.Forms.GroupBox
    Friend WithEvents optApplyToEntireChart As System.Windows.Forms.RadioButton
    Friend WithEvents optApplyToSelection As System.Windows.Forms.RadioButton
    Friend WithEvents fraApplyTo As i2.Windows.Forms.GroupBox
    Friend WithEvents txtGridPoints As i2.Windows.Forms.TextBox
    Friend WithEvents txtDistance As i2.Windows.Forms.TextBox
    Friend WithEvents optThemeAvg As System.Windows.Forms.RadioButton
    Friend WithEvents optThemeSepGrid As System.Windows.Forms.RadioButton
    Friend WithEvents optThemeSep As System.Windows.Forms.RadioButton
    Friend WithEvents lblMeasurementUnits As System.Windows.Forms.Label
    Friend WithEvents fraThemeSeparation As i2.Windows.Forms.GroupBox
    Friend WithEvents chkThemesStraighten As System.Windows.Forms.CheckBox
    Friend WithEvents chkThemesAlign As System.Windows.Forms.CheckBox
    Friend WithEvents hlpWTH As i2.Notebook.Internal.WinHelpWTH
    Friend WithEvents fraOptions As i2.Windows.Forms.GroupBox
#End Region
End Class

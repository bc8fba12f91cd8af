Partial Class OrderedLayoutPage
    Inherits i2.Notebook.Support.UserControlPlugin

    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents optApplyToSpecifiedPeriod As System.Windows.Forms.RadioButton
    Friend WithEvents optApplyToEntireChart As System.Windows.Forms.RadioButton
    Friend WithEvents optApplyToSelection As System.Windows.Forms.RadioButton
    Friend WithEvents i2dtApplyToSpecifiedPeriodFrom As AxInterop.i2DateTimeControl.Axi2DateTimePicker
    Friend WithEvents i2dtApplyToSpecifiedPeriodTo As AxInterop.i2DateTimeControl.Axi2DateTimePicker
    Friend WithEvents lblApplyToSpecifiedPeriodTo As System.Windows.Forms.Label
    Friend WithEvents lblApplyToSpecifiedPeriodFrom As System.Windows.Forms.Label
    Friend WithEvents fraApplyTo As i2.Windows.Forms.GroupBox
    Friend WithEvents txtSeparateItemsBy As i2.Windows.Forms.TextBox
    Friend WithEvents lblMeasurementUnits As System.Windows.Forms.Label
    Friend WithEvents lblSeparateItemsBy As System.Windows.Forms.Label
    Friend WithEvents hlpWTH As i2.Notebook.Internal.WinHelpWTH
    Friend WithEvents fraOrderedItems As i2.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OrderedLayoutPage))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraApplyTo = New i2.Windows.Forms.GroupBox
        Me.optApplyToSpecifiedPeriod = New System.Windows.Forms.RadioButton
        Me.optApplyToEntireChart = New System.Windows.Forms.RadioButton
        Me.optApplyToSelection = New System.Windows.Forms.RadioButton
        Me.i2dtApplyToSpecifiedPeriodFrom = New AxInterop.i2DateTimeControl.Axi2DateTimePicker
        Me.i2dtApplyToSpecifiedPeriodTo = New AxInterop.i2DateTimeControl.Axi2DateTimePicker
        Me.lblApplyToSpecifiedPeriodTo = New System.Windows.Forms.Label
        Me.lblApplyToSpecifiedPeriodFrom = New System.Windows.Forms.Label
        Me.fraOrderedItems = New i2.Windows.Forms.GroupBox
        Me.txtSeparateItemsBy = New i2.Windows.Forms.TextBox
        Me.lblMeasurementUnits = New System.Windows.Forms.Label
        Me.lblSeparateItemsBy = New System.Windows.Forms.Label
        Me.hlpWTH = New i2.Notebook.Internal.WinHelpWTH(Me.components)
        Me.fraApplyTo.SuspendLayout()
        CType(Me.i2dtApplyToSpecifiedPeriodFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.i2dtApplyToSpecifiedPeriodTo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOrderedItems.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraApplyTo
        '
        Me.fraApplyTo.BackColor = System.Drawing.SystemColors.Control
        Me.fraApplyTo.Controls.Add(Me.optApplyToSpecifiedPeriod)
        Me.fraApplyTo.Controls.Add(Me.optApplyToEntireChart)
        Me.fraApplyTo.Controls.Add(Me.optApplyToSelection)
        Me.fraApplyTo.Controls.Add(Me.i2dtApplyToSpecifiedPeriodFrom)
        Me.fraApplyTo.Controls.Add(Me.i2dtApplyToSpecifiedPeriodTo)
        Me.fraApplyTo.Controls.Add(Me.lblApplyToSpecifiedPeriodTo)
        Me.fraApplyTo.Controls.Add(Me.lblApplyToSpecifiedPeriodFrom)
        Me.fraApplyTo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraApplyTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        'optApplyToSpecifiedPeriod
        '
        Me.optApplyToSpecifiedPeriod.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.optApplyToSpecifiedPeriod, 2109)
        Me.optApplyToSpecifiedPeriod.Cursor = System.Windows.Forms.Cursors.Default
        Me.optApplyToSpecifiedPeriod.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optApplyToSpecifiedPeriod.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.hlpWTH.SetContextID(Me.optApplyToEntireChart, 2107)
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
        Me.optApplyToEntireChart.Text = "Entire Chart"
        Me.optApplyToEntireChart.UseVisualStyleBackColor = False
        '
        'optApplyToSelection
        '
        Me.optApplyToSelection.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.optApplyToSelection, 2108)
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
        Me.optApplyToSelection.Text = "Selection Range"
        Me.optApplyToSelection.UseVisualStyleBackColor = False
        '
        'i2dtApplyToSpecifiedPeriodFrom
        '
        Me.hlpWTH.SetContextID(Me.i2dtApplyToSpecifiedPeriodFrom, 2101)
        Me.i2dtApplyToSpecifiedPeriodFrom.Location = New System.Drawing.Point(28, 100)
        Me.i2dtApplyToSpecifiedPeriodFrom.Name = "i2dtApplyToSpecifiedPeriodFrom"
        Me.i2dtApplyToSpecifiedPeriodFrom.OcxState = CType(resources.GetObject("i2dtApplyToSpecifiedPeriodFrom.OcxState"), System.Windows.Forms.AxHost.State)
        Me.i2dtApplyToSpecifiedPeriodFrom.Size = New System.Drawing.Size(164, 21)
        Me.i2dtApplyToSpecifiedPeriodFrom.TabIndex = 4
        '
        'i2dtApplyToSpecifiedPeriodTo
        '
        Me.hlpWTH.SetContextID(Me.i2dtApplyToSpecifiedPeriodTo, 2102)
        Me.i2dtApplyToSpecifiedPeriodTo.Location = New System.Drawing.Point(28, 145)
        Me.i2dtApplyToSpecifiedPeriodTo.Name = "i2dtApplyToSpecifiedPeriodTo"
        Me.i2dtApplyToSpecifiedPeriodTo.OcxState = CType(resources.GetObject("i2dtApplyToSpecifiedPeriodTo.OcxState"), System.Windows.Forms.AxHost.State)
        Me.i2dtApplyToSpecifiedPeriodTo.Size = New System.Drawing.Size(164, 21)
        Me.i2dtApplyToSpecifiedPeriodTo.TabIndex = 6
        '
        'lblApplyToSpecifiedPeriodTo
        '
        Me.lblApplyToSpecifiedPeriodTo.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.lblApplyToSpecifiedPeriodTo, 2104)
        Me.lblApplyToSpecifiedPeriodTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblApplyToSpecifiedPeriodTo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblApplyToSpecifiedPeriodTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblApplyToSpecifiedPeriodTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblApplyToSpecifiedPeriodTo.Location = New System.Drawing.Point(28, 129)
        Me.lblApplyToSpecifiedPeriodTo.Name = "lblApplyToSpecifiedPeriodTo"
        Me.lblApplyToSpecifiedPeriodTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblApplyToSpecifiedPeriodTo.Size = New System.Drawing.Size(157, 13)
        Me.lblApplyToSpecifiedPeriodTo.TabIndex = 5
        Me.lblApplyToSpecifiedPeriodTo.Text = "To:"
        '
        'lblApplyToSpecifiedPeriodFrom
        '
        Me.lblApplyToSpecifiedPeriodFrom.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.lblApplyToSpecifiedPeriodFrom, 2103)
        Me.lblApplyToSpecifiedPeriodFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblApplyToSpecifiedPeriodFrom.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblApplyToSpecifiedPeriodFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblApplyToSpecifiedPeriodFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblApplyToSpecifiedPeriodFrom.Location = New System.Drawing.Point(28, 84)
        Me.lblApplyToSpecifiedPeriodFrom.Name = "lblApplyToSpecifiedPeriodFrom"
        Me.lblApplyToSpecifiedPeriodFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblApplyToSpecifiedPeriodFrom.Size = New System.Drawing.Size(169, 13)
        Me.lblApplyToSpecifiedPeriodFrom.TabIndex = 3
        Me.lblApplyToSpecifiedPeriodFrom.Text = "From:"
        '
        'fraOrderedItems
        '
        Me.fraOrderedItems.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrderedItems.Controls.Add(Me.txtSeparateItemsBy)
        Me.fraOrderedItems.Controls.Add(Me.lblMeasurementUnits)
        Me.fraOrderedItems.Controls.Add(Me.lblSeparateItemsBy)
        Me.fraOrderedItems.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraOrderedItems.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrderedItems.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrderedItems.Location = New System.Drawing.Point(230, 7)
        Me.fraOrderedItems.Mirrored = False
        Me.fraOrderedItems.Name = "fraOrderedItems"
        Me.fraOrderedItems.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraOrderedItems.Size = New System.Drawing.Size(208, 179)
        Me.fraOrderedItems.TabIndex = 1
        Me.fraOrderedItems.TabStop = False
        Me.fraOrderedItems.Text = "&Ordered Items"
        '
        'txtSeparateItemsBy
        '
        Me.txtSeparateItemsBy.AcceptsReturn = True
        Me.txtSeparateItemsBy.AutoCompleteCustomList = New String(-1) {}
        Me.txtSeparateItemsBy.AutoCompleteQuickFormat = Nothing
        Me.txtSeparateItemsBy.BackColor = System.Drawing.SystemColors.Window
        Me.hlpWTH.SetContextID(Me.txtSeparateItemsBy, 2112)
        Me.txtSeparateItemsBy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSeparateItemsBy.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSeparateItemsBy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSeparateItemsBy.Location = New System.Drawing.Point(11, 39)
        Me.txtSeparateItemsBy.MaxLength = 0
        Me.txtSeparateItemsBy.Name = "txtSeparateItemsBy"
        Me.txtSeparateItemsBy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSeparateItemsBy.Size = New System.Drawing.Size(51, 20)
        Me.txtSeparateItemsBy.TabIndex = 1
        Me.txtSeparateItemsBy.Validator.ValidationMode = i2.Windows.Forms.TextBoxValidationMode.tbvNumberRange
        CType(Me.txtSeparateItemsBy.Validator, i2.Windows.Forms.TextCtrlValidator).ValidationStyle = i2.Windows.Forms.TextCtrlValidationStyles.vsbDefault Or i2.Windows.Forms.TextCtrlValidationStyles.vsbRangeStrict
        '
        'lblMeasurementUnits
        '
        Me.lblMeasurementUnits.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.lblMeasurementUnits, 2105)
        Me.lblMeasurementUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMeasurementUnits.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblMeasurementUnits.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMeasurementUnits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMeasurementUnits.Location = New System.Drawing.Point(67, 42)
        Me.lblMeasurementUnits.Name = "lblMeasurementUnits"
        Me.lblMeasurementUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMeasurementUnits.Size = New System.Drawing.Size(118, 13)
        Me.lblMeasurementUnits.TabIndex = 2
        Me.lblMeasurementUnits.Text = "(not set)"
        '
        'lblSeparateItemsBy
        '
        Me.lblSeparateItemsBy.BackColor = System.Drawing.SystemColors.Control
        Me.hlpWTH.SetContextID(Me.lblSeparateItemsBy, 2106)
        Me.lblSeparateItemsBy.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSeparateItemsBy.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSeparateItemsBy.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeparateItemsBy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSeparateItemsBy.Location = New System.Drawing.Point(11, 23)
        Me.lblSeparateItemsBy.Name = "lblSeparateItemsBy"
        Me.lblSeparateItemsBy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSeparateItemsBy.Size = New System.Drawing.Size(187, 13)
        Me.lblSeparateItemsBy.TabIndex = 0
        Me.lblSeparateItemsBy.Text = "Separate Items By:"
        '
        'hlpWTH
        '
        Me.hlpWTH.HelpFile = Nothing
        '
        'OrderedLayoutPage
        '
        Me.Controls.Add(Me.fraApplyTo)
        Me.Controls.Add(Me.fraOrderedItems)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "OrderedLayoutPage"
        Me.Size = New System.Drawing.Size(453, 247)
        Me.fraApplyTo.ResumeLayout(False)
        CType(Me.i2dtApplyToSpecifiedPeriodFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.i2dtApplyToSpecifiedPeriodTo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOrderedItems.ResumeLayout(False)
        Me.fraOrderedItems.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class

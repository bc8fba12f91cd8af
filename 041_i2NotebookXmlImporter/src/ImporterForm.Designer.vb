Partial Class ImporterForm
   Inherits i2.Windows.Forms.Form

   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing Then
         If Not (components Is Nothing) Then
            components.Dispose()
         End If
      End If
      MyBase.Dispose(disposing)
   End Sub

   Private components As System.ComponentModel.IContainer

   <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container()
      Me.tipImportForm = New System.Windows.Forms.ToolTip(Me.components)
      Me.chkNewChart = New System.Windows.Forms.CheckBox()
      Me.chkAutoLayout = New System.Windows.Forms.CheckBox()
      Me.fraStyleSheet = New i2.Windows.Forms.GroupBox()
      Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
      Me.chkApplyConversion = New System.Windows.Forms.CheckBox()
      Me.cmdBrowseXsl = New System.Windows.Forms.Button()
      Me.txtXslFileName = New i2.Windows.Forms.TextBox()
      Me.fraImport = New i2.Windows.Forms.GroupBox()
      Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
      Me.cmdBrowseXml = New System.Windows.Forms.Button()
      Me.txtXmlFileName = New i2.Windows.Forms.TextBox()
      Me.cmdHelp = New System.Windows.Forms.Button()
      Me.cmdCancel = New System.Windows.Forms.Button()
      Me.cmdOK = New System.Windows.Forms.Button()
      Me.dlgOpen = New System.Windows.Forms.OpenFileDialog()
      Me.HelpWTH = New i2.Notebook.Internal.WinHelpWTH(Me.components)
      Me.chkValidation = New System.Windows.Forms.CheckBox()
      Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
      Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
      Me.fraStyleSheet.SuspendLayout()
      Me.TableLayoutPanel4.SuspendLayout()
      Me.fraImport.SuspendLayout()
      Me.TableLayoutPanel3.SuspendLayout()
      Me.TableLayoutPanel1.SuspendLayout()
      Me.TableLayoutPanel2.SuspendLayout()
      Me.SuspendLayout()
      '
      'chkNewChart
      '
      Me.chkNewChart.Anchor = System.Windows.Forms.AnchorStyles.Left
      Me.chkNewChart.AutoSize = True
      Me.HelpWTH.SetContextID(Me.chkNewChart, 4503)
      Me.chkNewChart.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.chkNewChart.Location = New System.Drawing.Point(9, 137)
      Me.chkNewChart.Margin = New System.Windows.Forms.Padding(9, 3, 3, 3)
      Me.chkNewChart.Name = "chkNewChart"
      Me.chkNewChart.Size = New System.Drawing.Size(119, 18)
      Me.chkNewChart.TabIndex = 7
      Me.chkNewChart.Text = "Create New Chart"
      '
      'chkAutoLayout
      '
      Me.chkAutoLayout.Anchor = System.Windows.Forms.AnchorStyles.Left
      Me.chkAutoLayout.AutoSize = True
      Me.HelpWTH.SetContextID(Me.chkAutoLayout, 4502)
      Me.chkAutoLayout.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.chkAutoLayout.Location = New System.Drawing.Point(9, 161)
      Me.chkAutoLayout.Margin = New System.Windows.Forms.Padding(9, 3, 3, 3)
      Me.chkAutoLayout.Name = "chkAutoLayout"
      Me.chkAutoLayout.Size = New System.Drawing.Size(142, 18)
      Me.chkAutoLayout.TabIndex = 8
      Me.chkAutoLayout.Text = "Layout Imported Items"
      '
      'fraStyleSheet
      '
      Me.fraStyleSheet.AutoSize = True
      Me.fraStyleSheet.Controls.Add(Me.TableLayoutPanel4)
      Me.fraStyleSheet.Dock = System.Windows.Forms.DockStyle.Fill
      Me.fraStyleSheet.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.fraStyleSheet.Location = New System.Drawing.Point(3, 58)
      Me.fraStyleSheet.Mirrored = False
      Me.fraStyleSheet.Name = "fraStyleSheet"
      Me.fraStyleSheet.Size = New System.Drawing.Size(407, 73)
      Me.fraStyleSheet.TabIndex = 3
      Me.fraStyleSheet.TabStop = False
      Me.fraStyleSheet.Text = "&Transform"
      '
      'TableLayoutPanel4
      '
      Me.TableLayoutPanel4.AutoSize = True
      Me.TableLayoutPanel4.ColumnCount = 2
      Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
      Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
      Me.TableLayoutPanel4.Controls.Add(Me.chkApplyConversion, 0, 0)
      Me.TableLayoutPanel4.Controls.Add(Me.cmdBrowseXsl, 1, 1)
      Me.TableLayoutPanel4.Controls.Add(Me.txtXslFileName, 0, 1)
      Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
      Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 17)
      Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
      Me.TableLayoutPanel4.RowCount = 2
      Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.TableLayoutPanel4.Size = New System.Drawing.Size(401, 53)
      Me.TableLayoutPanel4.TabIndex = 7
      '
      'chkApplyConversion
      '
      Me.chkApplyConversion.Anchor = System.Windows.Forms.AnchorStyles.Left
      Me.chkApplyConversion.AutoSize = True
      Me.HelpWTH.SetContextID(Me.chkApplyConversion, 4501)
      Me.chkApplyConversion.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.chkApplyConversion.Location = New System.Drawing.Point(3, 3)
      Me.chkApplyConversion.Name = "chkApplyConversion"
      Me.chkApplyConversion.Size = New System.Drawing.Size(117, 18)
      Me.chkApplyConversion.TabIndex = 4
      Me.chkApplyConversion.Text = "Apply Style Sheet"
      '
      'cmdBrowseXsl
      '
      Me.cmdBrowseXsl.Anchor = System.Windows.Forms.AnchorStyles.Left
      Me.cmdBrowseXsl.AutoSize = True
      Me.HelpWTH.SetContextID(Me.cmdBrowseXsl, 4505)
      Me.cmdBrowseXsl.Enabled = False
      Me.cmdBrowseXsl.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.cmdBrowseXsl.Location = New System.Drawing.Point(301, 27)
      Me.cmdBrowseXsl.Name = "cmdBrowseXsl"
      Me.cmdBrowseXsl.Size = New System.Drawing.Size(97, 23)
      Me.cmdBrowseXsl.TabIndex = 5
      Me.cmdBrowseXsl.Text = "Browse..."
      '
      'txtXslFileName
      '
      Me.txtXslFileName.Anchor = System.Windows.Forms.AnchorStyles.Left
      Me.txtXslFileName.AutoCompleteCustomList = New String(-1) {}
      Me.txtXslFileName.AutoCompleteListType = i2.Windows.Forms.TextBoxAutoCompleteListTypes.MacroBehavior
      Me.txtXslFileName.AutoCompleteOptions = i2.Windows.Forms.TextBoxAutoCompleteFlags.DefaultBehavior
      Me.txtXslFileName.AutoCompleteQuickFormat = Nothing
      Me.HelpWTH.SetContextID(Me.txtXslFileName, 4510)
      Me.txtXslFileName.Enabled = False
      Me.txtXslFileName.Location = New System.Drawing.Point(3, 28)
      Me.txtXslFileName.Name = "txtXslFileName"
      Me.txtXslFileName.Size = New System.Drawing.Size(291, 21)
      Me.txtXslFileName.TabIndex = 6
      Me.txtXslFileName.TrimmingStyle = i2.Windows.Forms.StringEllipsis.EndEllipsis
      Me.txtXslFileName.Validator.UseValidationSeparator = True
      Me.txtXslFileName.Validator.ValidationMode = i2.Windows.Forms.TextBoxValidationMode.ZeroOrMore
      Me.txtXslFileName.Validator.ValidationStyle = i2.Windows.Forms.TextCtrlValidationStyles.File
      Me.txtXslFileName.WordWrap = False
      '
      'fraImport
      '
      Me.fraImport.AutoSize = True
      Me.fraImport.Controls.Add(Me.TableLayoutPanel3)
      Me.fraImport.Dock = System.Windows.Forms.DockStyle.Fill
      Me.fraImport.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.fraImport.Location = New System.Drawing.Point(3, 3)
      Me.fraImport.Mirrored = False
      Me.fraImport.Name = "fraImport"
      Me.fraImport.Size = New System.Drawing.Size(407, 49)
      Me.fraImport.TabIndex = 0
      Me.fraImport.TabStop = False
      Me.fraImport.Text = "&Import From"
      '
      'TableLayoutPanel3
      '
      Me.TableLayoutPanel3.AutoSize = True
      Me.TableLayoutPanel3.ColumnCount = 2
      Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
      Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
      Me.TableLayoutPanel3.Controls.Add(Me.cmdBrowseXml, 1, 0)
      Me.TableLayoutPanel3.Controls.Add(Me.txtXmlFileName, 0, 0)
      Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
      Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 17)
      Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
      Me.TableLayoutPanel3.RowCount = 1
      Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.TableLayoutPanel3.Size = New System.Drawing.Size(401, 29)
      Me.TableLayoutPanel3.TabIndex = 3
      '
      'cmdBrowseXml
      '
      Me.cmdBrowseXml.Anchor = System.Windows.Forms.AnchorStyles.Left
      Me.cmdBrowseXml.AutoSize = True
      Me.HelpWTH.SetContextID(Me.cmdBrowseXml, 4504)
      Me.cmdBrowseXml.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.cmdBrowseXml.Location = New System.Drawing.Point(301, 3)
      Me.cmdBrowseXml.Name = "cmdBrowseXml"
      Me.cmdBrowseXml.Size = New System.Drawing.Size(97, 23)
      Me.cmdBrowseXml.TabIndex = 1
      Me.cmdBrowseXml.Text = "Browse..."
      '
      'txtXmlFileName
      '
      Me.txtXmlFileName.Anchor = System.Windows.Forms.AnchorStyles.Left
      Me.txtXmlFileName.AutoCompleteCustomList = New String(-1) {}
      Me.txtXmlFileName.AutoCompleteListType = i2.Windows.Forms.TextBoxAutoCompleteListTypes.MacroBehavior
      Me.txtXmlFileName.AutoCompleteOptions = i2.Windows.Forms.TextBoxAutoCompleteFlags.DefaultBehavior
      Me.txtXmlFileName.AutoCompleteQuickFormat = Nothing
      Me.HelpWTH.SetContextID(Me.txtXmlFileName, 4509)
      Me.txtXmlFileName.Location = New System.Drawing.Point(3, 4)
      Me.txtXmlFileName.Name = "txtXmlFileName"
      Me.txtXmlFileName.Size = New System.Drawing.Size(291, 21)
      Me.txtXmlFileName.TabIndex = 2
      Me.txtXmlFileName.TrimmingStyle = i2.Windows.Forms.StringEllipsis.EndEllipsis
      Me.txtXmlFileName.Validator.ValidationMode = i2.Windows.Forms.TextBoxValidationMode.ZeroOrMore
      Me.txtXmlFileName.Validator.ValidationStyle = i2.Windows.Forms.TextCtrlValidationStyles.File
      '
      'cmdHelp
      '
      Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.cmdHelp.AutoSize = True
      Me.HelpWTH.SetContextID(Me.cmdHelp, 4507)
      Me.cmdHelp.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.cmdHelp.Location = New System.Drawing.Point(3, 65)
      Me.cmdHelp.Name = "cmdHelp"
      Me.cmdHelp.Size = New System.Drawing.Size(85, 25)
      Me.cmdHelp.TabIndex = 11
      Me.cmdHelp.Text = "Help"
      '
      'cmdCancel
      '
      Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.cmdCancel.AutoSize = True
      Me.HelpWTH.SetContextID(Me.cmdCancel, 4506)
      Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.cmdCancel.Location = New System.Drawing.Point(3, 34)
      Me.cmdCancel.Name = "cmdCancel"
      Me.cmdCancel.Size = New System.Drawing.Size(85, 25)
      Me.cmdCancel.TabIndex = 10
      Me.cmdCancel.Text = "Cancel"
      '
      'cmdOK
      '
      Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.cmdOK.AutoSize = True
      Me.HelpWTH.SetContextID(Me.cmdOK, 4508)
      Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
      Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.cmdOK.Location = New System.Drawing.Point(3, 3)
      Me.cmdOK.Name = "cmdOK"
      Me.cmdOK.Size = New System.Drawing.Size(85, 25)
      Me.cmdOK.TabIndex = 9
      Me.cmdOK.Text = "OK"
      '
      'dlgOpen
      '
      Me.dlgOpen.ShowHelp = True
      '
      'HelpWTH
      '
      Me.HelpWTH.HelpFile = Nothing
      '
      'chkValidation
      '
      Me.chkValidation.Anchor = System.Windows.Forms.AnchorStyles.Left
      Me.chkValidation.AutoSize = True
      Me.HelpWTH.SetContextID(Me.chkValidation, 44090)
      Me.chkValidation.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.chkValidation.Location = New System.Drawing.Point(9, 185)
      Me.chkValidation.Margin = New System.Windows.Forms.Padding(9, 3, 3, 3)
      Me.chkValidation.Name = "chkValidation"
      Me.chkValidation.Size = New System.Drawing.Size(192, 18)
      Me.chkValidation.TabIndex = 8
      Me.chkValidation.Text = "Enable Enhanced Validation Rules"
      '
      'TableLayoutPanel1
      '
      Me.TableLayoutPanel1.AutoSize = True
      Me.TableLayoutPanel1.ColumnCount = 1
      Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
      Me.TableLayoutPanel1.Controls.Add(Me.cmdOK, 0, 0)
      Me.TableLayoutPanel1.Controls.Add(Me.cmdCancel, 0, 1)
      Me.TableLayoutPanel1.Controls.Add(Me.cmdHelp, 0, 2)
      Me.TableLayoutPanel1.Location = New System.Drawing.Point(416, 3)
      Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
      Me.TableLayoutPanel1.RowCount = 3
      Me.TableLayoutPanel2.SetRowSpan(Me.TableLayoutPanel1, 5)
      Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.TableLayoutPanel1.Size = New System.Drawing.Size(91, 93)
      Me.TableLayoutPanel1.TabIndex = 12
      '
      'TableLayoutPanel2
      '
      Me.TableLayoutPanel2.AutoSize = True
      Me.TableLayoutPanel2.ColumnCount = 2
      Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
      Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
      Me.TableLayoutPanel2.Controls.Add(Me.chkValidation, 0, 4)
      Me.TableLayoutPanel2.Controls.Add(Me.fraStyleSheet, 0, 1)
      Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel1, 1, 0)
      Me.TableLayoutPanel2.Controls.Add(Me.fraImport, 0, 0)
      Me.TableLayoutPanel2.Controls.Add(Me.chkAutoLayout, 0, 3)
      Me.TableLayoutPanel2.Controls.Add(Me.chkNewChart, 0, 2)
      Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
      Me.TableLayoutPanel2.Location = New System.Drawing.Point(4, 4)
      Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
      Me.TableLayoutPanel2.RowCount = 5
      Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.TableLayoutPanel2.Size = New System.Drawing.Size(510, 206)
      Me.TableLayoutPanel2.TabIndex = 13
      '
      'ImporterForm
      '
      Me.AcceptButton = Me.cmdOK
      Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
      Me.AutoSize = True
      Me.CancelButton = Me.cmdCancel
      Me.ClientSize = New System.Drawing.Size(518, 214)
      Me.Controls.Add(Me.TableLayoutPanel2)
      Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
      Me.HelpButton = True
      Me.Location = New System.Drawing.Point(3, 22)
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "ImporterForm"
      Me.Padding = New System.Windows.Forms.Padding(4)
      Me.RightToLeftLayout = True
      Me.ShowInTaskbar = False
      Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
      Me.Text = "Import XML"
      Me.fraStyleSheet.ResumeLayout(False)
      Me.fraStyleSheet.PerformLayout()
      Me.TableLayoutPanel4.ResumeLayout(False)
      Me.TableLayoutPanel4.PerformLayout()
      Me.fraImport.ResumeLayout(False)
      Me.fraImport.PerformLayout()
      Me.TableLayoutPanel3.ResumeLayout(False)
      Me.TableLayoutPanel3.PerformLayout()
      Me.TableLayoutPanel1.ResumeLayout(False)
      Me.TableLayoutPanel1.PerformLayout()
      Me.TableLayoutPanel2.ResumeLayout(False)
      Me.TableLayoutPanel2.PerformLayout()
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub
#Region "Control Declarations Region"
   Friend WithEvents chkAutoLayout As System.Windows.Forms.CheckBox
   Friend WithEvents chkApplyConversion As System.Windows.Forms.CheckBox
   Friend WithEvents chkNewChart As System.Windows.Forms.CheckBox
   Friend WithEvents cmdBrowseXml As System.Windows.Forms.Button
   Friend WithEvents cmdBrowseXsl As System.Windows.Forms.Button
   Friend WithEvents cmdCancel As System.Windows.Forms.Button
   Friend WithEvents cmdHelp As System.Windows.Forms.Button
   Friend WithEvents cmdOK As System.Windows.Forms.Button
   Friend WithEvents fraImport As i2.Windows.Forms.GroupBox
   Friend WithEvents fraStyleSheet As i2.Windows.Forms.GroupBox
   Friend WithEvents txtXmlFileName As i2.Windows.Forms.TextBox
   Friend WithEvents txtXslFileName As i2.Windows.Forms.TextBox
   Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
   Friend WithEvents HelpWTH As i2.Notebook.Internal.WinHelpWTH
   Friend WithEvents chkValidation As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tipImportForm As System.Windows.Forms.ToolTip
#End Region
End Class

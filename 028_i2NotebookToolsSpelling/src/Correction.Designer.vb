Partial Class Correction
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Correction))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cbnChangeAll = New System.Windows.Forms.Button
        Me.cbnIgnoreAll = New System.Windows.Forms.Button
        Me.cbnCancel = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.cbnAdd = New System.Windows.Forms.Button
        Me.cbnChange = New System.Windows.Forms.Button
        Me.cbnIgnore = New System.Windows.Forms.Button
        Me.cbnDelete = New System.Windows.Forms.Button
        Me.txtChangeTo = New i2.Windows.Forms.TextBox
        Me.lstSuggest = New i2.Windows.Forms.ListBox
        Me.txtContext = New System.Windows.Forms.TextBox
        Me.stSource = New System.Windows.Forms.Label
        Me.lblContext = New System.Windows.Forms.Label
        Me.edge = New System.Windows.Forms.Label
        Me.Axi2LinkView1 = New AxInterop.i2NotebookView.Axi2LinkView
        Me.sLegend = New System.Windows.Forms.Label
        Me.MisSpelt = New System.Windows.Forms.Label
        Me.sNotInDic = New System.Windows.Forms.Label
        Me.sChangeTo = New System.Windows.Forms.Label
        Me.sSource = New System.Windows.Forms.Label
        Me.stSuggestion = New System.Windows.Forms.Label
        Me.sRepeated = New System.Windows.Forms.Label
        Me.sDelete = New System.Windows.Forms.Label
        Me.HelpWTH = New i2.Notebook.Internal.WinHelpWTH(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.edge.SuspendLayout()
        CType(Me.Axi2LinkView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbnChangeAll
        '
        Me.cbnChangeAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbnChangeAll.AutoSize = True
        Me.HelpWTH.SetContextID(Me.cbnChangeAll, 504)
        Me.cbnChangeAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbnChangeAll.Location = New System.Drawing.Point(3, 32)
        Me.cbnChangeAll.Name = "cbnChangeAll"
        Me.cbnChangeAll.Size = New System.Drawing.Size(107, 23)
        Me.cbnChangeAll.TabIndex = 11
        Me.cbnChangeAll.Text = "Change All"
        '
        'cbnIgnoreAll
        '
        Me.cbnIgnoreAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbnIgnoreAll.AutoSize = True
        Me.HelpWTH.SetContextID(Me.cbnIgnoreAll, 507)
        Me.cbnIgnoreAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbnIgnoreAll.Location = New System.Drawing.Point(3, 3)
        Me.cbnIgnoreAll.Name = "cbnIgnoreAll"
        Me.cbnIgnoreAll.Size = New System.Drawing.Size(107, 23)
        Me.cbnIgnoreAll.TabIndex = 9
        Me.cbnIgnoreAll.Text = "Ignore All"
        '
        'cbnCancel
        '
        Me.cbnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbnCancel.AutoSize = True
        Me.HelpWTH.SetContextID(Me.cbnCancel, 502)
        Me.cbnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cbnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbnCancel.Location = New System.Drawing.Point(3, 61)
        Me.cbnCancel.Name = "cbnCancel"
        Me.cbnCancel.Size = New System.Drawing.Size(107, 23)
        Me.cbnCancel.TabIndex = 13
        Me.cbnCancel.Text = "Close"
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.AutoSize = True
        Me.HelpWTH.SetContextID(Me.cmdHelp, 508)
        Me.cmdHelp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdHelp.Location = New System.Drawing.Point(3, 90)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(107, 23)
        Me.cmdHelp.TabIndex = 14
        Me.cmdHelp.Text = "Help"
        '
        'cbnAdd
        '
        Me.cbnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbnAdd.AutoSize = True
        Me.HelpWTH.SetContextID(Me.cbnAdd, 501)
        Me.cbnAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbnAdd.Location = New System.Drawing.Point(3, 90)
        Me.cbnAdd.Name = "cbnAdd"
        Me.cbnAdd.Size = New System.Drawing.Size(107, 23)
        Me.cbnAdd.TabIndex = 12
        Me.cbnAdd.Text = "Add"
        '
        'cbnChange
        '
        Me.cbnChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbnChange.AutoSize = True
        Me.HelpWTH.SetContextID(Me.cbnChange, 503)
        Me.cbnChange.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbnChange.Location = New System.Drawing.Point(3, 32)
        Me.cbnChange.Name = "cbnChange"
        Me.cbnChange.Size = New System.Drawing.Size(107, 23)
        Me.cbnChange.TabIndex = 10
        Me.cbnChange.Text = "Change"
        '
        'cbnIgnore
        '
        Me.cbnIgnore.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbnIgnore.AutoSize = True
        Me.HelpWTH.SetContextID(Me.cbnIgnore, 506)
        Me.cbnIgnore.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbnIgnore.Location = New System.Drawing.Point(3, 3)
        Me.cbnIgnore.Name = "cbnIgnore"
        Me.cbnIgnore.Size = New System.Drawing.Size(107, 23)
        Me.cbnIgnore.TabIndex = 8
        Me.cbnIgnore.Text = "Ignore"
        '
        'cbnDelete
        '
        Me.cbnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbnDelete.AutoSize = True
        Me.HelpWTH.SetContextID(Me.cbnDelete, 505)
        Me.cbnDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbnDelete.Location = New System.Drawing.Point(3, 61)
        Me.cbnDelete.Name = "cbnDelete"
        Me.cbnDelete.Size = New System.Drawing.Size(107, 23)
        Me.cbnDelete.TabIndex = 22
        Me.cbnDelete.TabStop = False
        Me.cbnDelete.Text = "Delete"
        Me.cbnDelete.Visible = False
        '
        'txtChangeTo
        '
        Me.txtChangeTo.AcceptsReturn = True
        Me.txtChangeTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtChangeTo.AutoCompleteCustomList = New String(-1) {}
        Me.txtChangeTo.AutoCompleteQuickFormat = Nothing
        Me.HelpWTH.SetContextID(Me.txtChangeTo, 514)
        Me.txtChangeTo.Location = New System.Drawing.Point(128, 76)
        Me.txtChangeTo.MaxLength = 0
        Me.txtChangeTo.Name = "txtChangeTo"
        Me.txtChangeTo.Size = New System.Drawing.Size(377, 21)
        Me.txtChangeTo.TabIndex = 5
        '
        'lstSuggest
        '
        Me.HelpWTH.SetContextID(Me.lstSuggest, 512)
        Me.lstSuggest.Location = New System.Drawing.Point(8, 120)
        Me.lstSuggest.Name = "lstSuggest"
        Me.lstSuggest.SelectedItem = Nothing
        Me.lstSuggest.Size = New System.Drawing.Size(253, 121)
        Me.lstSuggest.TabIndex = 7
        '
        'txtContext
        '
        Me.txtContext.AcceptsReturn = True
        Me.txtContext.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpWTH.SetContextID(Me.txtContext, 511)
        Me.txtContext.HideSelection = False
        Me.txtContext.Location = New System.Drawing.Point(8, 308)
        Me.txtContext.MaxLength = 0
        Me.txtContext.Multiline = True
        Me.txtContext.Name = "txtContext"
        Me.txtContext.ReadOnly = True
        Me.txtContext.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtContext.Size = New System.Drawing.Size(497, 89)
        Me.txtContext.TabIndex = 18
        Me.txtContext.TabStop = False
        '
        'stSource
        '
        Me.stSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.stSource.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.HelpWTH.SetContextID(Me.stSource, 520)
        Me.stSource.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.stSource.Location = New System.Drawing.Point(8, 264)
        Me.stSource.Name = "stSource"
        Me.stSource.Size = New System.Drawing.Size(497, 19)
        Me.stSource.TabIndex = 16
        Me.stSource.UseMnemonic = False
        '
        'lblContext
        '
        Me.lblContext.AutoSize = True
        Me.HelpWTH.SetContextID(Me.lblContext, 511)
        Me.lblContext.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblContext.Location = New System.Drawing.Point(8, 292)
        Me.lblContext.Name = "lblContext"
        Me.lblContext.Size = New System.Drawing.Size(50, 13)
        Me.lblContext.TabIndex = 17
        Me.lblContext.Text = "Context:"
        '
        'edge
        '
        Me.edge.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.edge.Controls.Add(Me.Axi2LinkView1)
        Me.edge.Controls.Add(Me.sLegend)
        Me.edge.Location = New System.Drawing.Point(8, 8)
        Me.edge.Name = "edge"
        Me.edge.Size = New System.Drawing.Size(105, 89)
        Me.edge.TabIndex = 0
        '
        'Axi2LinkView1
        '
        Me.HelpWTH.SetContextID(Me.Axi2LinkView1, 510)
        Me.Axi2LinkView1.Enabled = True
        Me.Axi2LinkView1.Location = New System.Drawing.Point(0, 0)
        Me.Axi2LinkView1.Name = "Axi2LinkView1"
        Me.Axi2LinkView1.OcxState = CType(resources.GetObject("Axi2LinkView1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Axi2LinkView1.Size = New System.Drawing.Size(105, 89)
        Me.Axi2LinkView1.TabIndex = 23
        '
        'sLegend
        '
        Me.sLegend.BackColor = System.Drawing.SystemColors.Control
        Me.sLegend.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.sLegend.Location = New System.Drawing.Point(8, 40)
        Me.sLegend.Name = "sLegend"
        Me.sLegend.Size = New System.Drawing.Size(105, 25)
        Me.sLegend.TabIndex = 19
        Me.sLegend.Text = "Legend Text"
        Me.sLegend.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'MisSpelt
        '
        Me.MisSpelt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MisSpelt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.HelpWTH.SetContextID(Me.MisSpelt, 513)
        Me.MisSpelt.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.MisSpelt.Location = New System.Drawing.Point(128, 26)
        Me.MisSpelt.Name = "MisSpelt"
        Me.MisSpelt.Size = New System.Drawing.Size(377, 19)
        Me.MisSpelt.TabIndex = 3
        '
        'sNotInDic
        '
        Me.sNotInDic.AutoSize = True
        Me.HelpWTH.SetContextID(Me.sNotInDic, 517)
        Me.sNotInDic.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.sNotInDic.Location = New System.Drawing.Point(128, 8)
        Me.sNotInDic.Name = "sNotInDic"
        Me.sNotInDic.Size = New System.Drawing.Size(90, 13)
        Me.sNotInDic.TabIndex = 2
        Me.sNotInDic.Text = "Not in Dictionary:"
        '
        'sChangeTo
        '
        Me.sChangeTo.AutoSize = True
        Me.HelpWTH.SetContextID(Me.sChangeTo, 514)
        Me.sChangeTo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.sChangeTo.Location = New System.Drawing.Point(128, 58)
        Me.sChangeTo.Name = "sChangeTo"
        Me.sChangeTo.Size = New System.Drawing.Size(63, 13)
        Me.sChangeTo.TabIndex = 4
        Me.sChangeTo.Text = "Change To:"
        '
        'sSource
        '
        Me.sSource.AutoSize = True
        Me.HelpWTH.SetContextID(Me.sSource, 519)
        Me.sSource.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.sSource.Location = New System.Drawing.Point(8, 248)
        Me.sSource.Name = "sSource"
        Me.sSource.Size = New System.Drawing.Size(41, 13)
        Me.sSource.TabIndex = 15
        Me.sSource.Text = "Found:"
        '
        'stSuggestion
        '
        Me.stSuggestion.AutoSize = True
        Me.stSuggestion.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.stSuggestion.Location = New System.Drawing.Point(8, 104)
        Me.stSuggestion.Name = "stSuggestion"
        Me.stSuggestion.Size = New System.Drawing.Size(69, 13)
        Me.stSuggestion.TabIndex = 6
        Me.stSuggestion.Text = "Suggestions:"
        '
        'sRepeated
        '
        Me.sRepeated.AutoSize = True
        Me.sRepeated.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.sRepeated.Location = New System.Drawing.Point(128, 8)
        Me.sRepeated.Name = "sRepeated"
        Me.sRepeated.Size = New System.Drawing.Size(85, 13)
        Me.sRepeated.TabIndex = 20
        Me.sRepeated.Text = "Repeated word:"
        '
        'sDelete
        '
        Me.sDelete.AutoSize = True
        Me.sDelete.BackColor = System.Drawing.SystemColors.Control
        Me.sDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.sDelete.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.sDelete.Location = New System.Drawing.Point(128, 56)
        Me.sDelete.Name = "sDelete"
        Me.sDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.sDelete.Size = New System.Drawing.Size(40, 14)
        Me.sDelete.TabIndex = 21
        Me.sDelete.Text = "Delete:"
        Me.sDelete.Visible = False
        '
        'HelpWTH
        '
        Me.HelpWTH.HelpFile = Nothing
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(267, 120)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(238, 122)
        Me.TableLayoutPanel1.TabIndex = 23
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.cbnIgnoreAll, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.cbnChangeAll, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.cbnCancel, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.cmdHelp, 0, 3)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(122, 3)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 4
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(113, 116)
        Me.TableLayoutPanel3.TabIndex = 25
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.cbnIgnore, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cbnChange, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.cbnDelete, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.cbnAdd, 0, 3)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 4
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(113, 116)
        Me.TableLayoutPanel2.TabIndex = 24
        '
        'Correction
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.AutoSize = True
        Me.CancelButton = Me.cbnCancel
        Me.ClientSize = New System.Drawing.Size(513, 405)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.txtContext)
        Me.Controls.Add(Me.stSource)
        Me.Controls.Add(Me.txtChangeTo)
        Me.Controls.Add(Me.lstSuggest)
        Me.Controls.Add(Me.MisSpelt)
        Me.Controls.Add(Me.lblContext)
        Me.Controls.Add(Me.sNotInDic)
        Me.Controls.Add(Me.sChangeTo)
        Me.Controls.Add(Me.sSource)
        Me.Controls.Add(Me.stSuggestion)
        Me.Controls.Add(Me.sRepeated)
        Me.Controls.Add(Me.sDelete)
        Me.Controls.Add(Me.edge)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Correction"
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Spelling"
        Me.edge.ResumeLayout(False)
        CType(Me.Axi2LinkView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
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
    Public WithEvents cbnChangeAll As System.Windows.Forms.Button
    Public WithEvents cbnIgnoreAll As System.Windows.Forms.Button
    Public WithEvents cbnCancel As System.Windows.Forms.Button
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents cbnAdd As System.Windows.Forms.Button
    Public WithEvents cbnChange As System.Windows.Forms.Button
    Public WithEvents cbnIgnore As System.Windows.Forms.Button
    Public WithEvents cbnDelete As System.Windows.Forms.Button
    Public WithEvents txtChangeTo As i2.Windows.Forms.TextBox
    Public WithEvents lstSuggest As i2.Windows.Forms.ListBox
    Public WithEvents txtContext As System.Windows.Forms.TextBox
    Public WithEvents stSource As System.Windows.Forms.Label
    Public WithEvents lblContext As System.Windows.Forms.Label
    Public WithEvents edge As System.Windows.Forms.Label
    Public WithEvents MisSpelt As System.Windows.Forms.Label
    Public WithEvents sNotInDic As System.Windows.Forms.Label
    Public WithEvents sChangeTo As System.Windows.Forms.Label
    Public WithEvents sSource As System.Windows.Forms.Label
    Public WithEvents sLegend As System.Windows.Forms.Label
    Public WithEvents stSuggestion As System.Windows.Forms.Label
    Public WithEvents sRepeated As System.Windows.Forms.Label
    Public WithEvents sDelete As System.Windows.Forms.Label
    Friend WithEvents HelpWTH As i2.Notebook.Internal.WinHelpWTH
    Friend WithEvents Axi2LinkView1 As AxInterop.i2NotebookView.Axi2LinkView
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
#End Region 
End Class

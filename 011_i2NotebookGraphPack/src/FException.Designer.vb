Partial Class FException

    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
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

    'This call is required by the Windows Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FException))
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.ToolTip1.Active = True
        Me.cmdCopyToClip = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdDetails = New System.Windows.Forms.Button
        Me.fraDetails = New System.Windows.Forms.GroupBox
        Me.txtComponent = New System.Windows.Forms.TextBox
        Me.txtErrorDescription = New System.Windows.Forms.TextBox
        Me.txtErrorNumber = New System.Windows.Forms.TextBox
        Me.lblComponent = New System.Windows.Forms.Label
        Me.lblErrorNumber = New System.Windows.Forms.Label
        Me.lblErrorName = New System.Windows.Forms.Label
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "Product Name Internal Error"
        Me.ClientSize = New System.Drawing.Size(400, 319)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ControlBox = True
        Me.Enabled = True
        Me.KeyPreview = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "FException"
        Me.cmdCopyToClip.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdCopyToClip.Text = "Copy"
        Me.cmdCopyToClip.Size = New System.Drawing.Size(122, 25)
        Me.cmdCopyToClip.Location = New System.Drawing.Point(140, 288)
        Me.cmdCopyToClip.TabIndex = 7
        Me.cmdCopyToClip.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCopyToClip.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCopyToClip.CausesValidation = True
        Me.cmdCopyToClip.Enabled = True
        Me.cmdCopyToClip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCopyToClip.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCopyToClip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCopyToClip.TabStop = True
        Me.cmdCopyToClip.Name = "cmdCopyToClip"
        Me.cmdOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CancelButton = Me.cmdOK
        Me.cmdOK.Text = "OK"
        Me.cmdOK.Size = New System.Drawing.Size(122, 25)
        Me.cmdOK.Location = New System.Drawing.Point(272, 288)
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.CausesValidation = True
        Me.cmdOK.Enabled = True
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.TabStop = True
        Me.cmdOK.Name = "cmdOK"
        Me.cmdDetails.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdDetails.Text = "Show Details"
        Me.cmdDetails.Size = New System.Drawing.Size(122, 25)
        Me.cmdDetails.Location = New System.Drawing.Point(8, 288)
        Me.cmdDetails.TabIndex = 5
        Me.cmdDetails.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDetails.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDetails.CausesValidation = True
        Me.cmdDetails.Enabled = True
        Me.cmdDetails.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDetails.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDetails.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDetails.TabStop = True
        Me.cmdDetails.Name = "cmdDetails"
        Me.fraDetails.Text = "Details"
        Me.fraDetails.Size = New System.Drawing.Size(385, 225)
        Me.fraDetails.Location = New System.Drawing.Point(8, 56)
        Me.fraDetails.TabIndex = 1
        Me.fraDetails.Visible = False
        Me.fraDetails.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDetails.BackColor = System.Drawing.SystemColors.Control
        Me.fraDetails.Enabled = True
        Me.fraDetails.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDetails.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraDetails.Name = "fraDetails"
        Me.txtComponent.AutoSize = False
        Me.txtComponent.Size = New System.Drawing.Size(369, 19)
        Me.txtComponent.Location = New System.Drawing.Point(8, 196)
        Me.txtComponent.ReadOnly = True
        Me.txtComponent.TabIndex = 9
        Me.txtComponent.Text = "Text1"
        Me.txtComponent.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComponent.AcceptsReturn = True
        Me.txtComponent.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtComponent.BackColor = System.Drawing.SystemColors.Window
        Me.txtComponent.CausesValidation = True
        Me.txtComponent.Enabled = True
        Me.txtComponent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtComponent.HideSelection = True
        Me.txtComponent.MaxLength = 0
        Me.txtComponent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtComponent.MultiLine = False
        Me.txtComponent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtComponent.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtComponent.TabStop = True
        Me.txtComponent.Visible = True
        Me.txtComponent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtComponent.Name = "txtComponent"
        Me.txtErrorDescription.AutoSize = False
        Me.txtErrorDescription.Size = New System.Drawing.Size(369, 97)
        Me.txtErrorDescription.Location = New System.Drawing.Point(8, 72)
        Me.txtErrorDescription.ReadOnly = True
        Me.txtErrorDescription.MultiLine = True
        Me.txtErrorDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtErrorDescription.TabIndex = 4
        Me.txtErrorDescription.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
        Me.txtErrorDescription.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtErrorDescription.AcceptsReturn = True
        Me.txtErrorDescription.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtErrorDescription.BackColor = System.Drawing.SystemColors.Window
        Me.txtErrorDescription.CausesValidation = True
        Me.txtErrorDescription.Enabled = True
        Me.txtErrorDescription.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtErrorDescription.HideSelection = True
        Me.txtErrorDescription.MaxLength = 0
        Me.txtErrorDescription.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtErrorDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtErrorDescription.TabStop = True
        Me.txtErrorDescription.Visible = True
        Me.txtErrorDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtErrorDescription.Name = "txtErrorDescription"
        Me.txtErrorNumber.AutoSize = False
        Me.txtErrorNumber.Size = New System.Drawing.Size(185, 19)
        Me.txtErrorNumber.Location = New System.Drawing.Point(8, 44)
        Me.txtErrorNumber.ReadOnly = True
        Me.txtErrorNumber.TabIndex = 3
        Me.txtErrorNumber.Text = "12345"
        Me.txtErrorNumber.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtErrorNumber.AcceptsReturn = True
        Me.txtErrorNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtErrorNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtErrorNumber.CausesValidation = True
        Me.txtErrorNumber.Enabled = True
        Me.txtErrorNumber.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtErrorNumber.HideSelection = True
        Me.txtErrorNumber.MaxLength = 0
        Me.txtErrorNumber.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtErrorNumber.MultiLine = False
        Me.txtErrorNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtErrorNumber.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtErrorNumber.TabStop = True
        Me.txtErrorNumber.Visible = True
        Me.txtErrorNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtErrorNumber.Name = "txtErrorNumber"
        Me.lblComponent.Text = "Component:"
        Me.lblComponent.Size = New System.Drawing.Size(369, 17)
        Me.lblComponent.Location = New System.Drawing.Point(8, 176)
        Me.lblComponent.TabIndex = 8
        Me.lblComponent.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComponent.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblComponent.BackColor = System.Drawing.SystemColors.Control
        Me.lblComponent.Enabled = True
        Me.lblComponent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComponent.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblComponent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblComponent.UseMnemonic = True
        Me.lblComponent.Visible = True
        Me.lblComponent.AutoSize = False
        Me.lblComponent.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblComponent.Name = "lblComponent"
        Me.lblErrorNumber.Text = "Error number:"
        Me.lblErrorNumber.Size = New System.Drawing.Size(361, 17)
        Me.lblErrorNumber.Location = New System.Drawing.Point(8, 24)
        Me.lblErrorNumber.TabIndex = 2
        Me.lblErrorNumber.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErrorNumber.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblErrorNumber.BackColor = System.Drawing.SystemColors.Control
        Me.lblErrorNumber.Enabled = True
        Me.lblErrorNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblErrorNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblErrorNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblErrorNumber.UseMnemonic = True
        Me.lblErrorNumber.Visible = True
        Me.lblErrorNumber.AutoSize = False
        Me.lblErrorNumber.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblErrorNumber.Name = "lblErrorNumber"
        Me.lblErrorName.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
        Me.lblErrorName.Size = New System.Drawing.Size(335, 13)
        Me.lblErrorName.Location = New System.Drawing.Point(56, 24)
        Me.lblErrorName.TabIndex = 0
        Me.lblErrorName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErrorName.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblErrorName.BackColor = System.Drawing.SystemColors.Control
        Me.lblErrorName.Enabled = True
        Me.lblErrorName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblErrorName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblErrorName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblErrorName.UseMnemonic = True
        Me.lblErrorName.Visible = True
        Me.lblErrorName.AutoSize = True
        Me.lblErrorName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblErrorName.Name = "lblErrorName"
        Me.Image1.Size = New System.Drawing.Size(32, 32)
        Me.Image1.Location = New System.Drawing.Point(8, 16)
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Enabled = True
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
        Me.Image1.Visible = True
        Me.Image1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Image1.Name = "Image1"
        Me.Controls.Add(cmdCopyToClip)
        Me.Controls.Add(cmdOK)
        Me.Controls.Add(cmdDetails)
        Me.Controls.Add(fraDetails)
        Me.Controls.Add(lblErrorName)
        Me.Controls.Add(Image1)
        Me.fraDetails.Controls.Add(txtComponent)
        Me.fraDetails.Controls.Add(txtErrorDescription)
        Me.fraDetails.Controls.Add(txtErrorNumber)
        Me.fraDetails.Controls.Add(lblComponent)
        Me.fraDetails.Controls.Add(lblErrorNumber)
    End Sub
#End Region

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdCopyToClip As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdDetails As System.Windows.Forms.Button
    Public WithEvents txtComponent As System.Windows.Forms.TextBox
    Public WithEvents txtErrorDescription As System.Windows.Forms.TextBox
    Public WithEvents txtErrorNumber As System.Windows.Forms.TextBox
    Public WithEvents lblComponent As System.Windows.Forms.Label
    Public WithEvents lblErrorNumber As System.Windows.Forms.Label
    Public WithEvents fraDetails As System.Windows.Forms.GroupBox
    Public WithEvents lblErrorName As System.Windows.Forms.Label
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
End Class

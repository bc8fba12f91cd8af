Partial Class SplashForm
    Inherits System.Windows.Forms.Form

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

    Private WithEvents lblLegalese As System.Windows.Forms.Label
    Private WithEvents lbllcreader As System.Windows.Forms.Label
    Friend WithEvents OutlinedTextControl1 As i2.Notebook.ChartReader.OutlinedTextControl
    Private WithEvents lblCopyright As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SplashForm))
        Me.lblLegalese = New System.Windows.Forms.Label
        Me.lbllcreader = New System.Windows.Forms.Label
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.OutlinedTextControl1 = New i2.Notebook.ChartReader.OutlinedTextControl
        Me.SuspendLayout()
        '
        'lblLegalese
        '
        Me.lblLegalese.BackColor = System.Drawing.Color.Transparent
        Me.lblLegalese.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLegalese.ForeColor = System.Drawing.Color.Black
        Me.lblLegalese.Location = New System.Drawing.Point(15, 330)
        Me.lblLegalese.Name = "lblLegalese"
        Me.lblLegalese.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLegalese.Size = New System.Drawing.Size(291, 30)
        Me.lblLegalese.TabIndex = 2
        Me.lblLegalese.Text = "Use of this software is governed by the terms of the License Agreement."
        '
        'lbllcreader
        '
        Me.lbllcreader.AutoSize = True
        Me.lbllcreader.BackColor = System.Drawing.Color.Transparent
        Me.lbllcreader.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbllcreader.ForeColor = System.Drawing.Color.Black
        Me.lbllcreader.Location = New System.Drawing.Point(15, 289)
        Me.lbllcreader.Name = "lbllcreader"
        Me.lbllcreader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbllcreader.Size = New System.Drawing.Size(83, 13)
        Me.lbllcreader.TabIndex = 1
        Me.lbllcreader.Text = "i2 ChartReader "
        '
        'lblCopyright
        '
        Me.lblCopyright.AutoSize = True
        Me.lblCopyright.BackColor = System.Drawing.Color.Transparent
        Me.lblCopyright.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyright.ForeColor = System.Drawing.Color.Black
        Me.lblCopyright.Location = New System.Drawing.Point(15, 313)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyright.Size = New System.Drawing.Size(273, 13)
        Me.lblCopyright.TabIndex = 0
        Me.lblCopyright.Text = "Copyright © 1991 - 2009 i2 Limited. All rights reserved."
        '
        'OutlinedTextControl1
        '
        Me.OutlinedTextControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OutlinedTextControl1.BackColor = System.Drawing.Color.Transparent
        Me.OutlinedTextControl1.Font = New System.Drawing.Font("Tahoma", 18.0!)
        Me.OutlinedTextControl1.Location = New System.Drawing.Point(45, 92)
        Me.OutlinedTextControl1.Margin = New System.Windows.Forms.Padding(7, 7, 7, 7)
        Me.OutlinedTextControl1.Name = "OutlinedTextControl1"
        Me.OutlinedTextControl1.OutlineColor = System.Drawing.Color.White
        Me.OutlinedTextControl1.OutlinedText = "OutlinedTextControl1"
        Me.OutlinedTextControl1.OutlineThickness = 1
        Me.OutlinedTextControl1.Size = New System.Drawing.Size(361, 188)
        Me.OutlinedTextControl1.TabIndex = 3
        Me.OutlinedTextControl1.TextColor = System.Drawing.Color.Red
        '
        'SplashForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(483, 363)
        Me.ControlBox = False
        Me.Controls.Add(Me.OutlinedTextControl1)
        Me.Controls.Add(Me.lbllcreader)
        Me.Controls.Add(Me.lblLegalese)
        Me.Controls.Add(Me.lblCopyright)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(170, 156)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SplashForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

Partial Class PrintLayoutPage
    Inherits i2.Notebook.Support.UserControlPlugin

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Call PropertyPage_Terminate()

        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chkPages As System.Windows.Forms.CheckBox
    Friend WithEvents lblOverlapping As System.Windows.Forms.Label
    Friend WithEvents lblBoundaries As System.Windows.Forms.Label
    Friend WithEvents lblAlign As System.Windows.Forms.Label
    Friend WithEvents cboAlign As i2.Windows.Forms.ComboBox
    Friend WithEvents cboBoundaries As i2.Windows.Forms.ComboBox
    Friend WithEvents hlpWTH As i2.Notebook.Internal.WinHelpWTH
    Friend WithEvents cboOverlapping As i2.Windows.Forms.ComboBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkPages = New System.Windows.Forms.CheckBox
        Me.lblOverlapping = New System.Windows.Forms.Label
        Me.lblBoundaries = New System.Windows.Forms.Label
        Me.lblAlign = New System.Windows.Forms.Label
        Me.cboAlign = New i2.Windows.Forms.ComboBox
        Me.cboBoundaries = New i2.Windows.Forms.ComboBox
        Me.cboOverlapping = New i2.Windows.Forms.ComboBox
        Me.hlpWTH = New i2.Notebook.Internal.WinHelpWTH(Me.components)
        Me.SuspendLayout()
        '
        'chkPages
        '
        Me.chkPages.BackColor = System.Drawing.SystemColors.Control
        Me.chkPages.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPages.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPages.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPages.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPages.Location = New System.Drawing.Point(11, 161)
        Me.chkPages.Name = "chkPages"
        Me.chkPages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPages.Size = New System.Drawing.Size(224, 18)
        Me.chkPages.TabIndex = 6
        Me.chkPages.Text = "Allow pages to be added or removed"
        Me.chkPages.UseVisualStyleBackColor = False
        '
        'lblOverlapping
        '
        Me.lblOverlapping.BackColor = System.Drawing.SystemColors.Control
        Me.lblOverlapping.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOverlapping.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOverlapping.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOverlapping.Location = New System.Drawing.Point(12, 107)
        Me.lblOverlapping.Name = "lblOverlapping"
        Me.lblOverlapping.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOverlapping.Size = New System.Drawing.Size(172, 18)
        Me.lblOverlapping.TabIndex = 4
        Me.lblOverlapping.Text = "Overlap reduction:"
        '
        'lblBoundaries
        '
        Me.lblBoundaries.BackColor = System.Drawing.SystemColors.Control
        Me.lblBoundaries.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBoundaries.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBoundaries.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBoundaries.Location = New System.Drawing.Point(14, 60)
        Me.lblBoundaries.Name = "lblBoundaries"
        Me.lblBoundaries.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBoundaries.Size = New System.Drawing.Size(206, 18)
        Me.lblBoundaries.TabIndex = 2
        Me.lblBoundaries.Text = "Move items from the following boundaries:"
        '
        'lblAlign
        '
        Me.lblAlign.BackColor = System.Drawing.SystemColors.Control
        Me.lblAlign.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAlign.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlign.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAlign.Location = New System.Drawing.Point(14, 13)
        Me.lblAlign.Name = "lblAlign"
        Me.lblAlign.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAlign.Size = New System.Drawing.Size(172, 18)
        Me.lblAlign.TabIndex = 0
        Me.lblAlign.Text = "Align chart to:"
        '
        'cboAlign
        '
        Me.cboAlign.AutoSizeDropDownWidth = True
        Me.cboAlign.BackColor = System.Drawing.SystemColors.Window
        Me.cboAlign.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAlign.DropDownWidth = 204
        Me.cboAlign.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAlign.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboAlign.Location = New System.Drawing.Point(12, 28)
        Me.cboAlign.Name = "cboAlign"
        Me.cboAlign.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboAlign.SelectedItem = Nothing
        Me.cboAlign.Size = New System.Drawing.Size(204, 21)
        Me.cboAlign.Sorted = False
        Me.cboAlign.TabIndex = 1
        '
        'cboBoundaries
        '
        Me.cboBoundaries.AutoSizeDropDownWidth = True
        Me.cboBoundaries.BackColor = System.Drawing.SystemColors.Window
        Me.cboBoundaries.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboBoundaries.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBoundaries.DropDownWidth = 204
        Me.cboBoundaries.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBoundaries.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboBoundaries.Location = New System.Drawing.Point(12, 75)
        Me.cboBoundaries.Name = "cboBoundaries"
        Me.cboBoundaries.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboBoundaries.SelectedItem = Nothing
        Me.cboBoundaries.Size = New System.Drawing.Size(204, 21)
        Me.cboBoundaries.Sorted = False
        Me.cboBoundaries.TabIndex = 3
        '
        'cboOverlapping
        '
        Me.cboOverlapping.AutoSizeDropDownWidth = True
        Me.cboOverlapping.BackColor = System.Drawing.SystemColors.Window
        Me.cboOverlapping.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboOverlapping.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOverlapping.DropDownWidth = 204
        Me.cboOverlapping.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboOverlapping.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboOverlapping.Location = New System.Drawing.Point(12, 122)
        Me.cboOverlapping.Name = "cboOverlapping"
        Me.cboOverlapping.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboOverlapping.SelectedItem = Nothing
        Me.cboOverlapping.Size = New System.Drawing.Size(204, 21)
        Me.cboOverlapping.Sorted = False
        Me.cboOverlapping.TabIndex = 5
        '
        'hlpWTH
        '
        Me.hlpWTH.HelpFile = Nothing
        '
        'PrintLayoutPage
        '
        Me.Controls.Add(Me.cboOverlapping)
        Me.Controls.Add(Me.cboBoundaries)
        Me.Controls.Add(Me.cboAlign)
        Me.Controls.Add(Me.chkPages)
        Me.Controls.Add(Me.lblOverlapping)
        Me.Controls.Add(Me.lblBoundaries)
        Me.Controls.Add(Me.lblAlign)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "PrintLayoutPage"
        Me.Size = New System.Drawing.Size(453, 236)
        Me.ResumeLayout(False)

    End Sub

End Class

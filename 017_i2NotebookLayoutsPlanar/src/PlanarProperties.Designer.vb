Option Strict Off
Option Explicit On

<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None), System.Runtime.InteropServices.Guid("29C4FFBA-28D6-4C95-8DEF-A666763F5B70"), System.Runtime.InteropServices.ComVisible(True)> Partial Public Class PlanarProperties
#Region "Windows Form Designer generated code "
	Inherits Support.UserControlPlugin

	'UserControl overrides dispose to clean up component list.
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
	Friend WithEvents imgHorizontal As System.Windows.Forms.ImageList
	Friend WithEvents imgVertical As System.Windows.Forms.ImageList
	Friend WithEvents imgOrientation As System.Windows.Forms.ImageList
	Friend WithEvents fraSeparation As i2.Windows.Forms.GroupBox
	Friend WithEvents lblUnits As System.Windows.Forms.Label
    Friend WithEvents txtSeparation As i2.Windows.Forms.TextBox
	Friend WithEvents fraOptions As i2.Windows.Forms.GroupBox
	Friend WithEvents chkAnimatedLayout As System.Windows.Forms.CheckBox
	Friend WithEvents fraOrientation As i2.Windows.Forms.GroupBox
	Friend WithEvents fraVertical As System.Windows.Forms.Panel
	Friend WithEvents optLeft As System.Windows.Forms.RadioButton
	Friend WithEvents optCentre As System.Windows.Forms.RadioButton
	Friend WithEvents optRight As System.Windows.Forms.RadioButton
	Friend WithEvents cmdRotate As System.Windows.Forms.Button
    Friend WithEvents fraHorizontal As System.Windows.Forms.Panel
    Friend WithEvents optTop As System.Windows.Forms.RadioButton
    Friend WithEvents optMiddle As System.Windows.Forms.RadioButton
	Friend WithEvents optBottom As System.Windows.Forms.RadioButton
	Friend WithEvents fraBoundary As i2.Windows.Forms.GroupBox
	Friend WithEvents optBoundaryAutomatic As System.Windows.Forms.RadioButton
	Friend WithEvents optBoundarySelection As System.Windows.Forms.RadioButton
    Friend WithEvents hlpWTH As Notebook.Internal.WinHelpWTH
	Friend WithEvents lblAlign As System.Windows.Forms.Label
	Friend WithEvents lblRotate As System.Windows.Forms.Label
	Friend WithEvents chkAlternateBoundary As System.Windows.Forms.CheckBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PlanarProperties))
        Me.imgHorizontal = New System.Windows.Forms.ImageList(Me.components)
        Me.imgVertical = New System.Windows.Forms.ImageList(Me.components)
        Me.imgOrientation = New System.Windows.Forms.ImageList(Me.components)
        Me.fraSeparation = New i2.Windows.Forms.GroupBox
        Me.lblUnits = New System.Windows.Forms.Label
        Me.txtSeparation = New i2.Windows.Forms.TextBox
        Me.fraOptions = New i2.Windows.Forms.GroupBox
        Me.chkAnimatedLayout = New System.Windows.Forms.CheckBox
        Me.fraOrientation = New i2.Windows.Forms.GroupBox
        Me.lblAlign = New System.Windows.Forms.Label
        Me.fraVertical = New System.Windows.Forms.Panel
        Me.optLeft = New System.Windows.Forms.RadioButton
        Me.optCentre = New System.Windows.Forms.RadioButton
        Me.optRight = New System.Windows.Forms.RadioButton
        Me.lblRotate = New System.Windows.Forms.Label
        Me.cmdRotate = New System.Windows.Forms.Button
        Me.fraHorizontal = New System.Windows.Forms.Panel
        Me.optTop = New System.Windows.Forms.RadioButton
        Me.optMiddle = New System.Windows.Forms.RadioButton
        Me.optBottom = New System.Windows.Forms.RadioButton
        Me.fraBoundary = New i2.Windows.Forms.GroupBox
        Me.optBoundaryAutomatic = New System.Windows.Forms.RadioButton
        Me.optBoundarySelection = New System.Windows.Forms.RadioButton
        Me.chkAlternateBoundary = New System.Windows.Forms.CheckBox
        Me.hlpWTH = New Notebook.Internal.WinHelpWTH(Me.components)
        Me.fraSeparation.SuspendLayout()
        Me.fraOptions.SuspendLayout()
        Me.fraOrientation.SuspendLayout()
        Me.fraVertical.SuspendLayout()
        Me.fraHorizontal.SuspendLayout()
        Me.fraBoundary.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgHorizontal
        '
        Me.imgHorizontal.ImageStream = CType(resources.GetObject("imgHorizontal.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgHorizontal.TransparentColor = System.Drawing.Color.Red
        Me.imgHorizontal.Images.SetKeyName(0, "")
        Me.imgHorizontal.Images.SetKeyName(1, "")
        Me.imgHorizontal.Images.SetKeyName(2, "")
        '
        'imgVertical
        '
        Me.imgVertical.ImageStream = CType(resources.GetObject("imgVertical.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgVertical.TransparentColor = System.Drawing.Color.Red
        Me.imgVertical.Images.SetKeyName(0, "")
        Me.imgVertical.Images.SetKeyName(1, "")
        Me.imgVertical.Images.SetKeyName(2, "")
        '
        'imgOrientation
        '
        Me.imgOrientation.ImageStream = CType(resources.GetObject("imgOrientation.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgOrientation.TransparentColor = System.Drawing.Color.Magenta
        Me.imgOrientation.Images.SetKeyName(0, "")
        Me.imgOrientation.Images.SetKeyName(1, "")
        Me.imgOrientation.Images.SetKeyName(2, "")
        Me.imgOrientation.Images.SetKeyName(3, "")
        '
        'fraSeparation
        '
        Me.fraSeparation.Controls.Add(Me.lblUnits)
        Me.fraSeparation.Controls.Add(Me.txtSeparation)
        Me.fraSeparation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraSeparation.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.fraSeparation.Location = New System.Drawing.Point(11, 7)
        Me.fraSeparation.Mirrored = False
        Me.fraSeparation.Name = "fraSeparation"
        Me.fraSeparation.Size = New System.Drawing.Size(206, 56)
        Me.fraSeparation.TabIndex = 1
        Me.fraSeparation.TabStop = False
        Me.fraSeparation.Text = "&Separation"
        '
        'lblUnits
        '
        Me.hlpWTH.SetContextID(Me.lblUnits, 6005)
        Me.lblUnits.Location = New System.Drawing.Point(68, 27)
        Me.lblUnits.Name = "lblUnits"
        Me.lblUnits.Size = New System.Drawing.Size(127, 16)
        Me.lblUnits.TabIndex = 1
        Me.lblUnits.Text = "Not Set"
        '
        'txtSeparation
        '
        Me.txtSeparation.AutoCompleteCustomList = New String(-1) {}
        Me.txtSeparation.AutoCompleteQuickFormat = ""
        Me.hlpWTH.SetContextID(Me.txtSeparation, 6011)
        Me.txtSeparation.Location = New System.Drawing.Point(16, 24)
        Me.txtSeparation.Name = "txtSeparation"
        Me.txtSeparation.Size = New System.Drawing.Size(49, 20)
        Me.txtSeparation.TabIndex = 0
        '
        'fraOptions
        '
        Me.fraOptions.Controls.Add(Me.chkAnimatedLayout)
        Me.fraOptions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraOptions.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.fraOptions.Location = New System.Drawing.Point(230, 7)
        Me.fraOptions.Mirrored = False
        Me.fraOptions.Name = "fraOptions"
        Me.fraOptions.Size = New System.Drawing.Size(208, 56)
        Me.fraOptions.TabIndex = 2
        Me.fraOptions.TabStop = False
        Me.fraOptions.Text = "O&ptions"
        '
        'chkAnimatedLayout
        '
        Me.hlpWTH.SetContextID(Me.chkAnimatedLayout, 6001)
        Me.chkAnimatedLayout.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAnimatedLayout.Location = New System.Drawing.Point(16, 16)
        Me.chkAnimatedLayout.Name = "chkAnimatedLayout"
        Me.chkAnimatedLayout.Size = New System.Drawing.Size(184, 32)
        Me.chkAnimatedLayout.TabIndex = 0
        Me.chkAnimatedLayout.Text = "Animation"
        '
        'fraOrientation
        '
        Me.fraOrientation.Controls.Add(Me.lblAlign)
        Me.fraOrientation.Controls.Add(Me.fraVertical)
        Me.fraOrientation.Controls.Add(Me.lblRotate)
        Me.fraOrientation.Controls.Add(Me.cmdRotate)
        Me.fraOrientation.Controls.Add(Me.fraHorizontal)
        Me.fraOrientation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraOrientation.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.fraOrientation.Location = New System.Drawing.Point(8, 72)
        Me.fraOrientation.Mirrored = False
        Me.fraOrientation.Name = "fraOrientation"
        Me.fraOrientation.Size = New System.Drawing.Size(208, 150)
        Me.fraOrientation.TabIndex = 3
        Me.fraOrientation.TabStop = False
        Me.fraOrientation.Text = "&Orientation"
        '
        'lblAlign
        '
        Me.lblAlign.Location = New System.Drawing.Point(107, 123)
        Me.lblAlign.Name = "lblAlign"
        Me.lblAlign.Size = New System.Drawing.Size(90, 23)
        Me.lblAlign.TabIndex = 5
        Me.lblAlign.Text = "Align"
        Me.lblAlign.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'fraVertical
        '
        Me.fraVertical.Controls.Add(Me.optLeft)
        Me.fraVertical.Controls.Add(Me.optCentre)
        Me.fraVertical.Controls.Add(Me.optRight)
        Me.fraVertical.Location = New System.Drawing.Point(104, 24)
        Me.fraVertical.Name = "fraVertical"
        Me.fraVertical.Size = New System.Drawing.Size(96, 96)
        Me.fraVertical.TabIndex = 2
        '
        'optLeft
        '
        Me.optLeft.Appearance = System.Windows.Forms.Appearance.Button
        Me.optLeft.ImageIndex = 0
        Me.optLeft.ImageList = Me.imgVertical
        Me.hlpWTH.SetContextID(Me.optLeft, 6010)
        Me.optLeft.Location = New System.Drawing.Point(0, 0)
        Me.optLeft.Name = "optLeft"
        Me.optLeft.Size = New System.Drawing.Size(28, 96)
        Me.optLeft.TabIndex = 0
        '
        'optCentre
        '
        Me.optCentre.Appearance = System.Windows.Forms.Appearance.Button
        Me.optCentre.ImageIndex = 1
        Me.optCentre.ImageList = Me.imgVertical
        Me.hlpWTH.SetContextID(Me.optCentre, 6010)
        Me.optCentre.Location = New System.Drawing.Point(34, 0)
        Me.optCentre.Name = "optCentre"
        Me.optCentre.Size = New System.Drawing.Size(28, 96)
        Me.optCentre.TabIndex = 0
        '
        'optRight
        '
        Me.optRight.Appearance = System.Windows.Forms.Appearance.Button
        Me.optRight.ImageIndex = 2
        Me.optRight.ImageList = Me.imgVertical
        Me.hlpWTH.SetContextID(Me.optRight, 6010)
        Me.optRight.Location = New System.Drawing.Point(68, 0)
        Me.optRight.Name = "optRight"
        Me.optRight.Size = New System.Drawing.Size(28, 96)
        Me.optRight.TabIndex = 0
        '
        'lblRotate
        '
        Me.lblRotate.Location = New System.Drawing.Point(8, 123)
        Me.lblRotate.Name = "lblRotate"
        Me.lblRotate.Size = New System.Drawing.Size(86, 24)
        Me.lblRotate.TabIndex = 4
        Me.lblRotate.Text = "Rotate"
        Me.lblRotate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdRotate
        '
        Me.cmdRotate.ImageIndex = 0
        Me.cmdRotate.ImageList = Me.imgOrientation
        Me.hlpWTH.SetContextID(Me.cmdRotate, 6002)
        Me.cmdRotate.Location = New System.Drawing.Point(8, 24)
        Me.cmdRotate.Name = "cmdRotate"
        Me.cmdRotate.Size = New System.Drawing.Size(86, 96)
        Me.cmdRotate.TabIndex = 0
        '
        'fraHorizontal
        '
        Me.fraHorizontal.Controls.Add(Me.optTop)
        Me.fraHorizontal.Controls.Add(Me.optMiddle)
        Me.fraHorizontal.Controls.Add(Me.optBottom)
        Me.fraHorizontal.Location = New System.Drawing.Point(104, 24)
        Me.fraHorizontal.Name = "fraHorizontal"
        Me.fraHorizontal.Size = New System.Drawing.Size(96, 96)
        Me.fraHorizontal.TabIndex = 2
        '
        'optTop
        '
        Me.optTop.Appearance = System.Windows.Forms.Appearance.Button
        Me.optTop.ImageIndex = 0
        Me.optTop.ImageList = Me.imgHorizontal
        Me.hlpWTH.SetContextID(Me.optTop, 6009)
        Me.optTop.Location = New System.Drawing.Point(0, 0)
        Me.optTop.Name = "optTop"
        Me.optTop.Size = New System.Drawing.Size(96, 28)
        Me.optTop.TabIndex = 0
        '
        'optMiddle
        '
        Me.optMiddle.Appearance = System.Windows.Forms.Appearance.Button
        Me.optMiddle.ImageIndex = 1
        Me.optMiddle.ImageList = Me.imgHorizontal
        Me.hlpWTH.SetContextID(Me.optMiddle, 6009)
        Me.optMiddle.Location = New System.Drawing.Point(0, 34)
        Me.optMiddle.Name = "optMiddle"
        Me.optMiddle.Size = New System.Drawing.Size(96, 28)
        Me.optMiddle.TabIndex = 0
        '
        'optBottom
        '
        Me.optBottom.Appearance = System.Windows.Forms.Appearance.Button
        Me.optBottom.ImageIndex = 2
        Me.optBottom.ImageList = Me.imgHorizontal
        Me.hlpWTH.SetContextID(Me.optBottom, 6009)
        Me.optBottom.Location = New System.Drawing.Point(0, 68)
        Me.optBottom.Name = "optBottom"
        Me.optBottom.Size = New System.Drawing.Size(96, 28)
        Me.optBottom.TabIndex = 0
        '
        'fraBoundary
        '
        Me.fraBoundary.Controls.Add(Me.optBoundaryAutomatic)
        Me.fraBoundary.Controls.Add(Me.optBoundarySelection)
        Me.fraBoundary.Controls.Add(Me.chkAlternateBoundary)
        Me.fraBoundary.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraBoundary.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.fraBoundary.Location = New System.Drawing.Point(232, 72)
        Me.fraBoundary.Mirrored = False
        Me.fraBoundary.Name = "fraBoundary"
        Me.fraBoundary.Size = New System.Drawing.Size(208, 150)
        Me.fraBoundary.TabIndex = 4
        Me.fraBoundary.TabStop = False
        Me.fraBoundary.Text = "&Boundary"
        '
        'optBoundaryAutomatic
        '
        Me.hlpWTH.SetContextID(Me.optBoundaryAutomatic, 6006)
        Me.optBoundaryAutomatic.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optBoundaryAutomatic.Location = New System.Drawing.Point(16, 16)
        Me.optBoundaryAutomatic.Name = "optBoundaryAutomatic"
        Me.optBoundaryAutomatic.Size = New System.Drawing.Size(184, 24)
        Me.optBoundaryAutomatic.TabIndex = 0
        Me.optBoundaryAutomatic.Text = "Automatic"
        '
        'optBoundarySelection
        '
        Me.hlpWTH.SetContextID(Me.optBoundarySelection, 6008)
        Me.optBoundarySelection.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optBoundarySelection.Location = New System.Drawing.Point(16, 40)
        Me.optBoundarySelection.Name = "optBoundarySelection"
        Me.optBoundarySelection.Size = New System.Drawing.Size(184, 24)
        Me.optBoundarySelection.TabIndex = 1
        Me.optBoundarySelection.Text = "Selected Link"
        '
        'chkAlternateBoundary
        '
        Me.hlpWTH.SetContextID(Me.chkAlternateBoundary, 6007)
        Me.chkAlternateBoundary.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAlternateBoundary.Location = New System.Drawing.Point(16, 72)
        Me.chkAlternateBoundary.Name = "chkAlternateBoundary"
        Me.chkAlternateBoundary.Size = New System.Drawing.Size(184, 24)
        Me.chkAlternateBoundary.TabIndex = 2
        Me.chkAlternateBoundary.Text = "Alternate Boundary"
        '
        'hlpWTH
        '
        Me.hlpWTH.HelpFile = Nothing
        '
        'PlanarProperties
        '
        Me.Controls.Add(Me.fraBoundary)
        Me.Controls.Add(Me.fraOrientation)
        Me.Controls.Add(Me.fraOptions)
        Me.Controls.Add(Me.fraSeparation)
        Me.Name = "PlanarProperties"
        Me.Size = New System.Drawing.Size(456, 230)
        Me.fraSeparation.ResumeLayout(False)
        Me.fraSeparation.PerformLayout()
        Me.fraOptions.ResumeLayout(False)
        Me.fraOrientation.ResumeLayout(False)
        Me.fraVertical.ResumeLayout(False)
        Me.fraHorizontal.ResumeLayout(False)
        Me.fraBoundary.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
	
End Class

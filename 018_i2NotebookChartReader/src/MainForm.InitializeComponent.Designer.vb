Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ctlViewer = New AxInterop.i2ChartReader.Axi2ChartReader
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ToolStripContainer = New System.Windows.Forms.ToolStripContainer
        Me.StatusStrip = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabelMessage = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabelRevealHidden = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabelPages = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabelCapsLock = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabelNumLock = New System.Windows.Forms.ToolStripStatusLabel
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOpenSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSaveAsSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFilePageSetup = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFilePrint = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFilePrintSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileMRU1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileMRU2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileMRU3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileMRU4 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileMRU5 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileMRU6 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileMRU7 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileMRU8 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileMRU9 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileMruSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditCopySeparator = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEditCopyCards = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditCopyCardsSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEditSelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditInvertSelection = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditSelectAllSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEditFind = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditFindNext = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditFindSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEditProperties = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewDragChart = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewDragChartSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.mnuViewZoomIn = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewZoomOut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewZoomToArea = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewActualSize = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewFitChart = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewFitHeight = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewFitSelection = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewZoomSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.mnuViewRevealHidden = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewRevealHiddenAsGrayed = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewSnapshots = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewPrevSnapshot = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewNextSnapshot = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewSnapshotSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.mnuViewPageBoundaries = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewPageBoundariesSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.mnuViewToolbar = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewStatusBar = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuData = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpContents = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpContentsSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHelpHomePage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpSupportPage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpHomePageSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip = New System.Windows.Forms.ToolStrip
        Me.ToolStripButtonOpen = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonPrint = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonCopy = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparatorFilePrintCopy = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButtonSelectAll = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonInvertSelection = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparatorSelectAllInvert = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButtonFindText = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonFindNextText = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparatorFindText = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButtonZoomIn = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonZoomOut = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonZoomToArea = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonActualSize = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonFitChart = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonFitHeight = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonFitSelection = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparatorZoom = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButtonSnapshots = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonPrevSnapshot = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonNextSnapshot = New System.Windows.Forms.ToolStripButton
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog
        CType(Me.ctlViewer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.ToolStripContainer.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer.ContentPanel.SuspendLayout()
        Me.ToolStripContainer.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctlViewer
        '
        Me.ctlViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlViewer.Enabled = True
        Me.ctlViewer.Location = New System.Drawing.Point(0, 0)
        Me.ctlViewer.Name = "ctlViewer"
        Me.ctlViewer.OcxState = CType(resources.GetObject("ctlViewer.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ctlViewer.Size = New System.Drawing.Size(688, 421)
        Me.ctlViewer.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.ctlViewer)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(692, 425)
        Me.Panel1.TabIndex = 8
        '
        'ToolStripContainer
        '
        '
        'ToolStripContainer.BottomToolStripPanel
        '
        Me.ToolStripContainer.BottomToolStripPanel.Controls.Add(Me.StatusStrip)
        '
        'ToolStripContainer.ContentPanel
        '
        Me.ToolStripContainer.ContentPanel.Controls.Add(Me.Panel1)
        Me.ToolStripContainer.ContentPanel.Size = New System.Drawing.Size(692, 425)
        Me.ToolStripContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer.Name = "ToolStripContainer"
        Me.ToolStripContainer.Size = New System.Drawing.Size(692, 496)
        Me.ToolStripContainer.TabIndex = 9
        Me.ToolStripContainer.Text = "ToolStripContainer1"
        '
        'ToolStripContainer.TopToolStripPanel
        '
        Me.ToolStripContainer.TopToolStripPanel.Controls.Add(Me.MenuStrip)
        Me.ToolStripContainer.TopToolStripPanel.Controls.Add(Me.ToolStrip)
        '
        'StatusStrip
        '
        Me.StatusStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabelMessage, Me.ToolStripStatusLabelRevealHidden, Me.ToolStripStatusLabelPages, Me.ToolStripStatusLabelCapsLock, Me.ToolStripStatusLabelNumLock})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStrip.Size = New System.Drawing.Size(692, 22)
        Me.StatusStrip.TabIndex = 0
        '
        'ToolStripStatusLabelMessage
        '
        Me.ToolStripStatusLabelMessage.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabelMessage.Name = "ToolStripStatusLabelMessage"
        Me.ToolStripStatusLabelMessage.Size = New System.Drawing.Size(479, 17)
        Me.ToolStripStatusLabelMessage.Spring = True
        Me.ToolStripStatusLabelMessage.Text = "Message..."
        Me.ToolStripStatusLabelMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabelRevealHidden
        '
        Me.ToolStripStatusLabelRevealHidden.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabelRevealHidden.Name = "ToolStripStatusLabelRevealHidden"
        Me.ToolStripStatusLabelRevealHidden.Size = New System.Drawing.Size(89, 17)
        Me.ToolStripStatusLabelRevealHidden.Text = "REVEAL HIDDEN"
        '
        'ToolStripStatusLabelPages
        '
        Me.ToolStripStatusLabelPages.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabelPages.Name = "ToolStripStatusLabelPages"
        Me.ToolStripStatusLabelPages.Size = New System.Drawing.Size(43, 17)
        Me.ToolStripStatusLabelPages.Text = "PAGES"
        '
        'ToolStripStatusLabelCapsLock
        '
        Me.ToolStripStatusLabelCapsLock.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabelCapsLock.Name = "ToolStripStatusLabelCapsLock"
        Me.ToolStripStatusLabelCapsLock.Size = New System.Drawing.Size(37, 17)
        Me.ToolStripStatusLabelCapsLock.Text = "CAPS"
        '
        'ToolStripStatusLabelNumLock
        '
        Me.ToolStripStatusLabelNumLock.Name = "ToolStripStatusLabelNumLock"
        Me.ToolStripStatusLabelNumLock.Size = New System.Drawing.Size(29, 17)
        Me.ToolStripStatusLabelNumLock.Text = "NUM"
        '
        'MenuStrip
        '
        Me.MenuStrip.Dock = System.Windows.Forms.DockStyle.None
        ' Under Mono the panel's height comes from a flow of its strips' sizes: a menu sized to its items
        ' would leave no row for the toolbar, and the toolbar, stretched along its row, keeps all its
        ' buttons in view when they are shown after a chart loads.
        Me.MenuStrip.AutoSize = False
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuView, Me.mnuData, Me.mnuHelp})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(692, 24)
        Me.MenuStrip.TabIndex = 0
        Me.MenuStrip.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileOpen, Me.mnuFileOpenSeparator, Me.mnuFileSaveAs, Me.mnuFileSaveAsSeparator, Me.mnuFilePageSetup, Me.mnuFilePrint, Me.mnuFilePrintSeparator, Me.mnuFileMRU1, Me.mnuFileMRU2, Me.mnuFileMRU3, Me.mnuFileMRU4, Me.mnuFileMRU5, Me.mnuFileMRU6, Me.mnuFileMRU7, Me.mnuFileMRU8, Me.mnuFileMRU9, Me.mnuFileMruSeparator, Me.mnuFileExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(35, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Image = CType(resources.GetObject("mnuFileOpen.Image"), System.Drawing.Image)
        Me.mnuFileOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.ShortcutKeyDisplayString = ""
        Me.mnuFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileOpen.Size = New System.Drawing.Size(181, 22)
        Me.mnuFileOpen.Tag = "Open an existing chart"
        Me.mnuFileOpen.Text = "&Open..."
        '
        'mnuFileOpenSeparator
        '
        Me.mnuFileOpenSeparator.Name = "mnuFileOpenSeparator"
        Me.mnuFileOpenSeparator.Size = New System.Drawing.Size(178, 6)
        '
        'mnuFileSaveAs
        '
        Me.mnuFileSaveAs.Name = "mnuFileSaveAs"
        Me.mnuFileSaveAs.Size = New System.Drawing.Size(181, 22)
        Me.mnuFileSaveAs.Tag = "Save the current chart to a new filename"
        Me.mnuFileSaveAs.Text = "Save &As..."
        '
        'mnuFileSaveAsSeparator
        '
        Me.mnuFileSaveAsSeparator.Name = "mnuFileSaveAsSeparator"
        Me.mnuFileSaveAsSeparator.Size = New System.Drawing.Size(178, 6)
        '
        'mnuFilePageSetup
        '
        Me.mnuFilePageSetup.Image = CType(resources.GetObject("mnuFilePageSetup.Image"), System.Drawing.Image)
        Me.mnuFilePageSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuFilePageSetup.Name = "mnuFilePageSetup"
        Me.mnuFilePageSetup.Size = New System.Drawing.Size(181, 22)
        Me.mnuFilePageSetup.Tag = "Edit the page setup"
        Me.mnuFilePageSetup.Text = "Page Set&up..."
        '
        'mnuFilePrint
        '
        Me.mnuFilePrint.Image = CType(resources.GetObject("mnuFilePrint.Image"), System.Drawing.Image)
        Me.mnuFilePrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuFilePrint.Name = "mnuFilePrint"
        Me.mnuFilePrint.ShortcutKeyDisplayString = ""
        Me.mnuFilePrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuFilePrint.Size = New System.Drawing.Size(181, 22)
        Me.mnuFilePrint.Tag = "Print the current chart"
        Me.mnuFilePrint.Text = "&Print..."
        '
        'mnuFilePrintSeparator
        '
        Me.mnuFilePrintSeparator.Name = "mnuFilePrintSeparator"
        Me.mnuFilePrintSeparator.Size = New System.Drawing.Size(178, 6)
        '
        'mnuFileMRU1
        '
        Me.mnuFileMRU1.Name = "mnuFileMRU1"
        Me.mnuFileMRU1.Size = New System.Drawing.Size(181, 22)
        Me.mnuFileMRU1.Tag = ""
        Me.mnuFileMRU1.Text = "mnuFileMRU1"
        '
        'mnuFileMRU2
        '
        Me.mnuFileMRU2.Name = "mnuFileMRU2"
        Me.mnuFileMRU2.Size = New System.Drawing.Size(181, 22)
        Me.mnuFileMRU2.Tag = ""
        Me.mnuFileMRU2.Text = "mnuFileMRU2"
        '
        'mnuFileMRU3
        '
        Me.mnuFileMRU3.Name = "mnuFileMRU3"
        Me.mnuFileMRU3.Size = New System.Drawing.Size(181, 22)
        Me.mnuFileMRU3.Tag = ""
        Me.mnuFileMRU3.Text = "mnuFileMRU3"
        '
        'mnuFileMRU4
        '
        Me.mnuFileMRU4.Name = "mnuFileMRU4"
        Me.mnuFileMRU4.Size = New System.Drawing.Size(181, 22)
        Me.mnuFileMRU4.Tag = ""
        Me.mnuFileMRU4.Text = "mnuFileMRU4"
        '
        'mnuFileMRU5
        '
        Me.mnuFileMRU5.Name = "mnuFileMRU5"
        Me.mnuFileMRU5.Size = New System.Drawing.Size(181, 22)
        Me.mnuFileMRU5.Tag = ""
        Me.mnuFileMRU5.Text = "ToolStripMenuItem1"
        '
        'mnuFileMRU6
        '
        Me.mnuFileMRU6.Name = "mnuFileMRU6"
        Me.mnuFileMRU6.Size = New System.Drawing.Size(181, 22)
        Me.mnuFileMRU6.Tag = ""
        Me.mnuFileMRU6.Text = "ToolStripMenuItem2"
        '
        'mnuFileMRU7
        '
        Me.mnuFileMRU7.Name = "mnuFileMRU7"
        Me.mnuFileMRU7.Size = New System.Drawing.Size(181, 22)
        Me.mnuFileMRU7.Tag = ""
        Me.mnuFileMRU7.Text = "ToolStripMenuItem3"
        '
        'mnuFileMRU8
        '
        Me.mnuFileMRU8.Name = "mnuFileMRU8"
        Me.mnuFileMRU8.Size = New System.Drawing.Size(181, 22)
        Me.mnuFileMRU8.Tag = ""
        Me.mnuFileMRU8.Text = "ToolStripMenuItem4"
        '
        'mnuFileMRU9
        '
        Me.mnuFileMRU9.Name = "mnuFileMRU9"
        Me.mnuFileMRU9.Size = New System.Drawing.Size(181, 22)
        Me.mnuFileMRU9.Tag = ""
        Me.mnuFileMRU9.Text = "ToolStripMenuItem5"
        '
        'mnuFileMruSeparator
        '
        Me.mnuFileMruSeparator.Name = "mnuFileMruSeparator"
        Me.mnuFileMruSeparator.Size = New System.Drawing.Size(178, 6)
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.Size = New System.Drawing.Size(181, 22)
        Me.mnuFileExit.Tag = "Quit the application"
        Me.mnuFileExit.Text = "E&xit"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditCopy, Me.mnuEditCopySeparator, Me.mnuEditCopyCards, Me.mnuEditCopyCardsSeparator, Me.mnuEditSelectAll, Me.mnuEditInvertSelection, Me.mnuEditSelectAllSeparator, Me.mnuEditFind, Me.mnuEditFindNext, Me.mnuEditFindSeparator, Me.mnuEditProperties})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(37, 20)
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuEditCopy
        '
        Me.mnuEditCopy.Image = CType(resources.GetObject("mnuEditCopy.Image"), System.Drawing.Image)
        Me.mnuEditCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuEditCopy.Name = "mnuEditCopy"
        Me.mnuEditCopy.ShortcutKeyDisplayString = ""
        Me.mnuEditCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuEditCopy.Size = New System.Drawing.Size(175, 22)
        Me.mnuEditCopy.Tag = "Copy the chart and place it on the clipboard"
        Me.mnuEditCopy.Text = "&Copy"
        '
        'mnuEditCopySeparator
        '
        Me.mnuEditCopySeparator.Name = "mnuEditCopySeparator"
        Me.mnuEditCopySeparator.Size = New System.Drawing.Size(172, 6)
        '
        'mnuEditCopyCards
        '
        Me.mnuEditCopyCards.Image = CType(resources.GetObject("mnuEditCopyCards.Image"), System.Drawing.Image)
        Me.mnuEditCopyCards.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuEditCopyCards.Name = "mnuEditCopyCards"
        Me.mnuEditCopyCards.Size = New System.Drawing.Size(175, 22)
        Me.mnuEditCopyCards.Tag = "Copy the cards from the selected chart items and place them on the clipboard"
        Me.mnuEditCopyCards.Text = "Cop&y Cards"
        '
        'mnuEditCopyCardsSeparator
        '
        Me.mnuEditCopyCardsSeparator.Name = "mnuEditCopyCardsSeparator"
        Me.mnuEditCopyCardsSeparator.Size = New System.Drawing.Size(172, 6)
        '
        'mnuEditSelectAll
        '
        Me.mnuEditSelectAll.Image = CType(resources.GetObject("mnuEditSelectAll.Image"), System.Drawing.Image)
        Me.mnuEditSelectAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuEditSelectAll.Name = "mnuEditSelectAll"
        Me.mnuEditSelectAll.ShortcutKeyDisplayString = ""
        Me.mnuEditSelectAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuEditSelectAll.Size = New System.Drawing.Size(175, 22)
        Me.mnuEditSelectAll.Tag = "Select all chart items"
        Me.mnuEditSelectAll.Text = "Select &All"
        '
        'mnuEditInvertSelection
        '
        Me.mnuEditInvertSelection.Image = CType(resources.GetObject("mnuEditInvertSelection.Image"), System.Drawing.Image)
        Me.mnuEditInvertSelection.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuEditInvertSelection.Name = "mnuEditInvertSelection"
        Me.mnuEditInvertSelection.Size = New System.Drawing.Size(175, 22)
        Me.mnuEditInvertSelection.Tag = "Reverse the selection status of all chart items"
        Me.mnuEditInvertSelection.Text = "&Invert Selection"
        '
        'mnuEditSelectAllSeparator
        '
        Me.mnuEditSelectAllSeparator.Name = "mnuEditSelectAllSeparator"
        Me.mnuEditSelectAllSeparator.Size = New System.Drawing.Size(172, 6)
        '
        'mnuEditFind
        '
        Me.mnuEditFind.Image = CType(resources.GetObject("mnuEditFind.Image"), System.Drawing.Image)
        Me.mnuEditFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuEditFind.Name = "mnuEditFind"
        Me.mnuEditFind.ShortcutKeyDisplayString = ""
        Me.mnuEditFind.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuEditFind.Size = New System.Drawing.Size(175, 22)
        Me.mnuEditFind.Tag = "Find matching chart items"
        Me.mnuEditFind.Text = "&Find Text"
        '
        'mnuEditFindNext
        '
        Me.mnuEditFindNext.Image = CType(resources.GetObject("mnuEditFindNext.Image"), System.Drawing.Image)
        Me.mnuEditFindNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuEditFindNext.Name = "mnuEditFindNext"
        Me.mnuEditFindNext.ShortcutKeyDisplayString = ""
        Me.mnuEditFindNext.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.mnuEditFindNext.Size = New System.Drawing.Size(175, 22)
        Me.mnuEditFindNext.Tag = "Find the next matching chart item"
        Me.mnuEditFindNext.Text = "Find &Next Text"
        '
        'mnuEditFindSeparator
        '
        Me.mnuEditFindSeparator.Name = "mnuEditFindSeparator"
        Me.mnuEditFindSeparator.Size = New System.Drawing.Size(172, 6)
        '
        'mnuEditProperties
        '
        Me.mnuEditProperties.Image = CType(resources.GetObject("mnuEditProperties.Image"), System.Drawing.Image)
        Me.mnuEditProperties.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuEditProperties.Name = "mnuEditProperties"
        Me.mnuEditProperties.Size = New System.Drawing.Size(175, 22)
        Me.mnuEditProperties.Tag = "Display the properties of the selected chart items"
        Me.mnuEditProperties.Text = "Item Prop&erties"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewDragChart, Me.mnuViewDragChartSeparator, Me.mnuViewZoomIn, Me.mnuViewZoomOut, Me.mnuViewZoomToArea, Me.mnuViewActualSize, Me.mnuViewFitChart, Me.mnuViewFitHeight, Me.mnuViewFitSelection, Me.mnuViewZoomSeparator, Me.mnuViewRevealHidden, Me.mnuViewRevealHiddenAsGrayed, Me.mnuViewSnapshots, Me.mnuViewPrevSnapshot, Me.mnuViewNextSnapshot, Me.mnuViewSnapshotSeparator, Me.mnuViewPageBoundaries, Me.mnuViewPageBoundariesSeparator, Me.mnuViewToolbar, Me.mnuViewStatusBar})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(41, 20)
        Me.mnuView.Text = "&View"
        '
        'mnuViewDragChart
        '
        Me.mnuViewDragChart.Image = CType(resources.GetObject("mnuViewDragChart.Image"), System.Drawing.Image)
        Me.mnuViewDragChart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuViewDragChart.Name = "mnuViewDragChart"
        Me.mnuViewDragChart.Size = New System.Drawing.Size(245, 22)
        Me.mnuViewDragChart.Tag = "Toggles between Select and Drag Chart mode"
        Me.mnuViewDragChart.Text = "Drag Chart"
        '
        'mnuViewDragChartSeparator
        '
        Me.mnuViewDragChartSeparator.Name = "mnuViewDragChartSeparator"
        Me.mnuViewDragChartSeparator.Size = New System.Drawing.Size(242, 6)
        Me.mnuViewDragChartSeparator.Tag = ""
        '
        'mnuViewZoomIn
        '
        Me.mnuViewZoomIn.Image = CType(resources.GetObject("mnuViewZoomIn.Image"), System.Drawing.Image)
        Me.mnuViewZoomIn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuViewZoomIn.Name = "mnuViewZoomIn"
        Me.mnuViewZoomIn.ShortcutKeyDisplayString = "PgUp"
        Me.mnuViewZoomIn.Size = New System.Drawing.Size(245, 22)
        Me.mnuViewZoomIn.Tag = "Zoom in on the chart"
        Me.mnuViewZoomIn.Text = "Zoom &In"
        '
        'mnuViewZoomOut
        '
        Me.mnuViewZoomOut.Image = CType(resources.GetObject("mnuViewZoomOut.Image"), System.Drawing.Image)
        Me.mnuViewZoomOut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuViewZoomOut.Name = "mnuViewZoomOut"
        Me.mnuViewZoomOut.ShortcutKeyDisplayString = "PgDn"
        Me.mnuViewZoomOut.Size = New System.Drawing.Size(245, 22)
        Me.mnuViewZoomOut.Tag = "Zoom out from the chart"
        Me.mnuViewZoomOut.Text = "Zoom &Out"
        '
        'mnuViewZoomToArea
        '
        Me.mnuViewZoomToArea.Image = CType(resources.GetObject("mnuViewZoomToArea.Image"), System.Drawing.Image)
        Me.mnuViewZoomToArea.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuViewZoomToArea.Name = "mnuViewZoomToArea"
        Me.mnuViewZoomToArea.Size = New System.Drawing.Size(245, 22)
        Me.mnuViewZoomToArea.Tag = "Zoom to a specified area of the chart"
        Me.mnuViewZoomToArea.Text = "&Zoom to Area"
        '
        'mnuViewActualSize
        '
        Me.mnuViewActualSize.Image = CType(resources.GetObject("mnuViewActualSize.Image"), System.Drawing.Image)
        Me.mnuViewActualSize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuViewActualSize.Name = "mnuViewActualSize"
        Me.mnuViewActualSize.ShortcutKeyDisplayString = "Home"
        Me.mnuViewActualSize.Size = New System.Drawing.Size(245, 22)
        Me.mnuViewActualSize.Tag = "Display the chart at its actual size"
        Me.mnuViewActualSize.Text = "&Actual Size"
        '
        'mnuViewFitChart
        '
        Me.mnuViewFitChart.Image = CType(resources.GetObject("mnuViewFitChart.Image"), System.Drawing.Image)
        Me.mnuViewFitChart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuViewFitChart.Name = "mnuViewFitChart"
        Me.mnuViewFitChart.ShortcutKeyDisplayString = "End"
        Me.mnuViewFitChart.Size = New System.Drawing.Size(245, 22)
        Me.mnuViewFitChart.Tag = "Fit the complete chart into the window"
        Me.mnuViewFitChart.Text = "Fit &Chart in Window"
        '
        'mnuViewFitHeight
        '
        Me.mnuViewFitHeight.Image = CType(resources.GetObject("mnuViewFitHeight.Image"), System.Drawing.Image)
        Me.mnuViewFitHeight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuViewFitHeight.Name = "mnuViewFitHeight"
        Me.mnuViewFitHeight.ShortcutKeyDisplayString = "Shift+End"
        Me.mnuViewFitHeight.Size = New System.Drawing.Size(245, 22)
        Me.mnuViewFitHeight.Tag = "Fit the complete chart's height into the window"
        Me.mnuViewFitHeight.Text = "Fit &Height in Window"
        '
        'mnuViewFitSelection
        '
        Me.mnuViewFitSelection.Image = CType(resources.GetObject("mnuViewFitSelection.Image"), System.Drawing.Image)
        Me.mnuViewFitSelection.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuViewFitSelection.Name = "mnuViewFitSelection"
        Me.mnuViewFitSelection.ShortcutKeyDisplayString = "Ctrl+End"
        Me.mnuViewFitSelection.Size = New System.Drawing.Size(245, 22)
        Me.mnuViewFitSelection.Tag = "Fit the current selection into the window"
        Me.mnuViewFitSelection.Text = "Fit Selection in &Window"
        '
        'mnuViewZoomSeparator
        '
        Me.mnuViewZoomSeparator.Name = "mnuViewZoomSeparator"
        Me.mnuViewZoomSeparator.Size = New System.Drawing.Size(242, 6)
        '
        'mnuViewRevealHidden
        '
        Me.mnuViewRevealHidden.Image = CType(resources.GetObject("mnuViewRevealHidden.Image"), System.Drawing.Image)
        Me.mnuViewRevealHidden.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuViewRevealHidden.Name = "mnuViewRevealHidden"
        Me.mnuViewRevealHidden.Size = New System.Drawing.Size(245, 22)
        Me.mnuViewRevealHidden.Tag = "Toggle the visibility of hidden chart items"
        Me.mnuViewRevealHidden.Text = "Revea&l Hidden"
        '
        'mnuViewRevealHiddenAsGrayed
        '
        Me.mnuViewRevealHiddenAsGrayed.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.mnuViewRevealHiddenAsGrayed.Image = CType(resources.GetObject("mnuViewRevealHiddenAsGrayed.Image"), System.Drawing.Image)
        Me.mnuViewRevealHiddenAsGrayed.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuViewRevealHiddenAsGrayed.Name = "mnuViewRevealHiddenAsGrayed"
        Me.mnuViewRevealHiddenAsGrayed.Size = New System.Drawing.Size(245, 22)
        Me.mnuViewRevealHiddenAsGrayed.Tag = "Toggle the visibility of hidden chart items as grayed"
        Me.mnuViewRevealHiddenAsGrayed.Text = "Reveal Hidden as Gra&yed"
        '
        'mnuViewSnapshots
        '
        Me.mnuViewSnapshots.Image = CType(resources.GetObject("mnuViewSnapshots.Image"), System.Drawing.Image)
        Me.mnuViewSnapshots.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuViewSnapshots.Name = "mnuViewSnapshots"
        Me.mnuViewSnapshots.Size = New System.Drawing.Size(245, 22)
        Me.mnuViewSnapshots.Tag = "Display snapshots"
        Me.mnuViewSnapshots.Text = "&Snapshots"
        '
        'mnuViewPrevSnapshot
        '
        Me.mnuViewPrevSnapshot.Image = CType(resources.GetObject("mnuViewPrevSnapshot.Image"), System.Drawing.Image)
        Me.mnuViewPrevSnapshot.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuViewPrevSnapshot.Name = "mnuViewPrevSnapshot"
        Me.mnuViewPrevSnapshot.ShortcutKeyDisplayString = ""
        Me.mnuViewPrevSnapshot.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.mnuViewPrevSnapshot.Size = New System.Drawing.Size(245, 22)
        Me.mnuViewPrevSnapshot.Tag = "Display the previous snapshot"
        Me.mnuViewPrevSnapshot.Text = "&Previous Snapshot"
        '
        'mnuViewNextSnapshot
        '
        Me.mnuViewNextSnapshot.Image = CType(resources.GetObject("mnuViewNextSnapshot.Image"), System.Drawing.Image)
        Me.mnuViewNextSnapshot.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuViewNextSnapshot.Name = "mnuViewNextSnapshot"
        Me.mnuViewNextSnapshot.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.mnuViewNextSnapshot.Size = New System.Drawing.Size(245, 22)
        Me.mnuViewNextSnapshot.Tag = "Display the next snapshot"
        Me.mnuViewNextSnapshot.Text = "&Next Snapshot"
        '
        'mnuViewSnapshotSeparator
        '
        Me.mnuViewSnapshotSeparator.Name = "mnuViewSnapshotSeparator"
        Me.mnuViewSnapshotSeparator.Size = New System.Drawing.Size(242, 6)
        '
        'mnuViewPageBoundaries
        '
        Me.mnuViewPageBoundaries.Image = CType(resources.GetObject("mnuViewPageBoundaries.Image"), System.Drawing.Image)
        Me.mnuViewPageBoundaries.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuViewPageBoundaries.Name = "mnuViewPageBoundaries"
        Me.mnuViewPageBoundaries.Size = New System.Drawing.Size(245, 22)
        Me.mnuViewPageBoundaries.Tag = "View the page boundaries"
        Me.mnuViewPageBoundaries.Text = "Pag&e Boundaries"
        '
        'mnuViewPageBoundariesSeparator
        '
        Me.mnuViewPageBoundariesSeparator.Name = "mnuViewPageBoundariesSeparator"
        Me.mnuViewPageBoundariesSeparator.Size = New System.Drawing.Size(242, 6)
        '
        'mnuViewToolbar
        '
        Me.mnuViewToolbar.Name = "mnuViewToolbar"
        Me.mnuViewToolbar.Size = New System.Drawing.Size(245, 22)
        Me.mnuViewToolbar.Tag = "Show or hide the toolbar"
        Me.mnuViewToolbar.Text = "Tool&bar"
        '
        'mnuViewStatusBar
        '
        Me.mnuViewStatusBar.Image = CType(resources.GetObject("mnuViewStatusBar.Image"), System.Drawing.Image)
        Me.mnuViewStatusBar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuViewStatusBar.Name = "mnuViewStatusBar"
        Me.mnuViewStatusBar.Size = New System.Drawing.Size(245, 22)
        Me.mnuViewStatusBar.Tag = "Show or hide the status bar"
        Me.mnuViewStatusBar.Text = "S&tatus Bar"
        '
        'mnuData
        '
        Me.mnuData.Name = "mnuData"
        Me.mnuData.Size = New System.Drawing.Size(42, 20)
        Me.mnuData.Text = "&Data"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpContents, Me.mnuHelpContentsSeparator, Me.mnuHelpHomePage, Me.mnuHelpSupportPage, Me.mnuHelpHomePageSeparator, Me.mnuHelpAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(40, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpContents
        '
        Me.mnuHelpContents.Image = CType(resources.GetObject("mnuHelpContents.Image"), System.Drawing.Image)
        Me.mnuHelpContents.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuHelpContents.Name = "mnuHelpContents"
        Me.mnuHelpContents.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.mnuHelpContents.Size = New System.Drawing.Size(199, 22)
        Me.mnuHelpContents.Tag = "Open the online help"
        Me.mnuHelpContents.Text = "&Contents"
        '
        'mnuHelpContentsSeparator
        '
        Me.mnuHelpContentsSeparator.Name = "mnuHelpContentsSeparator"
        Me.mnuHelpContentsSeparator.Size = New System.Drawing.Size(196, 6)
        '
        'mnuHelpHomePage
        '
        Me.mnuHelpHomePage.Name = "mnuHelpHomePage"
        Me.mnuHelpHomePage.Size = New System.Drawing.Size(199, 22)
        Me.mnuHelpHomePage.Tag = "Visit the i2 Home Page"
        Me.mnuHelpHomePage.Text = "&i2 Home Page"
        '
        'mnuHelpSupportPage
        '
        Me.mnuHelpSupportPage.Name = "mnuHelpSupportPage"
        Me.mnuHelpSupportPage.Size = New System.Drawing.Size(199, 22)
        Me.mnuHelpSupportPage.Tag = "Visit the i2 Support Page"
        Me.mnuHelpSupportPage.Text = "i2 &Support Page"
        '
        'mnuHelpHomePageSeparator
        '
        Me.mnuHelpHomePageSeparator.Name = "mnuHelpHomePageSeparator"
        Me.mnuHelpHomePageSeparator.Size = New System.Drawing.Size(196, 6)
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Image = CType(resources.GetObject("mnuHelpAbout.Image"), System.Drawing.Image)
        Me.mnuHelpAbout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(199, 22)
        Me.mnuHelpAbout.Tag = "Display copyright and version information"
        Me.mnuHelpAbout.Text = "&About i2 ChartReader 8"
        '
        'ToolStrip
        '
        Me.ToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip.Stretch = True
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonOpen, Me.ToolStripButtonPrint, Me.ToolStripButtonCopy, Me.ToolStripSeparatorFilePrintCopy, Me.ToolStripButtonSelectAll, Me.ToolStripButtonInvertSelection, Me.ToolStripSeparatorSelectAllInvert, Me.ToolStripButtonFindText, Me.ToolStripButtonFindNextText, Me.ToolStripSeparatorFindText, Me.ToolStripButtonZoomIn, Me.ToolStripButtonZoomOut, Me.ToolStripButtonZoomToArea, Me.ToolStripButtonActualSize, Me.ToolStripButtonFitChart, Me.ToolStripButtonFitHeight, Me.ToolStripButtonFitSelection, Me.ToolStripSeparatorZoom, Me.ToolStripButtonSnapshots, Me.ToolStripButtonPrevSnapshot, Me.ToolStripButtonNextSnapshot})
        Me.ToolStrip.Location = New System.Drawing.Point(3, 24)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(427, 25)
        Me.ToolStrip.TabIndex = 1
        '
        'ToolStripButtonOpen
        '
        Me.ToolStripButtonOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonOpen.Image = CType(resources.GetObject("ToolStripButtonOpen.Image"), System.Drawing.Image)
        Me.ToolStripButtonOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonOpen.Name = "ToolStripButtonOpen"
        Me.ToolStripButtonOpen.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonOpen.Tag = "Open an existing chart"
        Me.ToolStripButtonOpen.Text = "Open"
        '
        'ToolStripButtonPrint
        '
        Me.ToolStripButtonPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonPrint.Image = CType(resources.GetObject("ToolStripButtonPrint.Image"), System.Drawing.Image)
        Me.ToolStripButtonPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonPrint.Name = "ToolStripButtonPrint"
        Me.ToolStripButtonPrint.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonPrint.Tag = "Print the current chart"
        Me.ToolStripButtonPrint.Text = "Print"
        '
        'ToolStripButtonCopy
        '
        Me.ToolStripButtonCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonCopy.Image = CType(resources.GetObject("ToolStripButtonCopy.Image"), System.Drawing.Image)
        Me.ToolStripButtonCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonCopy.Name = "ToolStripButtonCopy"
        Me.ToolStripButtonCopy.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonCopy.Tag = "Copy the chart and place it on the clipboard"
        Me.ToolStripButtonCopy.Text = "Copy"
        '
        'ToolStripSeparatorFilePrintCopy
        '
        Me.ToolStripSeparatorFilePrintCopy.Name = "ToolStripSeparatorFilePrintCopy"
        Me.ToolStripSeparatorFilePrintCopy.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonSelectAll
        '
        Me.ToolStripButtonSelectAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonSelectAll.Image = CType(resources.GetObject("ToolStripButtonSelectAll.Image"), System.Drawing.Image)
        Me.ToolStripButtonSelectAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonSelectAll.Name = "ToolStripButtonSelectAll"
        Me.ToolStripButtonSelectAll.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonSelectAll.Tag = "Select all chart items"
        Me.ToolStripButtonSelectAll.Text = "Select All"
        '
        'ToolStripButtonInvertSelection
        '
        Me.ToolStripButtonInvertSelection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonInvertSelection.Image = CType(resources.GetObject("ToolStripButtonInvertSelection.Image"), System.Drawing.Image)
        Me.ToolStripButtonInvertSelection.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonInvertSelection.Name = "ToolStripButtonInvertSelection"
        Me.ToolStripButtonInvertSelection.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonInvertSelection.Tag = "Reverse the selection status of all chart items"
        Me.ToolStripButtonInvertSelection.Text = "Invert Selection"
        '
        'ToolStripSeparatorSelectAllInvert
        '
        Me.ToolStripSeparatorSelectAllInvert.Name = "ToolStripSeparatorSelectAllInvert"
        Me.ToolStripSeparatorSelectAllInvert.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonFindText
        '
        Me.ToolStripButtonFindText.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonFindText.Image = CType(resources.GetObject("ToolStripButtonFindText.Image"), System.Drawing.Image)
        Me.ToolStripButtonFindText.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonFindText.Name = "ToolStripButtonFindText"
        Me.ToolStripButtonFindText.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonFindText.Tag = "Find matching chart items"
        Me.ToolStripButtonFindText.Text = "Find Text"
        '
        'ToolStripButtonFindNextText
        '
        Me.ToolStripButtonFindNextText.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonFindNextText.Image = CType(resources.GetObject("ToolStripButtonFindNextText.Image"), System.Drawing.Image)
        Me.ToolStripButtonFindNextText.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonFindNextText.Name = "ToolStripButtonFindNextText"
        Me.ToolStripButtonFindNextText.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonFindNextText.Tag = "Find the next matching chart item"
        Me.ToolStripButtonFindNextText.Text = "Find Next Text"
        '
        'ToolStripSeparatorFindText
        '
        Me.ToolStripSeparatorFindText.Name = "ToolStripSeparatorFindText"
        Me.ToolStripSeparatorFindText.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonZoomIn
        '
        Me.ToolStripButtonZoomIn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonZoomIn.Image = CType(resources.GetObject("ToolStripButtonZoomIn.Image"), System.Drawing.Image)
        Me.ToolStripButtonZoomIn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonZoomIn.Name = "ToolStripButtonZoomIn"
        Me.ToolStripButtonZoomIn.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonZoomIn.Tag = "Zoom in on the chart"
        Me.ToolStripButtonZoomIn.Text = "Zoom In"
        '
        'ToolStripButtonZoomOut
        '
        Me.ToolStripButtonZoomOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonZoomOut.Image = CType(resources.GetObject("ToolStripButtonZoomOut.Image"), System.Drawing.Image)
        Me.ToolStripButtonZoomOut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonZoomOut.Name = "ToolStripButtonZoomOut"
        Me.ToolStripButtonZoomOut.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonZoomOut.Tag = "Zoom out from the chart"
        Me.ToolStripButtonZoomOut.Text = "Zoom Out"
        '
        'ToolStripButtonZoomToArea
        '
        Me.ToolStripButtonZoomToArea.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonZoomToArea.Image = CType(resources.GetObject("ToolStripButtonZoomToArea.Image"), System.Drawing.Image)
        Me.ToolStripButtonZoomToArea.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonZoomToArea.Name = "ToolStripButtonZoomToArea"
        Me.ToolStripButtonZoomToArea.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonZoomToArea.Tag = "Zoom to a specified area of the chart"
        Me.ToolStripButtonZoomToArea.Text = "Zoom to Area"
        '
        'ToolStripButtonActualSize
        '
        Me.ToolStripButtonActualSize.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonActualSize.Image = CType(resources.GetObject("ToolStripButtonActualSize.Image"), System.Drawing.Image)
        Me.ToolStripButtonActualSize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonActualSize.Name = "ToolStripButtonActualSize"
        Me.ToolStripButtonActualSize.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonActualSize.Tag = "Display the chart at its actual size"
        Me.ToolStripButtonActualSize.Text = "Actual Size"
        '
        'ToolStripButtonFitChart
        '
        Me.ToolStripButtonFitChart.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonFitChart.Image = CType(resources.GetObject("ToolStripButtonFitChart.Image"), System.Drawing.Image)
        Me.ToolStripButtonFitChart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonFitChart.Name = "ToolStripButtonFitChart"
        Me.ToolStripButtonFitChart.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonFitChart.Tag = "Fit the complete chart into the window"
        Me.ToolStripButtonFitChart.Text = "Fit Chart in Window"
        '
        'ToolStripButtonFitHeight
        '
        Me.ToolStripButtonFitHeight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonFitHeight.Image = CType(resources.GetObject("ToolStripButtonFitHeight.Image"), System.Drawing.Image)
        Me.ToolStripButtonFitHeight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonFitHeight.Name = "ToolStripButtonFitHeight"
        Me.ToolStripButtonFitHeight.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonFitHeight.Tag = "Fit the complete chart's height into the window"
        Me.ToolStripButtonFitHeight.Text = "Fit Height in Window"
        '
        'ToolStripButtonFitSelection
        '
        Me.ToolStripButtonFitSelection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonFitSelection.Image = CType(resources.GetObject("ToolStripButtonFitSelection.Image"), System.Drawing.Image)
        Me.ToolStripButtonFitSelection.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonFitSelection.Name = "ToolStripButtonFitSelection"
        Me.ToolStripButtonFitSelection.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonFitSelection.Tag = "Fit the current selection into the window"
        Me.ToolStripButtonFitSelection.Text = "Fit Selection in Window"
        '
        'ToolStripSeparatorZoom
        '
        Me.ToolStripSeparatorZoom.Name = "ToolStripSeparatorZoom"
        Me.ToolStripSeparatorZoom.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonSnapshots
        '
        Me.ToolStripButtonSnapshots.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonSnapshots.Image = CType(resources.GetObject("ToolStripButtonSnapshots.Image"), System.Drawing.Image)
        Me.ToolStripButtonSnapshots.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonSnapshots.Name = "ToolStripButtonSnapshots"
        Me.ToolStripButtonSnapshots.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonSnapshots.Tag = "Display snapshots"
        Me.ToolStripButtonSnapshots.Text = "Snapshots"
        '
        'ToolStripButtonPrevSnapshot
        '
        Me.ToolStripButtonPrevSnapshot.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonPrevSnapshot.Image = CType(resources.GetObject("ToolStripButtonPrevSnapshot.Image"), System.Drawing.Image)
        Me.ToolStripButtonPrevSnapshot.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonPrevSnapshot.Name = "ToolStripButtonPrevSnapshot"
        Me.ToolStripButtonPrevSnapshot.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonPrevSnapshot.Tag = "Display the previous snapshot"
        Me.ToolStripButtonPrevSnapshot.Text = "Previous Snapshot"
        '
        'ToolStripButtonNextSnapshot
        '
        Me.ToolStripButtonNextSnapshot.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonNextSnapshot.Image = CType(resources.GetObject("ToolStripButtonNextSnapshot.Image"), System.Drawing.Image)
        Me.ToolStripButtonNextSnapshot.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonNextSnapshot.Name = "ToolStripButtonNextSnapshot"
        Me.ToolStripButtonNextSnapshot.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonNextSnapshot.Tag = "Display the next snapshot"
        Me.ToolStripButtonNextSnapshot.Text = "Next Snapshot"
        '
        'SaveFileDialog
        '
        Me.SaveFileDialog.Filter = "Analyst's Notebook Charts (*.anb)|*.anb"
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(692, 496)
        Me.Controls.Add(Me.ToolStripContainer)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(50, 50)
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "MainForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "i2 ChartReader 8"
        CType(Me.ctlViewer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ToolStripContainer.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer.ResumeLayout(False)
        Me.ToolStripContainer.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class

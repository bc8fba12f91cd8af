Partial Class MainForm
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"

    Friend WithEvents mnuEditInvertSelection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditSelectAllSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEditFind As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditFindNext As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditFindSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEditProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewZoomIn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewZoomOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewZoomToArea As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewActualSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewFitChart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewFitHeight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewFitSelection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewZoomSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuViewRevealHidden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewSnapshots As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewPrevSnapshot As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewNextSnapshot As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewSnapshotSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuViewPageBoundaries As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewPageBoundariesSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuViewToolbar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewStatusBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpContents As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpContentsSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHelpHomePage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpSupportPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabelMessage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelRevealHidden As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelPages As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelCapsLock As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelNumLock As System.Windows.Forms.ToolStripStatusLabel

#End Region

End Class

Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripButtonFindText As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonFindNextText As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparatorSelectAllInvert As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparatorFindText As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonZoomIn As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonZoomOut As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonZoomToArea As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonActualSize As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonFitChart As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonFitSelection As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonFitHeight As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparatorZoom As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonSnapshots As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonPrevSnapshot As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonNextSnapshot As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOpenSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFilePageSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFilePrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFilePrintSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileMRU1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileMRU2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileMRU3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileMRU4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditCopySeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEditCopyCards As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditCopyCardsSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEditSelectAll As System.Windows.Forms.ToolStripMenuItem

End Class

' Holds the main window of a chart reader: an MRU manager, an application object, Boolean flags
' for whether a chart is loaded, whether help pages failed and whether a menu is open, and a spare
' Object field. It also declares two command-state masks, a Win32 key-state import, and the
' WithEvents menus, tool strip buttons, status strip and save dialog, so methods can attach to
' their events with Handles clauses.
Imports Interop.i2ChartReader
Imports Interop.cyriRo
Imports Interop.i2IntlServer
Imports System.Text

Partial Public Class MainForm
    Inherits Form

    Private m_mruManager As MRUManager

    Private m_appInternal As ApplicationInternal
    Private m_chartLoaded As Boolean
    Private m_helpHomeFailed As Boolean
    Private m_helpSupportFailed As Boolean
    Private m_menuOpen As Boolean
    ''' <summary>
    ''' Typed As Object, so it can hold a value of any type.
    ''' </summary>
    Private m_OiL As Object 'Object in limbo

    ''' <summary>
    ''' &amp;H7FFFFFFF sets bits 0 through 30 and clears bit 31, giving 2147483647, the largest
    ''' positive 32-bit Integer; CType converts that Integer into the enum type.
    ''' </summary>
    Private Const InvalidChartCommandMask As Interop.i2ChartReader.ReaderDataCommandState = CType(&H7FFFFFFF, Interop.i2ChartReader.ReaderDataCommandState)
    ''' <summary>
    ''' Same bit pattern as the data mask, typed for view command states.
    ''' </summary>
    Private Const InvalidViewCommandMask As Interop.i2ChartReader.ReaderViewCommandState = CType(&H7FFFFFFF, Interop.i2ChartReader.ReaderViewCommandState)


#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Win32 import that reports, for the virtual-key code in nVirtKey, whether that key was down
    ''' and whether a toggle key such as Caps Lock was on when the current input message was
    ''' generated.
    ''' </summary>
    Public Declare Function GetKeyState Lib "user32" (ByVal nVirtKey As Integer) As Integer


    ''' <summary>
    ''' WithEvents lets methods handle this control's events through a Handles clause, and assigning
    ''' a new control to the field moves those handlers to it.
    ''' </summary>
    Friend WithEvents ToolStripContainer As System.Windows.Forms.ToolStripContainer
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparatorFilePrintCopy As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonSelectAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonInvertSelection As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuFileMruSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHelpHomePageSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuFileSaveAsSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileMRU5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileMRU6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileMRU7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileMRU8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileMRU9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewRevealHiddenAsGrayed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewDragChart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewDragChartSeparator As System.Windows.Forms.ToolStripSeparator
#End Region

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class

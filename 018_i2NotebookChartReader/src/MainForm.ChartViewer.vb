' Connects the main form to its embedded chart viewer control: it loads charts, forwards keyboard
' shortcuts to menu handlers, reacts to the viewer's command-state events, builds the Data menu
' and manages the recent-files list. The m_chartLoaded flag is always set before each InitUI call,
' so the rebuilt UI matches the current load state. The mask helpers test single bit flags of the
' viewer's data or view command state, taken either from a mask the caller passes or from a live
' query of the viewer. MRUManager keeps an ordered list of up to nine paths, stores them in
' per-user registry values RecentFile1 onward, and copies them onto menu items 1 to 9 that it gets
' from the form.
Imports System.Collections.Specialized, System.ComponentModel

Imports VB = Microsoft.VisualBasic

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Loads the chart, builds the MRU and sets the 'chart has been loaded' flag

    Friend Sub LoadChart(ByVal pathname As String)
        ' Errors from the viewer or the recent-files write land in the Catch, which reports them
        ' and puts the UI back into the not-loaded state.
        Try
            ' A False return from the viewer means the chart did not open; the flag is cleared and
            ' the UI rebuilt before leaving, so the recent-files list and the title keep their
            ' earlier values.
            If Not ctlViewer.Load(pathname) Then
                m_chartLoaded = False
                InitUI()
                Exit Sub
            End If
            ' Only a successful load is recorded in the recent-files list.
            WriteRecentFilesToRegistry(pathname)
            ' The flag must be set before InitUI so the rebuilt menus and toolbar reflect a loaded
            ' chart.
            m_chartLoaded = True
            InitUI()
            m_chartName = pathname
            ' The title uses the file name without folder or extension, e.g. a path ending in
            ' "case.anb" gives "case - " followed by the application title; an empty result, such
            ' as for a path ending in a separator, falls back to the bare title.
            Dim f As String = System.IO.Path.GetFileNameWithoutExtension(pathname)
            If f = "" Then
                Me.Text = "i2 ChartReader 8"
            Else
                Me.Text = f & " - i2 ChartReader 8"
            End If
            StatusBarText = ""

        Catch ex As Exception
            ExceptionHandler.Handle("Load Chart", ex)
            'a runtime error occurred whilst loading  - re-initialise the UI
            m_chartLoaded = False
            InitUI()
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the command enum to the viewer as its integer id.
    ''' </summary>
    Private Sub CallCommand(ByVal where As String, ByVal commandId As Interop.i2ChartReader.ReaderCommands)
        ctlViewer.CallCommand(CInt(commandId))
    End Sub

#Region "Command Masks"
    ''' <summary>
    ''' Each mask helper takes an optional state mask; when it is omitted, the
    ''' InvalidChartCommandMask sentinel default makes it query the viewer live through
    ''' CurrentDataState. The result is True when the tested bit is set, e.g. any mask that contains
    ''' DataStateSelection gives True here, whatever other bits it holds.
    ''' </summary>
    Private Function HasSelection(Optional ByVal dataMask As Interop.i2ChartReader.ReaderDataCommandState = InvalidChartCommandMask) As Boolean
        If dataMask = InvalidChartCommandMask Then dataMask = CurrentDataState
        Return (dataMask And Interop.i2ChartReader.ReaderDataCommandState.DataStateSelection) = Interop.i2ChartReader.ReaderDataCommandState.DataStateSelection
    End Function

    Private Function SelectionHasEnds(Optional ByVal dataMask As Interop.i2ChartReader.ReaderDataCommandState = InvalidChartCommandMask) As Boolean
        If dataMask = InvalidChartCommandMask Then dataMask = CurrentDataState
        Return (dataMask And Interop.i2ChartReader.ReaderDataCommandState.DataStateSelectionHasEnds) = Interop.i2ChartReader.ReaderDataCommandState.DataStateSelectionHasEnds
    End Function

    ''' <summary>
    ''' Unlike SelectionHasEnds, this returns True when the DataStateSelectionHasEnds bit is clear,
    ''' so for the same mask it is exactly the opposite of SelectionHasEnds.
    ''' </summary>
    Private Function OnlyEndsSelected(Optional ByVal dataMask As Interop.i2ChartReader.ReaderDataCommandState = InvalidChartCommandMask) As Boolean
        If dataMask = InvalidChartCommandMask Then dataMask = CurrentDataState
        Return (dataMask And Interop.i2ChartReader.ReaderDataCommandState.DataStateSelectionHasEnds) = 0
    End Function

    Private Function HiddenRevealed(Optional ByVal dataMask As Interop.i2ChartReader.ReaderDataCommandState = InvalidChartCommandMask) As Boolean
        If dataMask = InvalidChartCommandMask Then dataMask = CurrentDataState
        Return (dataMask And Interop.i2ChartReader.ReaderDataCommandState.DataStateRevealHidden) = Interop.i2ChartReader.ReaderDataCommandState.DataStateRevealHidden
    End Function
    Private Function HiddenRevealedAsGrayed(Optional ByVal dataMask As Interop.i2ChartReader.ReaderDataCommandState = InvalidChartCommandMask) As Boolean
        If dataMask = InvalidChartCommandMask Then dataMask = CurrentDataState
        Return (dataMask And Interop.i2ChartReader.ReaderDataCommandState.DataStateRevealHiddenAsGrayed) = Interop.i2ChartReader.ReaderDataCommandState.DataStateRevealHiddenAsGrayed
    End Function

    Private Function PageBoundariesShown(Optional ByVal dataMask As Interop.i2ChartReader.ReaderDataCommandState = InvalidChartCommandMask) As Boolean
        If dataMask = InvalidChartCommandMask Then dataMask = CurrentDataState
        Return (dataMask And Interop.i2ChartReader.ReaderDataCommandState.DataStatePageBoundariesShown) = Interop.i2ChartReader.ReaderDataCommandState.DataStatePageBoundariesShown
    End Function

    Private Function CanFindNext(Optional ByVal dataMask As Interop.i2ChartReader.ReaderDataCommandState = InvalidChartCommandMask) As Boolean
        If dataMask = InvalidChartCommandMask Then dataMask = CurrentDataState
        Return (dataMask And Interop.i2ChartReader.ReaderDataCommandState.DataStateFindNext) = Interop.i2ChartReader.ReaderDataCommandState.DataStateFindNext
    End Function

    Private Function HasPreviousSnapshot(Optional ByVal dataMask As Interop.i2ChartReader.ReaderDataCommandState = InvalidChartCommandMask) As Boolean
        If dataMask = InvalidChartCommandMask Then dataMask = CurrentDataState
        Return (dataMask And Interop.i2ChartReader.ReaderDataCommandState.DataStateIsPreviousSnapshot) = Interop.i2ChartReader.ReaderDataCommandState.DataStateIsPreviousSnapshot
    End Function

    Private Function HasNextSnapshot(Optional ByVal dataMask As Interop.i2ChartReader.ReaderDataCommandState = InvalidChartCommandMask) As Boolean
        If dataMask = InvalidChartCommandMask Then dataMask = CurrentDataState
        Return (dataMask And Interop.i2ChartReader.ReaderDataCommandState.DataStateIsNextSnapshot) = Interop.i2ChartReader.ReaderDataCommandState.DataStateIsNextSnapshot
    End Function

    Private Function HasCards(Optional ByVal dataMask As Interop.i2ChartReader.ReaderDataCommandState = InvalidChartCommandMask) As Boolean
        If dataMask = InvalidChartCommandMask Then dataMask = CurrentDataState
        Return (dataMask And Interop.i2ChartReader.ReaderDataCommandState.DataStateSelectionHasCards) = Interop.i2ChartReader.ReaderDataCommandState.DataStateSelectionHasCards
    End Function

    ''' <summary>
    ''' The view-state helpers follow the same pattern, with InvalidViewCommandMask as the sentinel
    ''' and CurrentViewState as the live source.
    ''' </summary>
    Private Function DragChartModeOn(Optional ByVal viewMask As Interop.i2ChartReader.ReaderViewCommandState = InvalidViewCommandMask) As Boolean
        If viewMask = InvalidViewCommandMask Then viewMask = CurrentViewState
        Return (viewMask And Interop.i2ChartReader.ReaderViewCommandState.ViewStateDragChart) = Interop.i2ChartReader.ReaderViewCommandState.ViewStateDragChart
    End Function

    ''' <summary>
    ''' Not applies to the whole comparison, so zooming in is allowed unless the ViewStateAtMaxScale
    ''' bit is set; a mask with that bit gives False.
    ''' </summary>
    Private Function CanZoomIn(Optional ByVal viewMask As Interop.i2ChartReader.ReaderViewCommandState = InvalidViewCommandMask) As Boolean
        If viewMask = InvalidViewCommandMask Then viewMask = CurrentViewState
        Return Not (viewMask And Interop.i2ChartReader.ReaderViewCommandState.ViewStateAtMaxScale) = Interop.i2ChartReader.ReaderViewCommandState.ViewStateAtMaxScale
    End Function

    ''' <summary>
    ''' Mirror of CanZoomIn: this is False only when ViewStateAtMinScale is set.
    ''' </summary>
    Private Function CanZoomOut(Optional ByVal viewMask As Interop.i2ChartReader.ReaderViewCommandState = InvalidViewCommandMask) As Boolean
        If viewMask = InvalidViewCommandMask Then viewMask = CurrentViewState
        Return Not (viewMask And Interop.i2ChartReader.ReaderViewCommandState.ViewStateAtMinScale) = Interop.i2ChartReader.ReaderViewCommandState.ViewStateAtMinScale
    End Function

    ''' <summary>
    ''' Queries the viewer on every access and casts the integer it returns to the flag enum;
    ''' nothing is cached.
    ''' </summary>
    Private ReadOnly Property CurrentDataState() As Interop.i2ChartReader.ReaderDataCommandState
        Get
            Return CType(ctlViewer.GetDataCommandState, Interop.i2ChartReader.ReaderDataCommandState)
        End Get
    End Property

    Private ReadOnly Property CurrentViewState() As Interop.i2ChartReader.ReaderViewCommandState
        Get
            Return CType(ctlViewer.GetViewCommandState, Interop.i2ChartReader.ReaderViewCommandState)
        End Get
    End Property

    ''' <summary>
    ''' Passes s, t and o to the viewer unchanged, but only while a chart is loaded; otherwise the
    ''' call does nothing.
    ''' </summary>
    Public Sub SelectionGroup(ByVal s As Integer, ByVal t As Boolean, ByVal o As Boolean)
        If m_chartLoaded Then
            ctlViewer.SelectionGroup(s, t, o)
        End If
    End Sub

    ''' <summary>
    ''' Shortcuts are dispatched by exact modifier combination, tested from the most modifiers down
    ''' to none, so Ctrl+Shift never reaches the Ctrl-only branch. Keys are ignored while a menu is
    ''' open, and Handled is set only for recognised keys, leaving other keys to default processing.
    ''' </summary>
    Private Sub MainForm_KeyDown(ByVal eventSender As System.Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Try

            If m_menuOpen Then Exit Sub
            ' Ctrl+Shift+Alt, Shift+Alt and Ctrl+Alt fall into empty branches and are left
            ' unhandled.
            If e.Shift And e.Alt And e.Control Then
            ElseIf e.Shift And e.Control Then
                ' Key codes 48 to 57 are the top-row digit keys 0 to 9, so subtracting 48 gives
                ' the group number; e.g. Ctrl+Shift+3 arrives as 51 and calls SelectionGroup(3,
                ' True, False).
                If e.KeyCode >= 48 And e.KeyCode <= 57 Then
                    SelectionGroup(e.KeyCode - 48, True, False)
                    e.Handled = True
                ElseIf e.KeyCode = Keys.F12 Then
                    mnuFilePrint_Click(eventSender, e)
                    e.Handled = True
                ElseIf e.KeyCode = Keys.T Then
                    mnuViewPreviousSnapshot_Click(eventSender, e)
                    e.Handled = True
                ElseIf e.KeyCode = Keys.F3 Then
                    mnuViewSnapshots_Click(eventSender, e)
                    e.Handled = True
                End If
            ElseIf e.Shift And e.Alt Then
            ElseIf e.Control And e.Alt Then
            ElseIf e.Shift Then
                ' Shift+digit passes False, False; Ctrl+digit and Ctrl+Shift+digit pass True,
                ' False; a digit with no modifier passes False, True.
                If e.KeyCode >= 48 And e.KeyCode <= 57 Then
                    SelectionGroup(e.KeyCode - 48, False, False)
                    e.Handled = True
                ElseIf e.KeyCode = Keys.F4 Then
                    mnuEditFindNextText_Click(eventSender, e)
                    e.Handled = True
                ElseIf e.KeyCode = Keys.End Then
                    mnuViewFitHeightInWindow_Click(eventSender, e)
                    e.Handled = True
                End If
            ElseIf e.Control Then
                If e.KeyCode >= 48 And e.KeyCode <= 57 Then
                    SelectionGroup(e.KeyCode - 48, True, False)
                    e.Handled = True
                ElseIf e.KeyCode = Keys.F12 Then
                    ' Ctrl+F12 and Ctrl+O both open a file.
                    mnuFileOpen_Click(eventSender, e)
                    e.Handled = True
                ElseIf e.KeyCode = Keys.O Then
                    mnuFileOpen_Click(eventSender, e)
                    e.Handled = True
                ElseIf e.KeyCode = Keys.P Then
                    mnuFilePrint_Click(eventSender, e)
                    e.Handled = True
                ElseIf (e.KeyCode = Keys.Insert) Then
                    mnuEditCopy_Click(eventSender, e)
                    e.Handled = True
                ElseIf e.KeyCode = Keys.C Then
                    mnuEditCopy_Click(eventSender, e)
                    e.Handled = True
                ElseIf e.KeyCode = Keys.A Then
                    mnuEditSelectAll_Click(eventSender, e)
                    e.Handled = True
                ElseIf e.KeyCode = Keys.F Then
                    mnuEditFindText_Click(eventSender, e)
                    e.Handled = True
                ElseIf e.KeyCode = Keys.End Then
                    mnuViewFitSelectionInWindow_Click(eventSender, e)
                    e.Handled = True
                ElseIf e.KeyCode = Keys.T Then
                    mnuViewNextSnapshot_Click(eventSender, e)
                    e.Handled = True
                End If
            ElseIf e.Alt Then
                If e.KeyCode = Keys.Enter Then
                    mnuEditItemProperties_Click(eventSender, e)
                    e.Handled = True
                End If
            ElseIf Not (e.Alt Or e.Control Or e.Shift) Then
                If e.KeyCode >= 48 And e.KeyCode <= 57 Then
                    SelectionGroup(e.KeyCode - 48, False, True)
                    e.Handled = True
                ElseIf e.KeyCode = Keys.CapsLock OrElse e.KeyCode = Keys.NumLock Then
                    RefreshStatusBar(False)
                    e.Handled = True
                ElseIf e.KeyCode = Keys.End Then
                    mnuViewFitChartInWindow_Click(eventSender, e)
                    e.Handled = True
                ElseIf e.KeyCode = Keys.F1 Then
                    mnuHelpHelpTopics_Click(eventSender, e)
                    e.Handled = True
                ElseIf e.KeyCode = Keys.F3 Then
                    mnuEditFindNextText_Click(eventSender, e)
                    e.Handled = True
                ElseIf e.KeyCode = Keys.F4 Then
                    mnuEditFindText_Click(eventSender, e)
                    e.Handled = True
                ElseIf e.KeyCode = Keys.Home Then
                    mnuViewActualSize_Click(eventSender, e)
                    e.Handled = True
                ElseIf e.KeyCode = Keys.PageDown Then
                    mnuViewZoomOut_Click(eventSender, e)
                    e.Handled = True
                ElseIf e.KeyCode = Keys.PageUp Then
                    mnuViewZoomIn_Click(eventSender, e)
                    e.Handled = True
                End If
            End If
        Catch ex As Exception
            ExceptionHandler.Handle(ex)
        End Try
    End Sub
#End Region

    Private Sub MainForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try

            ' The recent-files menu is built first, and m_OiL must be read from the viewer before
            ' CreateDataSourceMenu, which builds the Data menu from it.
            GenerateMenuMRUFromRegistry()

            m_OiL = ctlViewer.GetOnlineiLink
            CreateDataSourceMenu()


        Catch ex As Exception
            ExceptionHandler.Handle(ex)
        End Try
    End Sub

    Private Sub MainForm_Closing(ByVal eventSender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        Try
            ' When the application factory refuses to quit, the form is hidden and the close is
            ' cancelled, so the form object survives.
            If Not ApplicationFactory.Instance.CanQuit Then
                Me.Hide()
                e.Cancel = True
            End If
        Catch ex As Exception
            ExceptionHandler.Handle(ex)
        End Try
    End Sub

    Private Sub MainForm_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
        ' Runs only when Closing did not cancel, and drops the form's reference once it has
        ' closed.
        m_appInternal = Nothing
    End Sub

    Private Sub MainForm_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
    End Sub

    Private Sub ctlViewer_DataCommandStateChangeAfter(ByVal sender As Object, ByVal e As AxInterop.i2ChartReader._DChartReaderEvents_DataCommandStateChangeAfterEvent) Handles ctlViewer.DataCommandStateChangeAfter
        Try
            ' A data-state change supplies only the new data mask; the view argument is
            ' Integer.MaxValue cast to the view enum, which sets every bit except the sign bit.
            RefreshToolbar(CType(e.newCmdMask, Interop.i2ChartReader.ReaderDataCommandState), CType(Integer.MaxValue, Interop.i2ChartReader.ReaderViewCommandState))
            RefreshStatusBar(True)
        Catch ex As Exception
            ExceptionHandler.Handle(ex)
        End Try
    End Sub

    Private Sub ctlViewer_ViewCommandStateChangeAfter(ByVal sender As Object, ByVal e As AxInterop.i2ChartReader._DChartReaderEvents_ViewCommandStateChangeAfterEvent) Handles ctlViewer.ViewCommandStateChangeAfter
        Try
            ' Only the new view mask is passed on here.
            RefreshToolbar(CType(e.newCmdMask, Interop.i2ChartReader.ReaderViewCommandState))
            RefreshStatusBar(True)
        Catch ex As Exception
            ExceptionHandler.Handle(ex)
        End Try
    End Sub

    Private Sub ctlViewer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ctlViewer.KeyDown
        ' Keys pressed while the viewer has focus go through the same shortcut dispatcher as the
        ' form's own keys.
        MainForm_KeyDown(sender, e)
    End Sub

    Private Sub ctlViewer_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ctlViewer.KeyUp
        ' On key release only Ctrl+Shift+T is forwarded, which the dispatcher maps to the
        ' previous-snapshot command.
        If e.KeyCode = Keys.T Then If e.Control Then If e.Shift Then MainForm_KeyDown(sender, e)

    End Sub
#Region "Chart Movement Commands"
    Private Sub ctlViewer_MouseDragFinishDo(ByVal sender As Object, ByVal e As AxInterop.i2ChartReader._DChartReaderEvents_MouseDragFinishDoEvent) Handles ctlViewer.MouseDragFinishDo

        ' Keeps the viewer's own drag-finish handling, then treats the chart as loaded but
        ' unnamed: the UI is rebuilt, the title is reset to the bare application title and the
        ' stored chart name is cleared.
        e.enableDefault = True

        m_chartLoaded = True
        InitUI()
        Me.Text = "i2 ChartReader 8"
        m_chartName = ""

    End Sub

#End Region
    Public Sub SetContainerFontToSystemFont()
        Dim old As Font
        old = Me.Font
        ' Builds a font in the platform dialog family with the current size, style and unit.
        Dim newFont As New Font("MS Shell Dlg 2", old.Size, old.Style, old.Unit)
        ' If the new font equals the current one it is disposed rather than assigned, so Me.Font
        ' is replaced only on a real change.
        If newFont.Equals(old) Then
            newFont.Dispose()
        Else
            Me.Font = newFont
        End If
    End Sub

#Region " Data Source Menu "

    '************************************************************************
    'PROCEDURE: 	CreateDataSourceMenu

    'DESCRIPTION: 	This Procedure is used create the Data Source menu
    '               i.e. just under the Data item in the main menu
    ' PARAMATERS: 	None
    ' RETURNS:      None

    '************************************************************************
    'This object is set when the form is loaded

    Private Sub CreateDataSourceMenu()

        ' When the viewer supplied no object, the Data menu gets a single translated placeholder
        ' item.
        If (m_OiL Is Nothing) Then
            mnuData.DropDownItems.Add(New ToolStripMenuItem(TranslationHelper.Translator.Translate("(None Loaded)")))
        Else
            ' The same object is cast both to the component interface, for its name, and to the
            ' database class, for its commands; either cast throws if the object lacks that type,
            ' and the Catch in MainForm_Load reports it.
            Dim miOlComp As Interop.cyriRo.Ii2Component = DirectCast(m_OiL, Interop.cyriRo.Ii2Component)
            Dim miOL As New ToolStripMenuItem(miOlComp.Name)
            mnuData.DropDownItems.Add(miOL)
            Dim dbObject As Interop.cyriRo.DBDatabaseClass = DirectCast(m_OiL, Interop.cyriRo.DBDatabaseClass)
            Dim i As Int32
            ' Adds one child item per command index from 0 to CommandCount - 1; a count of 0
            ' leaves the source item with no children.
            For i = 0 To dbObject.CommandCount - 1
                miOL.DropDownItems.Add(New DbClassToolStripMenuItem(dbObject, i))
            Next
        End If

    End Sub


#End Region

End Class


''' <summary>
''' Holds the recent-files list in m_pathnames, newest first, and keeps it in step with both the
''' registry and the form's MRU menu items.
''' </summary>
Friend Class MRUManager

    'Most Recently Used (MRU) Manager
    'There are two functions that allow you to manage the MRU list without having to figure out how to shuffle the menu items around.
    'AddPathAndShow(ByVal pathname As String) does all the work of maintaining the MRU list. Pass the pathname to the filename.
    'ShowMRU() shows the list from whatever is in the registry. 
    Private Const MAX_MRU_ENTRIES As Short = 9
    Private Const MRU_MENUID_BASE As Short = 100

    ''' <summary>
    ''' Back-reference used to reach the MRU menu items through GetMruItem.
    ''' </summary>
    Private MainForm As MainForm

    ''' <summary>
    ''' Ordered newest first: index 0 is the most recent path and is shown as menu item 1.
    ''' </summary>
    Private m_pathnames As New StringCollection()

    ''' <summary>
    ''' All nine menu slots start disabled and hidden; ShowMRU later reveals one slot per stored
    ''' path. GetMruItem is indexed from 1.
    ''' </summary>
    Friend Sub New(ByVal frmMain As MainForm)
        Me.MainForm = frmMain

        Dim mruIndex As Short
        For mruIndex = 1 To MAX_MRU_ENTRIES
            frmMain.GetMruItem(mruIndex).Enabled = False
            frmMain.GetMruItem(mruIndex).Visible = False
        Next
    End Sub

    Private Sub ClearPathNames()
        m_pathnames.Clear()
    End Sub

    Private Sub ReadPathNames()

        ' The list is rebuilt from scratch on every read, so the registry decides its content.
        ClearPathNames()

        Dim regMRUkey As Microsoft.Win32.RegistryKey = Nothing

        Try
            regMRUkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\i2\Chart Reader 7\")
            ' A missing key, such as when nothing has been saved yet, leaves the list empty.
            If regMRUkey Is Nothing Then
                Exit Sub
            End If

            Dim idx As Integer
            For idx = 1 To MAX_MRU_ENTRIES
                ' Values are read in order RecentFile1, RecentFile2 and so on; the first missing
                ' value ends the read, so any paths after a gap are ignored.
                Dim o As Object = regMRUkey.GetValue("RecentFile" & CStr(idx))
                If IsNothing(o) Then
                    Exit Sub
                End If
                m_pathnames.Add(o.ToString)
            Next
        Finally
            ' The Finally closes the key on every exit path, including both early Exit Sub
            ' statements.
            If Not regMRUkey Is Nothing Then
                regMRUkey.Close()
            End If
        End Try
    End Sub

    Private Sub WritePathNames()
        ' CreateSubKey opens the key for writing and creates it if it is absent.
        Dim regMRUkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\i2\Chart Reader 7\")
        Dim idx As Integer
        Try
            Dim pathname As String
            ' Writes the entries as RecentFile1 upward in list order, so the registry order
            ' matches the display order.
            For Each pathname In m_pathnames
                idx += 1
                regMRUkey.SetValue("RecentFile" & CStr(idx), pathname)
            Next
        Finally
            regMRUkey.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Moves an existing path to the front or inserts a new one there, dropping the oldest when the
    ''' list already holds nine. Example: [a, b, c] plus b gives [b, a, c]; a full list of nine plus
    ''' a new path loses its ninth entry before the insert.
    ''' </summary>
    Private Sub AddPathName(ByVal newPathname As String)
        Dim bPresent As Boolean = False

        Dim pathname As String
        For Each pathname In m_pathnames
            If pathname = newPathname Then bPresent = True : Exit For
        Next
        ' A duplicate is removed before it is reinserted, so the count stays the same and no trim
        ' is needed.
        If bPresent Then
            m_pathnames.Remove(newPathname)
        ElseIf m_pathnames.Count = MAX_MRU_ENTRIES Then
            m_pathnames.RemoveAt(m_pathnames.Count - 1)
        End If

        m_pathnames.Insert(0, newPathname)
    End Sub

    Public Function GetPathName(ByVal index As Integer) As String
        ' index is zero-based into the in-memory list; an index at or beyond Count makes
        ' StringCollection throw ArgumentOutOfRangeException.
        Return m_pathnames.Item(index)
    End Function


    'Re-builds and displays the MRU list
    Public Sub ShowMRU()
        ' Reads the registry again so the menu shows exactly what was last stored.
        ReadPathNames()

        Dim m_index As Integer = 0
        Dim pathname As String
        Dim filename As String
        For Each pathname In m_pathnames
            m_index = m_index + 1 ' change to 1 based for display
            ' Ampersands are doubled so the menu shows them literally instead of as access-key
            ' markers; doing this before GetFileName is harmless because & is not a path
            ' separator.
            filename = pathname.Replace("&", "&&")
            filename = System.IO.Path.GetFileName(filename)
            MainForm.GetMruItem(m_index).Enabled = True
            ' The leading & makes the slot number the item's access key, e.g. the second entry
            ' shows as "&2 report.anb".
            MainForm.GetMruItem(m_index).Text = "&" & m_index.ToString & " " & filename
            MainForm.GetMruItem(m_index).Visible = True
            ' The Tag keeps the full, unescaped path for opening the file.
            MainForm.GetMruItem(m_index).Tag = pathname
        Next
    End Sub

    'Adds a pathname to the MRU, writes out the new MRU list and displays it.
    Public Sub AddPathAndShow(ByVal pathname As String)
        ' Order matters: the list is stored before ShowMRU runs, because ShowMRU reloads it from
        ' the registry.
        AddPathName(pathname)
        WritePathNames()
        ShowMRU()
    End Sub
End Class

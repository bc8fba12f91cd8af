' Keeps the main window's menus, toolbar and status bar in step with the embedded chart viewer
' (ctlViewer), and turns user clicks into viewer commands. The refresh routines read the viewer's
' data and view command states and drive each item's Visible, Enabled and Checked flags from them
' and from m_chartLoaded. File-menu handlers open, save and print charts through a recent-files
' list owned by m_mruManager. Status-bar handlers show each item's Tag as help text while the
' pointer is over it. The manager has to exist before any MRU refresh runs, and the menu refreshes
' reuse the drop-down handlers, so menus and toolbar share one set of rules.
Imports i2.Notebook
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Initialisation "

    ''' <summary>
    ''' Set private data members and complete initialisation of base
    ''' form user interface components.
    ''' </summary>
    ''' <param name="app">Parent application object.</param>
    ''' <remarks> </remarks>
    Friend Sub Initialise(ByVal app As ApplicationInternal)
        ' The application object is stored before the viewer is touched, so later handlers such as
        ' FileMenuPopup and the help items can read it even when no viewer exists.
        m_appInternal = app
        ' set i2ChartReader ctrl application
        If ctlViewer IsNot Nothing Then
            ' The viewer is handed the application even when it is Nothing, so the viewer is
            ' always detached or attached to match m_appInternal.
            ctlViewer.Application = app
            ' HelpFilePath is only copied from a non-null application object, which avoids
            ' dereferencing Nothing when Initialise is called without one.
            If m_appInternal IsNot Nothing Then
                ctlViewer.HelpFilePath = m_appInternal.HelpFilePath
            End If
        End If
    End Sub

    ''' <summary>
    ''' Initialise the user interface components
    ''' </summary>
    ''' <remarks> </remarks>
    Public Sub InitUI()
        'Set menu state
        RefreshParentMenus()
        'Set MRU list
        GenerateMenuMRUFromRegistry()
        'Set toolbar state
        RefreshToolbar()
        'Set status bar state
        RefreshStatusBar(True)
    End Sub

    ''' <summary>
    ''' Checks the per-user profile data and copies it across when the profile library reports it is
    ''' needed. Overwrite resolves conflicts by replacing what is already there. Every exception
    ''' from this step is discarded, so a profile problem never stops the caller from continuing.
    ''' </summary>
    Public Sub InitUserProfile()
        Try
            Dim ups As UserProfileLib.IUserProfileSetup = New UserProfileLib.UserProfileSetup("i2 ChartReader 8")
            If ups.NeedsChecking Then
                ups.CheckAndCopyAll(UserProfileLib.ConflictResolution.Overwrite, Nothing)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Return MRU Item form its index.
    ''' </summary>
    ''' <param name="i"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMruItem(i As Integer) As ToolStripMenuItem
        ' Maps a one-based position to its MRU menu item, so 1 gives mnuFileMRU1 and 9 gives
        ' mnuFileMRU9. Any value outside 1 to 9, including 0 or a negative number, falls through
        ' to mnuFileMRU9 rather than returning Nothing.
        Select Case i
            Case 1 : Return mnuFileMRU1
            Case 2 : Return mnuFileMRU2
            Case 3 : Return mnuFileMRU3
            Case 4 : Return mnuFileMRU4
            Case 5 : Return mnuFileMRU5
            Case 6 : Return mnuFileMRU6
            Case 7 : Return mnuFileMRU7
            Case 8 : Return mnuFileMRU8
            Case 9 : Return mnuFileMRU9
            Case Else : Return mnuFileMRU9
        End Select
    End Function

    ''' <summary>
    ''' Initialise the consistency of menus with basic features that will not
    ''' change for a given runtime environment.
    ''' </summary>
    ''' <remarks> </remarks>
    Private Sub InitMenus()
        ' Create an MRU manager (needs to be done after menu components created).
        m_mruManager = New MRUManager(Me)
        'Set menu state
        InitBrowserBasedMenus()
        'Set MRU list
        RefreshParentMenus()
    End Sub

    ''' <summary>
    ''' Set up initial state of items involving web-browser usage
    ''' depending on whether the operating system can find a default
    ''' browser or not.
    ''' </summary>
    ''' <remarks> </remarks>
    Public Sub InitBrowserBasedMenus()
        'Find out if the operating system has a browser associated
        'with it. If not, disable <Online Help> and <Support on the Web>
        'from the <Help> menu.
        Dim browserFound As Boolean = False
        ' A missing key makes OpenSubKey return Nothing, and a missing default value makes
        ' GetValue return Nothing. Either way the following line throws, the empty Catch swallows
        ' it, and browserFound stays False, so both web help items are disabled.
        Try
            Using URLRegKey As RegistryKey = Registry.ClassesRoot.OpenSubKey("http\shell\open\command")
            ' The empty name "" reads the key's default value, which holds the command line the
            ' shell uses to open http addresses. A non-empty command counts as a browser being
            ' present.
            If URLRegKey.GetValue("").ToString <> "" Then
                browserFound = True
            End If
            End Using
        Catch
        End Try

        ' Items are only ever disabled here, never re-enabled, so an item disabled by earlier code
        ' stays disabled after a later successful check.
        If Not browserFound Then
            mnuHelpHomePage.Enabled = False
            mnuHelpSupportPage.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Initialise the consistancy of the toolbar.
    ''' </summary>
    ''' <remarks> </remarks>
    Private Sub InitToolbar()
        ' The toolbar has no separate one-off setup. It relies on the full refresh, which fetches
        ' the current viewer state because no masks are passed.
        RefreshToolbar()
    End Sub

    ''' <summary>
    ''' Initialise the consistancy of the status bar.
    ''' </summary>
    ''' <remarks> </remarks>
    Private Sub InitStatusBar()
        ' The chart-state indicators are refreshed first. The message area is then cleared so that
        ' no hint text is left over from before initialisation.
        RefreshStatusBar(True)
        StatusBarText = String.Empty
    End Sub

    ''' <summary>
    ''' The locale is not stored on the form. Reads and writes go straight to the viewer's LocaleId,
    ''' so the form and the viewer can never disagree.
    ''' </summary>
    Public Property Locale() As Integer
        Get
            Return ctlViewer.LocaleId
        End Get
        Set(ByVal Value As Integer)
            ctlViewer.LocaleId = Value
        End Set
    End Property
#End Region

#Region " Main Menu Events "

    ''' <summary>
    ''' Sets a flag when one of the application's main menus is opened.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mnu_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile.DropDownOpening, mnuEdit.DropDownOpening, mnuView.DropDownOpening, mnuHelp.DropDownOpening
        ' The four top-level menus share this one flag, so it records only that some menu is open,
        ' not which one.
        m_menuOpen = True
    End Sub

    ''' <summary>
    ''' Clears a flag when none of the application's main menus are open.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mnu_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile.DropDownClosed, mnuEdit.DropDownClosed, mnuView.DropDownClosed, mnuHelp.DropDownClosed
        ' Any of the four menus closing clears the shared flag. The direct popup calls in
        ' RefreshParentMenus and RefreshMenus do not go through these handlers, so they never
        ' change it.
        m_menuOpen = False
    End Sub

    ''' <summary>
    ''' Called before File menu is popped up.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FileMenuPopup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile.DropDownOpening

        'Should the chart be saveable from here ?
        Dim enableSaveItems As Boolean = m_chartLoaded AndAlso m_appInternal IsNot Nothing AndAlso m_appInternal.SaveVisibleRegistrySetting

        'Should the chart be printed from here ?
        Dim enablePrintItems As Boolean = m_chartLoaded AndAlso m_appInternal IsNot Nothing AndAlso m_appInternal.PrintVisibleRegistrySetting

        'Is there an MRU ?
        Dim enableMRU As Boolean = mnuFileMRU1.Enabled OrElse mnuFileMRU2.Enabled OrElse mnuFileMRU3.Enabled OrElse mnuFileMRU4.Enabled

        'Set file menu item state.
        mnuFileOpenSeparator.Visible = True ' always visible
        ' Save As needs a loaded chart, a non-null application object and its save setting all to
        ' be true. With no application object the item stays hidden even when a chart is loaded.
        mnuFileSaveAs.Visible = enableSaveItems
        mnuFileSaveAsSeparator.Visible = enableSaveItems
        mnuFilePrint.Visible = enablePrintItems
        mnuFilePageSetup.Visible = enablePrintItems
        mnuFilePrintSeparator.Visible = enablePrintItems
        ' The MRU separator is shown only when at least one of the first four MRU items is
        ' enabled. The state of items five to nine is not consulted here.
        mnuFileMruSeparator.Visible = enableMRU
    End Sub

    ''' <summary>
    ''' Called before Edit menu is popped up.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub EditMenuPopup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.DropDownOpening

        ' The data state is read once and reused for every test below, so all Edit items are
        ' judged from the same snapshot of the viewer.
        Dim dataState As Interop.i2ChartReader.ReaderDataCommandState = CurrentDataState

        ' Without a loaded chart, the Edit menu title is hidden along with every item listed here.
        ' The enabled states set below still run, but they have no visible effect until a chart is
        ' loaded.
        mnuEdit.Visible = m_chartLoaded
        mnuEditCopy.Visible = m_chartLoaded
        mnuEditCopySeparator.Visible = m_chartLoaded
        mnuEditCopyCards.Visible = m_chartLoaded
        mnuEditSelectAll.Visible = m_chartLoaded
        mnuEditFindSeparator.Visible = m_chartLoaded
        mnuEditFind.Visible = m_chartLoaded
        mnuEditFindNext.Visible = m_chartLoaded
        mnuEditProperties.Visible = m_chartLoaded

        ' The caption and the Tag, which mnuItem_MouseEnter shows as status text, switch together.
        ' With a selection the command copies the selection; otherwise it copies the whole chart.
        If HasSelection(dataState) Then
            mnuEditCopy.Text = TranslationHelper.String("&" & "Copy")
            mnuEditCopy.Tag = TranslationHelper.String("Copy the selection and place it on the clipboard")
        Else
            mnuEditCopy.Text = TranslationHelper.String("&Copy Chart")
            mnuEditCopy.Tag = TranslationHelper.String("Copy the chart and place it on the clipboard")
        End If
        ' Copy is disabled only when something is selected and OnlyEndsSelected is true for it.
        ' With no selection, Copy stays enabled because it then copies the whole chart.
        mnuEditCopy.Enabled = Not (HasSelection(dataState) AndAlso OnlyEndsSelected(dataState))
        mnuEditCopyCards.Enabled = HasCards(dataState)

        mnuEditFindNext.Enabled = CanFindNext(dataState)
        mnuEditProperties.Enabled = HasSelection(dataState)
    End Sub

    ''' <summary>
    ''' Called before View menu is popped up.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ViewMenuPopup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView.DropDownOpening

        ' Both state snapshots are read once, so the checked and enabled flags below all come from
        ' the same moment of viewer state.
        Dim dataState As Interop.i2ChartReader.ReaderDataCommandState = CurrentDataState
        Dim viewState As Interop.i2ChartReader.ReaderViewCommandState = CurrentViewState

        ' Every chart-related view item is hidden while no chart is loaded. The status bar and
        ' toolbar toggles below stay visible because they act on the form itself.
        mnuViewDragChart.Visible = m_chartLoaded
        mnuViewDragChartSeparator.Visible = m_chartLoaded
        mnuViewZoomIn.Visible = m_chartLoaded
        mnuViewZoomOut.Visible = m_chartLoaded
        mnuViewZoomToArea.Visible = m_chartLoaded
        mnuViewActualSize.Visible = m_chartLoaded
        mnuViewFitChart.Visible = m_chartLoaded
        mnuViewFitHeight.Visible = m_chartLoaded
        mnuViewFitSelection.Visible = m_chartLoaded
        mnuViewZoomSeparator.Visible = m_chartLoaded
        mnuViewSnapshots.Visible = m_chartLoaded
        mnuViewPrevSnapshot.Visible = m_chartLoaded
        mnuViewNextSnapshot.Visible = m_chartLoaded
        mnuViewRevealHidden.Visible = m_chartLoaded
        mnuViewRevealHiddenAsGrayed.Visible = m_chartLoaded
        mnuViewPageBoundaries.Visible = m_chartLoaded
        mnuViewSnapshotSeparator.Visible = m_chartLoaded
        mnuViewPageBoundariesSeparator.Visible = m_chartLoaded
        mnuViewStatusBar.Visible = True
        mnuViewToolbar.Visible = True

        ' Check marks come from the viewer state rather than from flags kept on the form. This is
        ' why the click handlers for these items only send commands and never set Checked
        ' themselves.
        mnuViewDragChart.Checked = DragChartModeOn(viewState)
        mnuViewZoomIn.Enabled = CanZoomIn(viewState)
        mnuViewZoomOut.Enabled = CanZoomOut(viewState)
        mnuViewFitSelection.Enabled = HasSelection(dataState)
        ' The Snapshots command is offered when there is a snapshot in either direction. For
        ' example, on the last snapshot HasNextSnapshot is false but HasPreviousSnapshot is true,
        ' so the item stays enabled.
        mnuViewSnapshots.Enabled = HasNextSnapshot(dataState) OrElse _
                                            HasPreviousSnapshot(dataState)
        mnuViewPrevSnapshot.Enabled = HasPreviousSnapshot(dataState)
        mnuViewNextSnapshot.Enabled = HasNextSnapshot(dataState)
        mnuViewRevealHidden.Checked = HiddenRevealed(dataState)
        mnuViewRevealHiddenAsGrayed.Checked = HiddenRevealedAsGrayed(dataState)
        mnuViewPageBoundaries.Checked = PageBoundariesShown(dataState)
        ' These two check marks mirror the strips' actual visibility, which mnuViewStatusBar_Click
        ' and mnuViewToolbar_Click flip directly.
        mnuViewStatusBar.Checked = Me.StatusStrip.Visible
        mnuViewToolbar.Checked = Me.ToolStrip.Visible

    End Sub

    ''' <summary>
    ''' Called before Help menu is popped up.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub HelpMenuPopup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.DropDownOpening
        ' The failure flags are set by mnuHelpHome_Click and mnuHelpSupport_Click when a browser
        ' launch throws. After one failure the item stays hidden for the rest of the session,
        ' because nothing here clears the flags.
        mnuHelpHomePage.Visible = Not m_helpHomeFailed
        mnuHelpSupportPage.Visible = Not m_helpSupportFailed
    End Sub

#End Region

#Region " Toolbar Events "
    ''' <summary>
    ''' Find is not called as a viewer command. Instead the form is focused and the keyboard
    ''' shortcut is sent, so the viewer handles it as if the user had typed it.
    ''' </summary>
    Private Sub ToolStripButtonFindText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonFindText.Click
        'chart viewer find actually requires output window focus (because of the way toolbar
        'controls acquire focus) so this Focus() call makes sure we have focus.
        Me.Focus()
        ' In SendKeys syntax, "^f" means Ctrl+F. The keystroke reaches whichever control has
        ' focus, which is why Focus is called just before it.
        SendKeys.Send("^f")
    End Sub

    Private Sub ToolStripButtonFindNextText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonFindNextText.Click
        'chart viewer find requires output window focus (because of the way toolbar
        'controls acquire focus) so this Focus() call makes sure we have focus.
        Me.Focus()
        ' "{F3}" sends the F3 key, the find-next shortcut, to the focused window, the same way the
        ' Find button sends its keys.
        SendKeys.Send("{F3}")
    End Sub

    Private Sub ToolStripButtonSnapshots_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonSnapshots.Click
        'chart viewer find snapshot requires output window focus (because of the way toolbar
        'controls acquire focus) so this Focus() call makes sure we have focus.
        Me.Focus()
        ' "^+{F3}" means Ctrl+Shift+F3. The snapshots toolbar button sends this keystroke instead
        ' of calling the Snapshots command that mnuViewSnapshots_Click uses.
        SendKeys.Send("^+{F3}")
    End Sub
#End Region

#Region " Edit Menu Events "

    Private Sub mnuEditCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonCopy.Click, mnuEditCopy.Click
        ' Each menu item and its matching toolbar button share one handler, so both routes issue
        ' the same command. The first argument is a display name passed to CallCommand along with
        ' the command.
        CallCommand("Copy", Interop.i2ChartReader.ReaderCommands.i2READER_CMD_COPY)
    End Sub

    Private Sub mnuEditCopyCards_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditCopyCards.Click
        CallCommand("Copy Cards", Interop.i2ChartReader.ReaderCommands.i2READER_CMD_COPY_AS_CARDS)
    End Sub

    Private Sub mnuEditFindNextText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditFindNext.Click
        CallCommand("Find Next", Interop.i2ChartReader.ReaderCommands.i2READER_CMD_FIND_NEXT)
    End Sub

    Private Sub mnuEditFindText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditFind.Click
        CallCommand("Find", Interop.i2ChartReader.ReaderCommands.i2READER_CMD_FIND)
    End Sub

    Private Sub mnuEditInvertSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonInvertSelection.Click, mnuEditInvertSelection.Click
        CallCommand("Invert Selection", Interop.i2ChartReader.ReaderCommands.i2READER_CMD_SELECT_INVERT)
    End Sub

    Private Sub mnuEditSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonSelectAll.Click, mnuEditSelectAll.Click
        CallCommand("Select All", Interop.i2ChartReader.ReaderCommands.i2READER_CMD_SELECT_ALL)
    End Sub

    Private Sub mnuEditItemProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditProperties.Click
        CallCommand("Properties", Interop.i2ChartReader.ReaderCommands.i2READER_CMD_PROPERTIES)
    End Sub

#End Region

#Region " File Menu Events "

    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        Me.Close()
    End Sub

    Private Sub mnuFileMRU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileMRU1.Click, mnuFileMRU2.Click, mnuFileMRU3.Click, mnuFileMRU4.Click, mnuFileMRU5.Click, mnuFileMRU6.Click, mnuFileMRU7.Click, mnuFileMRU8.Click, mnuFileMRU9.Click
        ' MRU items are mapped to zero-based positions for the manager, so mnuFileMRU1 gives 0 and
        ' mnuFileMRU9 gives 8. This is one less than the one-based numbering used by GetMruItem.
        Dim n As Integer = 0
        If sender Is mnuFileMRU1 Then
            n = 0
        ElseIf sender Is mnuFileMRU2 Then
            n = 1
        ElseIf sender Is mnuFileMRU3 Then
            n = 2
        ElseIf sender Is mnuFileMRU4 Then
            n = 3
        ElseIf sender Is mnuFileMRU5 Then
            n = 4
        ElseIf sender Is mnuFileMRU6 Then
            n = 5
        ElseIf sender Is mnuFileMRU7 Then
            n = 6
        ElseIf sender Is mnuFileMRU8 Then
            n = 7
        ElseIf sender Is mnuFileMRU9 Then
            n = 8
        Else
            n = 8
        End If
        ' The stored path is loaded as-is. Whether it still exists is left to LoadChart, because
        ' no check is made here.
        Dim s As String = m_mruManager.GetPathName(n)
        Me.LoadChart(s)
    End Sub

    Private Sub mnuFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonOpen.Click, mnuFileOpen.Click
        ' CheckFileExists makes the dialog refuse names that don't exist, so LoadChart is only
        ' given paths that existed when the dialog closed.
        Dim fd As OpenFileDialog = New OpenFileDialog()
        With fd
            .CheckFileExists = True
            .ShowReadOnly = False
            ' The filter is built from description and pattern pairs separated by "|". The first
            ' pair combines all four extensions, so it is the default entry; the later pairs
            ' narrow the list to one extension each.
            .Filter = TranslationHelper.String("Analyst's Notebook Files (*.anb;*.lnb;*.anx;*.tcv)") & "|*.anb;*.lnb;*.anx;*.tcv|" & _
                      TranslationHelper.String("Analyst's Notebook Charts (*.anb)") & "|*.anb|" & _
                      TranslationHelper.String("Analyst's Notebook Exchange Charts (*.anx)") & "|*.anx|" & _
                      TranslationHelper.String("Link Notebook Charts (*.lnb)") & "|*.lnb|" & _
                      TranslationHelper.String("i2 TextChart Visualizations (*.tcv)") & "|*.tcv"
            'translate strings here. Both strings and filters need spaces in them which breaks the macro
            '(i.e. they don't pick up the value because of the spaces).
            If .ShowDialog() <> Windows.Forms.DialogResult.OK Then
                ' Cancelling or closing the dialog leaves the current chart untouched and nothing
                ' is loaded.
                Exit Sub
            End If
            LoadChart(.FileName)
        End With
    End Sub

    Private Sub mnuFileSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSaveAs.Click
        ' Any exception raised inside this method, from the dialog, the MRU update or the viewer
        ' save, is reported through ExceptionHandler under the name "File Save" and ends the save
        ' attempt.
        Try
            ' The dialog starts with the current chart name. After a successful choice m_chartName
            ' is replaced, so the next Save As starts from the new path.
            SaveFileDialog.FileName = m_chartName
            ' Both filter entries use the same extension. The chosen FilterIndex, not the file
            ' name, decides which save routine runs below.
            SaveFileDialog.Filter = TranslationHelper.Translator.Translate("Analyst's Notebook Chart (*.anb)") & "|*.anb|" & _
                TranslationHelper.Translator.Translate("Analyst's Notebook 6 Chart (*.anb)") & "|*.anb"

            ' A bit of an annoying hack, but if there are 6.0 points in the chart, then we
            ' want to default to saving in 6.0  format, otherwise we default to 7.0 format.
            Dim successfulSave As Boolean
            ' The loop shows the dialog again only when SaveIn6Point0Format returns False. Both a
            ' cancel and the normal save path set successfulSave to True, so either one ends the
            ' loop.
            Do
                ' FilterIndex is reset on every pass from the chart's current format, so a retry
                ' after a failed save starts again on the default entry rather than the user's
                ' last choice.
                If ctlViewer.Is6Point0Format() Then
                    SaveFileDialog.FilterIndex = 2
                Else
                    SaveFileDialog.FilterIndex = 1
                End If

                ' The dialog must return OK and produce a non-empty name. Anything else takes the
                ' Else branch and leaves the loop without saving.
                If SaveFileDialog.ShowDialog() = DialogResult.OK AndAlso SaveFileDialog.FileName.Length > 0 Then
                    ' The new path is stored and added to the recent-files list before the save
                    ' runs. So it appears in the MRU list, and in the title set further down, even
                    ' when that save then fails.
                    m_chartName = SaveFileDialog.FileName
                    'store as recent file.
                    WriteRecentFilesToRegistry(m_chartName)
                    GenerateMenuMRUFromRegistry()

                    ' Chart file extension determines save format.
                    If SaveFileDialog.FilterIndex = 1 Then
                        ' The plain Save returns no result, so success is assumed and only an
                        ' exception can signal a failure. That exception is caught by the outer
                        ' handler.
                        ctlViewer.Save(m_chartName)
                        successfulSave = True
                    Else
                        ' This is the only branch whose result can send the user back to the
                        ' dialog, when it returns False.
                        successfulSave = ctlViewer.SaveIn6Point0Format(m_chartName)
                    End If
                    ' The window title becomes the file name without folder or extension, followed
                    ' by the fixed application title.
                    Me.Text = IO.Path.GetFileNameWithoutExtension(m_chartName) & " - i2 ChartReader 8"
                Else
                    ' Treating a cancel as success is what lets the loop end when the user backs
                    ' out.
                    successfulSave = True 'if the dialog is cancelled, we don't want to try again
                End If
            Loop Until successfulSave
        Catch ex As Exception
            ' Catching here also ends the retry loop, so the dialog is not shown again after an
            ' exception.
            ExceptionHandler.Handle("File Save", ex)
        End Try
    End Sub

    ''' <summary>
    ''' This wraps CallCommand for the print commands. Only COMException is intercepted; any other
    ''' exception type propagates to the caller unchanged.
    ''' </summary>
    Private Sub DoPrintCommand(ByVal CmdName As String, ByVal Cmd As Interop.i2ChartReader.ReaderCommands)
        Try
            ' The printing itself happens in the viewer. This wrapper only changes how a COM
            ' failure is reported.
            CallCommand(CmdName, Cmd)
        Catch exOrig As Runtime.InteropServices.COMException
            ' Throw a very sanitized version of the exception
            Dim rm As New System.Resources.ResourceManager("Resources", Me.GetType.Assembly)
            ' A fresh COMException is built that carries the "PrintError" text from the assembly's
            ' "Resources" resource set and keeps the original ErrorCode. The original exception's
            ' message is therefore not passed on.
            Dim ex As New Runtime.InteropServices.COMException(rm.GetString("PrintError"), exOrig.ErrorCode)
            ' The rebuilt exception goes to the handler overload that takes no context name,
            ' unlike the named calls used elsewhere in this file.
            ExceptionHandler.Handle(ex)
        End Try
    End Sub

    Private Sub mnuFilePageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilePageSetup.Click
        ' Page setup goes through the same COM-error wrapper as printing.
        DoPrintCommand("Page Setup", Interop.i2ChartReader.ReaderCommands.i2READER_CMD_PRINT_SETUP)
    End Sub

    Private Sub mnuFilePrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonPrint.Click, mnuFilePrint.Click
        DoPrintCommand("Print", Interop.i2ChartReader.ReaderCommands.i2READER_CMD_PRINT)
    End Sub


#End Region

#Region " View Menu Events "

    Private Sub mnuViewActualSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonActualSize.Click, mnuViewActualSize.Click
        CallCommand("Actual Size", Interop.i2ChartReader.ReaderCommands.i2READER_CMD_VIEW_100)
    End Sub

    Private Sub mnuViewFitChartInWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonFitChart.Click, mnuViewFitChart.Click
        CallCommand("Fit In Window", Interop.i2ChartReader.ReaderCommands.i2READER_CMD_VIEW_FIT)
    End Sub

    Private Sub mnuViewFitSelectionInWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonFitSelection.Click, mnuViewFitSelection.Click
        CallCommand("Fit Selection", Interop.i2ChartReader.ReaderCommands.i2READER_CMD_VIEW_FIT_SELECTION)
    End Sub

    Private Sub mnuViewFitHeightInWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonFitHeight.Click, mnuViewFitHeight.Click
        CallCommand("Fit Height in Window", Interop.i2ChartReader.ReaderCommands.i2READER_CMD_VIEW_FIT_VERTICAL)
    End Sub

    Private Sub mnuViewNextSnapshot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonNextSnapshot.Click, mnuViewNextSnapshot.Click
        CallCommand("Next Snapshot", Interop.i2ChartReader.ReaderCommands.i2READER_CMD_SNAPSHOT_NEXT)
    End Sub

    Private Sub mnuViewPreviousSnapshot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonPrevSnapshot.Click, mnuViewPrevSnapshot.Click
        CallCommand("Previous Snapshot", Interop.i2ChartReader.ReaderCommands.i2READER_CMD_SNAPSHOT_PREVIOUS)
    End Sub

    Private Sub mnuViewRevealHidden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewRevealHidden.Click
        ' This calls the viewer directly instead of the form's CallCommand wrapper, then refreshes
        ' the status bar. The indicator colours depend on the reveal-hidden state this command
        ' changes.
        ctlViewer.CallCommand(Interop.i2ChartReader.ReaderCommands.i2READER_CMD_REVEAL_HIDDEN)
        ' True makes RefreshStatusBar recompute the chart-state indicators, not just the keyboard
        ' lock colours.
        RefreshStatusBar(True)
    End Sub
    Private Sub mnuViewRevealHiddenAsGrayed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewRevealHiddenAsGrayed.Click
        ctlViewer.CallCommand(Interop.i2ChartReader.ReaderCommands.i2READER_CMD_REVEAL_HIDDEN_GRAYSCALE)
        RefreshStatusBar(True)
    End Sub
    Private Sub mnuViewDragChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewDragChart.Click
        ' The state argument is Integer.MaxValue rather than a snapshot fetched here, the same
        ' value RefreshToolbar treats as meaning no mask was given. The menu toggles between drag
        ' mode and the default pointer based on this test.
        If DragChartModeOn(CType(Integer.MaxValue, Interop.i2ChartReader.ReaderViewCommandState)) Then
            ctlViewer.CallCommand(Interop.i2ChartReader.ReaderCommands.i2READER_CMD_POINTER_DEFAULT)
        Else
            ctlViewer.CallCommand(Interop.i2ChartReader.ReaderCommands.i2READER_CMD_DRAG_MODE)
        End If
    End Sub

    Private Sub mnuViewSnapshots_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewSnapshots.Click
        CallCommand("Snapshots", Interop.i2ChartReader.ReaderCommands.i2READER_CMD_SNAPSHOTS)
    End Sub

    Private Sub mnuViewPageBoundaries_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewPageBoundaries.Click
        ctlViewer.CallCommand(Interop.i2ChartReader.ReaderCommands.i2READER_CMD_PAGE_BOUNDARIES)
        RefreshStatusBar(True)
    End Sub

    Private Sub mnuViewToolbar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewToolbar.Click
        ' Toggling Visible here is enough, because ViewMenuPopup reads ToolStrip.Visible to set
        ' the check mark the next time the menu opens.
        ToolStrip.Visible = Not ToolStrip.Visible
    End Sub

    Private Sub mnuViewStatusBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewStatusBar.Click
        StatusStrip.Visible = Not StatusStrip.Visible
    End Sub

#End Region

#Region " Help Menu Events "
    Private Sub mnuHelpHelpTopics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpContents.Click
        Try
            ' With no application object the click does nothing, because the help file is reached
            ' only through it. Exceptions are reported under the name "Help Topics".
            If Not m_appInternal Is Nothing Then
                m_appInternal.OpenHelpFile(11, 0)
            End If
        Catch ex As Exception
            ExceptionHandler.Handle("Help Topics", ex)
        End Try
    End Sub

    Private Sub mnuHelpHelpOnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If Not m_appInternal Is Nothing Then
                m_appInternal.OpenHelpFile(4, 0)
            End If
        Catch ex As Exception
            ExceptionHandler.Handle("Help On Help", ex)
        End Try
    End Sub

    Private Sub mnuHelpAboutChartViewer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        ' The About box is owned by the viewer control, not by this form.
        ctlViewer.AboutBox()
    End Sub

    Private Sub mnuHelpOnNextAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub mnuViewZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonZoomIn.Click, mnuViewZoomIn.Click
        CallCommand("Zoom In", Interop.i2ChartReader.ReaderCommands.i2READER_CMD_ZOOM_IN)
    End Sub

    Private Sub mnuViewZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonZoomOut.Click, mnuViewZoomOut.Click
        CallCommand("Zoom Out", Interop.i2ChartReader.ReaderCommands.i2READER_CMD_ZOOM_OUT)
    End Sub

    Private Sub mnuViewZoomToArea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonZoomToArea.Click, mnuViewZoomToArea.Click
        CallCommand("Zoom To Area", Interop.i2ChartReader.ReaderCommands.i2READER_CMD_ZOOM_BOX)
    End Sub

    Public Sub mnuHelpHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpHomePage.Click
        ' The Process is created outside the Try so that it is still in scope in the Catch, even
        ' though the Catch does not use it.
        Dim browser As New Process
        Try
            browser.StartInfo.FileName = "www.chartvendor.example"
            browser.StartInfo.RedirectStandardOutput = False
            ' UseShellExecute hands the target string to the shell, which opens it with the
            ' program associated with it. The string is not an executable path, so without this
            ' setting Start would fail.
            browser.StartInfo.UseShellExecute = True
            browser.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            ' Failure is reported only by an exception. When Start throws, the Catch marks the
            ' item so it is hidden the next time the Help menu opens.
            browser.Start()
        Catch ex As Exception
            ' On failure the item is flagged so HelpMenuPopup hides it next time. The exception is
            ' then passed to the exception handler like other menu errors.
            m_helpHomeFailed = True
            ExceptionHandler.Handle("Home Page", ex)
            'browser will be closed by garbage collector
        End Try
    End Sub

    Public Sub mnuHelpSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpSupportPage.Click
        Dim browser As New Process
        Try
            ' This uses the same shell-launch setup as the home page item, with a different target
            ' string.
            browser.StartInfo.FileName = "www.chartvendor.example/support"
            browser.StartInfo.RedirectStandardOutput = False
            browser.StartInfo.UseShellExecute = True
            browser.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            browser.Start()
        Catch ex As Exception
            ' Same flag-and-report handling as the home page item, for the support page.
            m_helpSupportFailed = True
            ExceptionHandler.Handle("Support Page", ex)
            'browser will be closed by garbage collector
        End Try
    End Sub

#End Region

#Region " User Interface Mirror Management"

    ''' <summary>
    ''' Refresh all consistency associated with the toolbar.
    ''' </summary>
    ''' <remarks> </remarks>
    Private Sub RefreshToolbar(ByVal viewMask As Interop.i2ChartReader.ReaderViewCommandState)
        ' Only a view mask is passed here. The data argument is Integer.MaxValue, which tells the
        ' main overload to fetch the current data state itself.
        RefreshToolbar(CType(Integer.MaxValue, Interop.i2ChartReader.ReaderDataCommandState), viewMask)
    End Sub

    ''' <summary>
    ''' Refresh all consistency associated with the toolbar.
    ''' </summary>
    ''' <remarks> </remarks>
    Private Sub RefreshToolbar(Optional ByVal dataMask As Interop.i2ChartReader.ReaderDataCommandState = CType(Integer.MaxValue, Interop.i2ChartReader.ReaderDataCommandState), Optional ByVal viewMask As Interop.i2ChartReader.ReaderViewCommandState = CType(Integer.MaxValue, Interop.i2ChartReader.ReaderViewCommandState))
        ' Determine the state of the chart if we aren't given it already
        If dataMask = Integer.MaxValue Then dataMask = CurrentDataState
        ' Integer.MaxValue is the "not supplied" sentinel for both masks. For example, calling
        ' RefreshToolbar() with no arguments replaces both masks with CurrentDataState and
        ' CurrentViewState.
        If viewMask = Integer.MaxValue Then viewMask = CurrentViewState

        ' Every toolbar item is first hidden or shown with m_chartLoaded. The lines after this
        ' then make exceptions, such as keeping the Open button visible with no chart.
        For Each obj In ToolStrip.Items
            DirectCast(obj, ToolStripItem).Visible = m_chartLoaded
        Next

        ToolStripButtonOpen.Visible = True

        ToolStripButtonOpen.Enabled = True
        ' The print button's Enabled and Visible come only from the application object's print
        ' setting, overriding the m_chartLoaded visibility set above. With a non-null application
        ' object whose setting is true, the button shows even when no chart is loaded.
        ToolStripButtonPrint.Enabled = Not m_appInternal Is Nothing AndAlso m_appInternal.PrintVisibleRegistrySetting
        ToolStripButtonPrint.Visible = Not m_appInternal Is Nothing AndAlso m_appInternal.PrintVisibleRegistrySetting
        ' This uses the same Copy rule as EditMenuPopup, so the Copy button and the Copy menu item
        ' always agree for the same data state.
        ToolStripButtonCopy.Enabled = Not (HasSelection(dataMask) AndAlso OnlyEndsSelected(dataMask))
        ToolStripButtonSelectAll.Enabled = True
        ToolStripButtonInvertSelection.Enabled = True
        ToolStripButtonFindText.Enabled = True
        ToolStripButtonFindNextText.Enabled = CanFindNext(dataMask)
        ToolStripButtonZoomIn.Enabled = CanZoomIn(viewMask)
        ToolStripButtonZoomOut.Enabled = CanZoomOut(viewMask)
        ToolStripButtonZoomToArea.Enabled = True
        ToolStripButtonActualSize.Enabled = True
        ToolStripButtonFitChart.Enabled = True
        ToolStripButtonFitSelection.Enabled = HasSelection(dataMask)
        ToolStripButtonFitHeight.Enabled = True
        ' The snapshot buttons use the same tests as the View menu items, applied to the mask
        ' passed in or fetched above.
        ToolStripButtonSnapshots.Enabled = HasNextSnapshot(dataMask) OrElse _
                                               HasPreviousSnapshot(dataMask)
        ToolStripButtonPrevSnapshot.Enabled = HasPreviousSnapshot(dataMask)
        ToolStripButtonNextSnapshot.Enabled = HasNextSnapshot(dataMask)

        'Copy toolbar button tooltip/tag.
        If HasSelection(dataMask) Then
            ' The Tag, which mnuItem_MouseEnter shows as status text, and the tooltip switch
            ' together with whether there is a selection, matching the Edit menu caption logic.
            ToolStripButtonCopy.Tag = TranslationHelper.String("Copy the selection and place it on the clipboard")
            ToolStripButtonCopy.ToolTipText = TranslationHelper.String("Copy")
        Else
            ToolStripButtonCopy.Tag = TranslationHelper.String("Copy the chart and place it on the clipboard")
            ToolStripButtonCopy.ToolTipText = TranslationHelper.String("Copy Chart")
        End If
    End Sub

    ''' <summary>
    ''' Refresh all consistency associated with the menus.
    ''' </summary>
    ''' <remarks> </remarks>
    Private Sub RefreshParentMenus()
        ' Set all parent menu captions to be visible.
        mnuFile.Visible = True
        ' Edit is the only top-level menu hidden without a chart. File, View and Help stay visible
        ' so that opening a chart and changing the view settings remain reachable.
        mnuEdit.Visible = m_chartLoaded
        mnuView.Visible = True
        mnuHelp.Visible = True

        ' Calling the popup handlers directly sets every item's state immediately, not just when a
        ' menu next opens. These calls do not go through mnu_DropDownOpening, so m_menuOpen is
        ' left unchanged.
        FileMenuPopup(Me, New EventArgs)
        EditMenuPopup(Me, New EventArgs)
        ViewMenuPopup(Me, New EventArgs)
        HelpMenuPopup(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Refresh all consistency associated with the menus.
    ''' </summary>
    ''' <remarks> </remarks>
    Private Sub RefreshMenus()
        ' This does the same item refresh as RefreshParentMenus but leaves the visibility of the
        ' top-level menu titles alone.
        FileMenuPopup(Me, New EventArgs)
        EditMenuPopup(Me, New EventArgs)
        ViewMenuPopup(Me, New EventArgs)
        HelpMenuPopup(Me, New EventArgs)
    End Sub

#End Region

    ''' <summary>
    ''' Refresh the MRU list
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GenerateMenuMRUFromRegistry()
        ' This dereferences m_mruManager, so InitMenus must have created the manager before this
        ' runs. That includes the call made from InitUI.
        m_mruManager.ShowMRU()
    End Sub

    Public Sub WriteRecentFilesToRegistry(ByVal filename As String)
        ' Adding a path also redisplays the list through the manager. The extra
        ' GenerateMenuMRUFromRegistry call in Save As repeats that display step.
        m_mruManager.AddPathAndShow(filename)
    End Sub

#Region " Status Bar Management"

    ''' <summary>
    ''' Update the status bar to reflect the chart selection state.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RefreshStatusBar(Optional ByVal refreshChartState As Boolean = False)

        ' Once the form is disposing, the method returns before touching any status label.
        If Me.Disposing Then
            ' Status bar button events happen with a delay, so we don't want to do anything
            ' if we are exiting the app.
            Exit Sub
        End If

        'Caps lock_numlock indicators
        If (GetKeyState(&H14) And &H1) = 1 Then
            ' GetKeyState's low bit is the key's toggle state. &H14 is the Caps Lock virtual key,
            ' so a value of 1 after masking means Caps Lock is on and the label is drawn in normal
            ' text colour.
            ToolStripStatusLabelCapsLock.ForeColor = SystemColors.ControlText
        Else
            ToolStripStatusLabelCapsLock.ForeColor = SystemColors.GrayText
        End If

        ' &H90 is the Num Lock virtual key and uses the same low-bit toggle test. An off key greys
        ' its label instead of hiding it.
        If (GetKeyState(&H90) And &H1) = 1 Then
            ToolStripStatusLabelNumLock.ForeColor = SystemColors.ControlText
        Else
            ToolStripStatusLabelNumLock.ForeColor = SystemColors.GrayText
        End If

        ' Chart indicators are only recomputed when a caller asks for it. The default of False
        ' refreshes just the lock-key colours.
        If refreshChartState Then
            'Reveal hidden indicators
            If (HiddenRevealed(CType(Integer.MaxValue, Interop.i2ChartReader.ReaderDataCommandState)) Or HiddenRevealedAsGrayed(CType(Integer.MaxValue, Interop.i2ChartReader.ReaderDataCommandState))) Then
                ' The indicator lights for either reveal mode. With hidden items revealed as
                ' greyed, the first test is false and the second is true, so the label still shows
                ' as active.
                ToolStripStatusLabelRevealHidden.ForeColor = SystemColors.ControlText
            Else
                ToolStripStatusLabelRevealHidden.ForeColor = SystemColors.GrayText
            End If

            'Page border indicators
            If (PageBoundariesShown(CType(Integer.MaxValue, Interop.i2ChartReader.ReaderDataCommandState))) Then
                ToolStripStatusLabelPages.ForeColor = SystemColors.ControlText
            Else
                ToolStripStatusLabelPages.ForeColor = SystemColors.GrayText
            End If
        End If

    End Sub

    ''' <summary>
    ''' the string to display in the status bar
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Friend Property StatusBarText() As String
        Get
            ' The message label's text is the only store for this property, so reading it returns
            ' exactly what the label shows.
            Return ToolStripStatusLabelMessage.Text
        End Get
        Set(ByVal Value As String)
            ' The label is only written when the value differs, so the repeated writes from mouse
            ' enter and leave events do not reassign an identical string.
            If ToolStripStatusLabelMessage.Text <> Value Then
                ToolStripStatusLabelMessage.Text = Value
            End If
        End Set
    End Property

    Private Sub mnuItem_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
         ToolStripButtonOpen.MouseEnter, _
         ToolStripButtonPrint.MouseEnter, _
         ToolStripButtonCopy.MouseEnter, _
         ToolStripButtonSelectAll.MouseEnter, _
         ToolStripButtonInvertSelection.MouseEnter, _
         ToolStripButtonFindText.MouseEnter, _
         ToolStripButtonFindNextText.MouseEnter, _
         ToolStripButtonZoomIn.MouseEnter, _
         ToolStripButtonZoomOut.MouseEnter, _
         ToolStripButtonZoomToArea.MouseEnter, _
         ToolStripButtonActualSize.MouseEnter, _
         ToolStripButtonFitChart.MouseEnter, _
         ToolStripButtonFitSelection.MouseEnter, _
         ToolStripButtonFitHeight.MouseEnter, _
         ToolStripButtonSnapshots.MouseEnter, _
         ToolStripButtonPrevSnapshot.MouseEnter, _
         ToolStripButtonNextSnapshot.MouseEnter, _
         mnuFileOpen.MouseEnter, _
         mnuFilePageSetup.MouseEnter, _
         mnuFilePrint.MouseEnter, _
         mnuFileExit.MouseEnter, _
         mnuEditCopy.MouseEnter, _
         mnuEditCopyCards.MouseEnter, _
         mnuEditSelectAll.MouseEnter, _
         mnuEditInvertSelection.MouseEnter, _
         mnuEditFind.MouseEnter, _
         mnuEditFindNext.MouseEnter, _
         mnuEditProperties.MouseEnter, _
         mnuViewZoomIn.MouseEnter, _
         mnuViewZoomOut.MouseEnter, _
         mnuViewZoomToArea.MouseEnter, _
         mnuViewActualSize.MouseEnter, _
         mnuViewFitChart.MouseEnter, _
         mnuViewFitHeight.MouseEnter, _
         mnuViewFitSelection.MouseEnter, _
         mnuViewRevealHidden.MouseEnter, _
         mnuViewSnapshots.MouseEnter, _
         mnuViewPrevSnapshot.MouseEnter, _
         mnuViewNextSnapshot.MouseEnter, _
         mnuViewPageBoundaries.MouseEnter, _
         mnuViewToolbar.MouseEnter, _
         mnuViewStatusBar.MouseEnter, _
         mnuHelpContents.MouseEnter, _
         mnuHelpHomePage.MouseEnter, _
         mnuHelpSupportPage.MouseEnter, _
         mnuHelpAbout.MouseEnter, _
         mnuFileSaveAs.MouseEnter, _
         mnuViewRevealHiddenAsGrayed.MouseEnter, _
         mnuViewDragChart.MouseEnter, _
         mnuViewDragChartSeparator.MouseEnter

        ' Each item's Tag holds its status hint. A Tag that is Nothing makes ToString throw, and
        ' the Catch below then blanks the message instead of reporting an error.
        Try
            If TypeOf sender Is ToolStripItem Then
                ' For the Copy items, the Tag was chosen by EditMenuPopup or RefreshToolbar
                ' according to the current selection, so the hint matches what Copy will do.
                StatusBarText = DirectCast(sender, ToolStripItem).Tag.ToString
            Else
                StatusBarText = String.Empty
            End If
        Catch
            ' Any failure while reading the hint leaves an empty message rather than stale text
            ' from the previous item.
            StatusBarText = String.Empty
        End Try
    End Sub

    Private Sub mnuItem_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
         ToolStripButtonOpen.MouseLeave, _
         ToolStripButtonPrint.MouseLeave, _
         ToolStripButtonCopy.MouseLeave, _
         ToolStripButtonSelectAll.MouseLeave, _
         ToolStripButtonInvertSelection.MouseLeave, _
         ToolStripButtonFindText.MouseLeave, _
         ToolStripButtonFindNextText.MouseLeave, _
         ToolStripButtonZoomIn.MouseLeave, _
         ToolStripButtonZoomOut.MouseLeave, _
         ToolStripButtonZoomToArea.MouseLeave, _
         ToolStripButtonActualSize.MouseLeave, _
         ToolStripButtonFitChart.MouseLeave, _
         ToolStripButtonFitSelection.MouseLeave, _
         ToolStripButtonFitHeight.MouseLeave, _
         ToolStripButtonSnapshots.MouseLeave, _
         ToolStripButtonPrevSnapshot.MouseLeave, _
         ToolStripButtonNextSnapshot.MouseLeave, _
         mnuFileOpen.MouseLeave, _
         mnuFilePageSetup.MouseLeave, _
         mnuFilePrint.MouseLeave, _
         mnuFileExit.MouseLeave, _
         mnuEditCopy.MouseLeave, _
         mnuEditCopyCards.MouseLeave, _
         mnuEditSelectAll.MouseLeave, _
         mnuEditInvertSelection.MouseLeave, _
         mnuEditFind.MouseLeave, _
         mnuEditFindNext.MouseLeave, _
         mnuEditProperties.MouseLeave, _
         mnuViewZoomIn.MouseLeave, _
         mnuViewZoomOut.MouseLeave, _
         mnuViewZoomToArea.MouseLeave, _
         mnuViewActualSize.MouseLeave, _
         mnuViewFitChart.MouseLeave, _
         mnuViewFitHeight.MouseLeave, _
         mnuViewFitSelection.MouseLeave, _
         mnuViewRevealHidden.MouseLeave, _
         mnuViewSnapshots.MouseLeave, _
         mnuViewPrevSnapshot.MouseLeave, _
         mnuViewNextSnapshot.MouseLeave, _
         mnuViewPageBoundaries.MouseLeave, _
         mnuViewToolbar.MouseLeave, _
         mnuViewStatusBar.MouseLeave, _
         mnuHelpContents.MouseLeave, _
         mnuHelpHomePage.MouseLeave, _
         mnuHelpSupportPage.MouseLeave, _
         mnuHelpAbout.MouseLeave, _
         mnuFileSaveAs.MouseLeave, _
         mnuViewRevealHiddenAsGrayed.MouseLeave, _
         mnuViewDragChart.MouseLeave, _
         mnuViewDragChartSeparator.MouseLeave

        Try
            ' Leaving any item clears the hint. Unlike the enter handler, any exception here is
            ' passed to ExceptionHandler.
            StatusBarText = String.Empty
        Catch ex As Exception
            ExceptionHandler.Handle(ex)
        End Try
    End Sub

#Region " Path Compaction "

    ''' <summary>
    ''' This is the shell path-compaction API, which writes into pOut a form of pSrc that fits
    ''' within cchMax characters. CharSet.Auto selects the Unicode or ANSI export to match the
    ''' platform.
    ''' </summary>
    <DllImport("shlwapi.dll", EntryPoint:="PathCompactPathEx", CharSet:=CharSet.Auto)> _
    Public Shared Function PathCompactPathEx(ByVal pOut As System.Text.StringBuilder, ByVal pSrc As String, ByVal cchMax As Integer, ByVal dwFlags As Integer) As Boolean
    End Function

    Public Shared Function PathCompactPathEx(ByVal LongPathName As String, ByVal WantedLength As Integer) As String
        ' The buffer is given a capacity of 260 characters, the Windows MAX_PATH length, because
        ' the API writes its result into caller-supplied memory.
        Dim buffer As System.Text.StringBuilder = New System.Text.StringBuilder(260)
        ' The Boolean result is ignored. If the API does not fill the buffer, the caller gets the
        ' buffer's current contents, which may be an empty string.
        PathCompactPathEx(buffer, LongPathName, WantedLength, 0)
        Return buffer.ToString
    End Function

#End Region


    Private Sub mnuFileMRU_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileMRU1.MouseEnter, _
                                                                                                   mnuFileMRU2.MouseEnter, _
                                                                                                   mnuFileMRU3.MouseEnter, _
                                                                                                   mnuFileMRU4.MouseEnter, _
                                                                                                   mnuFileMRU5.MouseEnter, _
                                                                                                   mnuFileMRU6.MouseEnter, _
                                                                                                   mnuFileMRU7.MouseEnter, _
                                                                                                   mnuFileMRU8.MouseEnter, _
                                                                                                   mnuFileMRU9.MouseEnter
        ' The MRU item's Tag holds the full path. A missing Tag throws, and the Catch then blanks
        ' the message.
        Try
            If TypeOf sender Is ToolStripItem Then
                Dim path As String = DirectCast(sender, ToolStripItem).Tag.ToString
                Dim statusText As String = "Open " & path
                'Truncate to size of statusbar
                'Regardless of whether it needs truncating, it must be passed through PathCompactPathEx
                'to get the same treatment as status bar text set in code elsewhere (PathCompactPathEx
                'downcases and replaces initial ~ chars by C-> it's inconsistent without it).
                Using gr As Drawing.Graphics = Me.CreateGraphics
                    ' Pixel units let the measured width be compared directly with the label's
                    ' Width below.
                    gr.PageUnit = Drawing.GraphicsUnit.Pixel
                    Dim fontUsed As Drawing.Font = ToolStripStatusLabelMessage.Font
                    Dim s As SizeF = gr.MeasureString(statusText, fontUsed)
                    ' Compaction is only attempted when the full "Open ..." text is wider than the
                    ' message label; shorter text is shown unchanged.
                    If s.Width > ToolStripStatusLabelMessage.Width Then
                        ' This estimates how many characters fit by scaling the length by the
                        ' ratio of the widths. For example, 45 characters measuring 300 pixels in
                        ' a 200-pixel label gives CInt(45 * 200 / 300) = 30 characters.
                        Dim wantedLength As Integer = CInt(((statusText.Length * ToolStripStatusLabelMessage.Width) / s.Width))
                        ' The 5 characters of "Open " must fit before any room is left for the
                        ' path. With the 30 from the example, the path is compacted to at most 25
                        ' characters; at 5 or fewer, the full text is kept.
                        If wantedLength > ("Open ").Length Then
                            statusText = "Open " & PathCompactPathEx(path, (wantedLength - ("Open ").Length))
                        End If
                    End If
                End Using
                ' The text is assigned after the graphics object has been disposed, through the
                ' property that skips unchanged values.
                StatusBarText = statusText
            Else
                StatusBarText = String.Empty
            End If
        Catch
            StatusBarText = String.Empty
        End Try

    End Sub

    Private Sub mnuFileMRU_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileMRU1.MouseLeave, _
                                                                                                   mnuFileMRU2.MouseLeave, _
                                                                                                   mnuFileMRU3.MouseLeave, _
                                                                                                   mnuFileMRU4.MouseLeave, _
                                                                                                   mnuFileMRU5.MouseLeave, _
                                                                                                   mnuFileMRU6.MouseLeave, _
                                                                                                   mnuFileMRU7.MouseLeave, _
                                                                                                   mnuFileMRU8.MouseLeave, _
                                                                                                   mnuFileMRU9.MouseLeave
        Try
            ' This clears the path hint when leaving an MRU item. Unlike the enter handler,
            ' exceptions here go to ExceptionHandler.
            StatusBarText = String.Empty
        Catch ex As Exception
            ExceptionHandler.Handle(ex)
        End Try

    End Sub

#End Region


End Class

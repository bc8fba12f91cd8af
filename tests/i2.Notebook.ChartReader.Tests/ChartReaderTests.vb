Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports AxInterop.i2ChartReader
Imports Microsoft.Win32
Imports Xunit
Imports Cmd = Interop.i2ChartReader.ReaderCommands
Imports Wfh = System.Windows.Forms.Application

''' <summary>
''' Each test starts the reader through its Main, as the program starts, and does its job on the main
''' window from a timer once the message loop runs; windows the job opens are answered from timers too.
''' The recent-file list the tests write is put back as it was.
''' </summary>
Public Class ChartReaderTests
    Implements IDisposable

    ''' <summary>
    ''' Registry key whose RecentFile values hold the recent-file list. The constructor and Dispose
    ''' touch only value names that start with RecentFile, so any other settings under the key stay
    ''' as they are.
    ''' </summary>
    Private Const MruKey As String = "Software\i2\Chart Reader 7\"
    ''' <summary>
    ''' Class identifier the program registers as a COM server. The registration test looks for it
    ''' under ClassesRoot, and the automation test asks COM for its class object.
    ''' </summary>
    Private Const ApplicationClsid As String = "70028BD7-9618-41FB-8D1F-CA62967826BB"
    ' One folder for every test and run, emptied after each: the file dialogs start in the folder they
    ' last showed, and fail where it no longer exists.
    Private Shared ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "chartreader-tests")
    ''' <summary>
    ''' Recent-file values that were present before the test ran, keyed by value name. Dispose
    ''' writes them back after clearing whatever the test wrote.
    ''' </summary>
    Private ReadOnly savedMru As Dictionary(Of String, Object)
    ''' <summary>
    ''' Polling timers that Answer creates during a run. RunReader disposes every one of them after
    ''' Main returns, including any whose window never appeared.
    ''' </summary>
    Private ReadOnly answers As New List(Of Timer)
    ''' <summary>
    ''' First exception raised inside a timer callback. The callbacks catch exceptions so the
    ''' message loop keeps running, and If(failure, ex) keeps only the first. RunReader rethrows it
    ''' once the program has ended.
    ''' </summary>
    Private failure As Exception

    ''' <summary>
    ''' Gets a COM class object by class identifier. It returns an HRESULT, which is 0 on success,
    ''' and hands the factory pointer back through the last argument.
    ''' </summary>
    <DllImport("ole32.dll")>
    Private Shared Function CoGetClassObject(ByRef clsid As Guid, context As Integer, server As IntPtr, ByRef iid As Guid, ByRef factory As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' xUnit creates a new instance for each test, so this runs before every test and Dispose runs
    ''' after it.
    ''' </summary>
    Public Sub New()
        ' CreateDirectory does nothing when the folder already exists, so a folder left by an
        ' earlier run is reused.
        Directory.CreateDirectory(folder)
        ' Each test starts with an empty list, so asserts on RecentFile1 and RecentFile2 see only
        ' the files this test opened.
        savedMru = ClearMru()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clears first, so an entry the test wrote at a number with no saved value is removed
        ' rather than left behind.
        ClearMru()
        Using key = Registry.CurrentUser.CreateSubKey(MruKey)
            For Each pair In savedMru : key.SetValue(pair.Key, pair.Value) : Next
        End Using
        ' Subfolders are deleted recursively and files one by one. The folder itself stays, for
        ' the reason given on its field.
        For Each entry In New DirectoryInfo(folder).GetFileSystemInfos()
            If TypeOf entry Is DirectoryInfo Then Directory.Delete(entry.FullName, True) Else entry.Delete()
        Next
    End Sub

    ''' <summary>
    ''' CreateSubKey opens the key, or creates it when missing, so this also works on a machine
    ''' where the program never ran. It returns the removed values, or an empty dictionary when
    ''' there were none.
    ''' </summary>
    Private Shared Function ClearMru() As Dictionary(Of String, Object)
        Using key = Registry.CurrentUser.CreateSubKey(MruKey)
            Dim values = key.GetValueNames().Where(Function(n) n.StartsWith("RecentFile")).ToDictionary(Function(n) n, Function(n) key.GetValue(n))
            For Each name In values.Keys : key.DeleteValue(name) : Next
            Return values
        End Using
    End Function

    ''' <summary>
    ''' Writes a placeholder chart under the shared folder and returns its full path. Subfolders in
    ''' the name are created first, so "my charts/case.anb" creates "my charts".
    ''' </summary>
    Private Function Chart(name As String) As String
        Dim file = Path.Combine(folder, name)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, "chart")
        Return file
    End Function

#Region " Driving the program "

    ''' <summary>Starts the program as Main does, runs `job` on its main window, then closes it. A modal
    ''' window no test answers within seconds is closed and fails the test.</summary>
    Private Sub RunReader(job As Action(Of Form))
        ' Ticks every 50 ms. A Windows Forms timer ticks on the message loop, so the job runs
        ' inside the program's loop once Main has shown the main window.
        Dim start As New Timer With {.Interval = 50}
        AddHandler start.Tick, Sub()
                                   ' Matches the main window by form name and visibility. Until it
                                   ' is shown, the tick just returns and tries again.
                                   Dim main = Wfh.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Name = "MainForm" AndAlso f.Visible)
                                   If main Is Nothing Then Return
                                   ' The start timer is disposed before the job runs. The job may
                                   ' open modal windows with their own loops, where a later tick
                                   ' would otherwise start the job a second time.
                                   start.Dispose()
                                   Try
                                       job(main)
                                   Catch ex As Exception
                                       failure = If(failure, ex)
                                   End Try
                                   ' Closing the main window makes Main return to RunReader. The
                                   ' check skips this when the job already closed and disposed the
                                   ' window.
                                   If Not main.IsDisposed Then main.Close()
                               End Sub
        ' Modal windows that were open at the previous guard tick.
        Dim seen As New List(Of Form)
        ' A modal window fails the test only if it is open at two guard ticks in a row, so it has
        ' stayed 3 to 6 seconds. For example, a window opened at 1 s is seen at the 3 s tick and
        ' closed at the 6 s tick.
        Dim guard As New Timer With {.Interval = 3000}
        AddHandler guard.Tick, Sub()
                                   ' Only modal windows count. Answered dialogs are modal but are
                                   ' normally closed within a few 50 ms polls.
                                   Dim open = Wfh.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                                   For Each window In open.Intersect(seen).ToList()
                                       ' Every stuck window is closed so Main can still return,
                                       ' but only the first failure is kept.
                                       failure = If(failure, New Exception("Unexpected window: " & window.Text))
                                       window.Close()
                                   Next
                                   ' Replaces the list with this tick's windows, so a window must
                                   ' be seen at two consecutive ticks to be caught.
                                   seen = open
                               End Sub
        ' Both timers must be started before Main, because Main runs the message loop on this
        ' thread and returns only when the program ends.
        start.Start()
        guard.Start()
        i2.Notebook.ChartReader.Main.Main()
        ' Disposed after Main so that none of them ticks during the next test's run.
        guard.Dispose()
        answers.ForEach(Sub(t) t.Dispose())
        ' ExceptionDispatchInfo rethrows the captured exception with its original stack trace, so
        ' the test reports where the callback failed.
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>Answers the next window titled `title` that the job opens.</summary>
    Private Sub Answer(title As String, answer As Action(Of Form))
        ' Call Answer before the action that opens the window. The modal window's loop keeps the
        ' caller blocked until it closes, while this timer keeps ticking inside that loop.
        Dim poll As New Timer With {.Interval = 50}
        AddHandler poll.Tick, Sub()
                                  ' The first visible form with exactly this title is answered.
                                  Dim window = Wfh.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Text = title AndAlso f.Visible)
                                  If window Is Nothing Then Return
                                  ' The timer is stopped, not disposed, because RunReader disposes
                                  ' it through answers. Each call answers at most one window.
                                  poll.Stop()
                                  Try
                                      answer(window)
                                  Catch ex As Exception
                                      failure = If(failure, ex)
                                      ' A failed answer still closes the window, so the modal loop
                                      ' returns and the job can go on.
                                      window.Close()
                                  End Try
                              End Sub
        answers.Add(poll)
        poll.Start()
    End Sub

    ''' <summary>Answers a file dialog with a file name (and a file type), pressing `button`.</summary>
    Private Sub AnswerFile(title As String, button As String, file As String, Optional type As Integer = -1)
        ' Controls are found by kind, not by name. The editable (DropDown) combo box takes the
        ' file name, the DropDownList combo box picks the file type by index, and the button is
        ' matched by its text.
        Answer(title, Sub(dialog)
                          Dim all = Descendants(dialog)
                          all.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                          ' The default of -1 leaves the file type the dialog already shows.
                          If type >= 0 Then all.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDownList).SelectedIndex = type
                          all.OfType(Of Button).First(Function(b) b.Text = button).PerformClick()
                      End Sub)
    End Sub

    ''' <summary>
    ''' Depth-first list of every control below control, each listed before its own children. The
    ''' control itself is not included.
    ''' </summary>
    Private Shared Function Descendants(control As Control) As List(Of Control)
        Return control.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Descendants(c))).ToList()
    End Function

    ''' <summary>An item of a menu as the user finds it: the menu opens first, which sets what it offers.</summary>
    Private Shared Function MenuItem(main As Form, menu As String, item As String) As ToolStripItem
        ' Items are looked up by name through the collection's string key. A name that matches
        ' nothing gives Nothing.
        Dim top = DirectCast(main.MainMenuStrip.Items(menu), ToolStripMenuItem)
        ' Showing the drop-down and hiding it at once runs its opening step without leaving the
        ' menu open.
        top.ShowDropDown()
        top.HideDropDown()
        Return top.DropDownItems(item)
    End Function

    Private Shared Sub Click(main As Form, menu As String, item As String)
        Dim entry = MenuItem(main, menu, item)
        ' As for a user, the item must be both Available and Enabled. Either one false fails the
        ' test, naming the item.
        Assert.True(entry.Available AndAlso entry.Enabled, item & " is not offered")
        entry.PerformClick()
    End Sub

    ''' <summary>A key as the main window's key handler receives it.</summary>
    Private Shared Sub Press(main As Form, keys As Keys)
        ' Reflection calls the form's private key handler directly, with the form as sender, which
        ' bypasses focus and key routing. This throws if the handler is renamed.
        main.GetType().GetMethod("MainForm_KeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, {main, New KeyEventArgs(keys)})
    End Sub

    Private Shared Function Strip(main As Form, name As String) As ToolStrip
        ' Searches nested controls too. Single fails when the name matches no control or more than
        ' one.
        Return DirectCast(main.Controls.Find(name, True).Single(), ToolStrip)
    End Function

    Private Shared Function Viewer(main As Form) As Axi2ChartReader
        Return DirectCast(main.Controls.Find("ctlViewer", True).Single(), Axi2ChartReader)
    End Function

    Private Shared Function LastCommand(main As Form) As Cmd
        ' Converts the viewer's last command to ReaderCommands, so asserts compare enum values.
        Return CType(Viewer(main).LastCommand, Cmd)
    End Function

    Private Sub Open(main As Form, file As String)
        ' The answer is registered before the click, because Answer must be called before the
        ' window opens.
        AnswerFile("Open", "Open", file)
        Click(main, "mnuFile", "mnuFileOpen")
    End Sub

    ''' <summary>
    ''' Reads RecentFileN, with numbering starting at 1. It returns Nothing when that value is
    ''' absent.
    ''' </summary>
    Private Shared Function Mru(index As Integer) As Object
        Using key = Registry.CurrentUser.OpenSubKey(MruKey)
            Return key.GetValue("RecentFile" & index)
        End Using
    End Function

    ''' <summary>Runs the program's exe in a process of its own, with variables of its environment set.</summary>
    Private Shared Function StartExe(variables As IDictionary(Of String, String), ParamArray args As String()) As Process
        ' The assembly that contains MainForm is the program's exe, which Mono runs.
        Dim exe = GetType(i2.Notebook.ChartReader.MainForm).Assembly.Location
        ' Only the exe path is quoted. The args are joined with spaces and no quoting, so an
        ' argument containing a space arrives in the program as two, which the command-line test
        ' relies on.
        Dim info As New ProcessStartInfo("mono", """" & exe & """ " & String.Join(" ", args)) With {.UseShellExecute = False}
        ' These variables are added on top of the inherited environment. EnvironmentVariables
        ' takes effect only with UseShellExecute set to False.
        For Each pair In variables : info.EnvironmentVariables(pair.Key) = pair.Value : Next
        Return Process.Start(info)
    End Function

    ''' <summary>Waits up to a minute for a condition while the program runs, then ends the program.</summary>
    Private Shared Sub WaitThenKill(program As Process, condition As Func(Of Boolean))
        ' Checks every 200 ms. The program is killed whether the condition held or the deadline
        ' passed, so the caller's assert is what reports a timeout.
        Dim deadline = DateTime.Now.AddSeconds(60)
        While Not condition() AndAlso DateTime.Now < deadline
            Threading.Thread.Sleep(200)
        End While
        program.Kill()
        ' Waiting for exit makes sure the process is gone before the caller reads the files it
        ' wrote.
        program.WaitForExit()
    End Sub

#End Region

    <Fact>
    Public Sub Start_ShowsMainWindowWithMenusToolbarAndStatusBar()
        RunReader(Sub(main)
                      ' The main window is the only open form; no other window is left open at
                      ' start.
                      Assert.Equal(1, Wfh.OpenForms.Count)
                      ' Main runs in this test process, so any variable it sets is visible here.
                      Assert.Equal("3", Environment.GetEnvironmentVariable("I2PERSONALITY"))
                      Assert.Equal("i2 ChartReader 8", main.Text)
                      Dim offered = main.MainMenuStrip.Items.Cast(Of ToolStripItem).Where(Function(i) i.Available).Select(Function(i) i.Text)
                      Assert.Equal({"&File", "&View", "&Data", "&Help"}, offered)
                      Dim toolbar = Strip(main, "ToolStrip")
                      Assert.True(toolbar.Visible)
                      Assert.Equal({"ToolStripButtonOpen", "ToolStripButtonPrint"}, toolbar.Items.Cast(Of ToolStripItem).Where(Function(i) i.Available).Select(Function(i) i.Name))
                      ' Skip(1) leaves out the first pane, whose text is not checked.
                      Assert.Equal({"REVEAL HIDDEN", "PAGES", "CAPS", "NUM"}, Strip(main, "StatusStrip").Items.Cast(Of ToolStripItem).Skip(1).Select(Function(i) i.Text))
                      Assert.True(Strip(main, "StatusStrip").Visible)
                  End Sub)
    End Sub

    <Fact>
    Public Sub OpenAndRecentFiles_LoadChartsAndKeepTheListInTheRegistry()
        Dim first = Chart("first.anb"), second = Chart("second.anx")
        RunReader(Sub(main)
                      Open(main, first)
                      Assert.Equal("first - i2 ChartReader 8", main.Text)
                      Open(main, second)
                      ' The most recent file comes first. Opening second puts it at RecentFile1
                      ' and moves first down to RecentFile2.
                      Assert.Equal({second, first}, {Mru(1), Mru(2)})
                      ' Menu entries carry their number as an accelerator and show only the file
                      ' name.
                      Assert.Equal("&2 first.anb", MenuItem(main, "mnuFile", "mnuFileMRU2").Text)
                      Click(main, "mnuFile", "mnuFileMRU2")
                      Assert.Equal("first - i2 ChartReader 8", main.Text)
                      ' Reopening a file from the list moves it back to the top.
                      Assert.Equal({first, second}, {Mru(1), Mru(2)})
                  End Sub)
    End Sub

    <Theory>
    <InlineData("-X40C")>
    <InlineData("/x40c")>
    Public Sub CommandLine_OpensTheChartAfterALocaleSwitch(localeSwitch As String)
        ' A path with a space, unquoted, arrives as two arguments that are joined again.
        Dim file = Chart("my charts/case.anb")
        ' Mono keeps the current-user registry as XML files under HOME/.mono, with lowercased key
        ' names. With HOME set to the test folder, the program's recent-file list lands in this
        ' file.
        Dim values = Path.Combine(folder, ".mono/registry/CurrentUser/software/i2/chart reader 7/values.xml")
        Using reader = StartExe(New Dictionary(Of String, String) From {{"HOME", folder}}, localeSwitch, file)
            ' Waits until the stored list names the whole file path, then ends the program.
            WaitThenKill(reader, Function() IO.File.Exists(values) AndAlso IO.File.ReadAllText(values).Contains(file))
        End Using
        ' The full path sits between XML tags, which shows the two halves of the split argument
        ' were joined back into one path.
        Assert.Contains(">" & file & "<", IO.File.ReadAllText(values))
    End Sub

    <Fact>
    Public Sub Start_CopiesTheProfileStoreIntoTheUsersFolders()
        ' The store's folder is an install value of the machine (HKLM, kept under MONO_REGISTRY_PATH).
        Dim store = Path.Combine(folder, "store"), machine = Path.Combine(folder, "machine")
        ' Builds a profile store containing a manifest, plus a machine install value that points
        ' at the store.
        IO.Directory.CreateDirectory(Path.Combine(store, "CSIDL_APPDATA/i2"))
        IO.File.WriteAllText(Path.Combine(store, "CSIDL_APPDATA/i2/profile.txt"), "settings")
        i2.UserProfileLib.ManifestFile.MakeManifestFile(store, "manifest.txt", Nothing)
        Dim install = Path.Combine(machine, "LocalMachine/software/i2/i2 chartreader 8")
        IO.Directory.CreateDirectory(install)
        IO.File.WriteAllText(Path.Combine(install, "values.xml"), "<values><value name=""UserProfileStore"" type=""string"">" & store & "</value></values>")
        ' Mono maps the CSIDL_APPDATA folder to XDG_CONFIG_HOME, so the store's profile.txt should
        ' be copied here.
        Dim copy = Path.Combine(folder, "config/i2/profile.txt")
        Dim environment As New Dictionary(Of String, String) From {{"HOME", folder}, {"MONO_REGISTRY_PATH", machine}, {"XDG_CONFIG_HOME", Path.Combine(folder, "config")}}
        Using reader = StartExe(environment)
            WaitThenKill(reader, Function() IO.File.Exists(copy))
        End Using
        ' The copy must keep the content written into the store.
        Assert.Equal("settings", IO.File.ReadAllText(copy))
    End Sub

    <Fact>
    Public Sub SaveAs_WritesBothFormats_AndOffersTheChartsOwnFormatFirst()
        Dim file = Chart("case.anb")
        RunReader(Sub(main)
                      Open(main, file)
                      Dim current = Path.Combine(folder, "current.anb"), older = Path.Combine(folder, "older.anb")
                      ' With no type chosen, Save As keeps the chart's current format and makes
                      ' the new file the current chart and the top recent file.
                      AnswerFile("Save As", "Save", current)
                      Click(main, "mnuFile", "mnuFileSaveAs")
                      Assert.True(IO.File.Exists(current))
                      Assert.Equal("current - i2 ChartReader 8", main.Text)
                      Assert.Equal(current, Mru(1))
                      ' Type index 1 saves the file in the format the viewer reports as
                      ' Is6Point0Format.
                      AnswerFile("Save As", "Save", older, 1)
                      Click(main, "mnuFile", "mnuFileSaveAs")
                      Assert.True(IO.File.Exists(older) AndAlso Viewer(main).Is6Point0Format())
                      ' Stays -1 if the dialog never appears, so the later assert fails instead of
                      ' passing by accident.
                      Dim offered = -1
                      Answer("Save As", Sub(dialog)
                                            offered = Descendants(dialog).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDownList).SelectedIndex
                                            Descendants(dialog).OfType(Of Button).First(Function(b) b.Text = "Cancel").PerformClick()
                                        End Sub)
                      Click(main, "mnuFile", "mnuFileSaveAs")
                      ' After the save in the older format, the dialog preselects index 1, the
                      ' format the chart is now in.
                      Assert.Equal(1, offered)
                  End Sub)
    End Sub

    <Fact>
    Public Sub PrintAndPageSetup_WithoutAPrinter_ReportThePrintError()
        ' Runs only on a machine with no printers. Anywhere else the test returns at once and
        ' checks nothing.
        If Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 0 Then Return
        Dim file = Chart("case.anb")
        RunReader(Sub(main)
                      Open(main, file)
                      Dim reported = 0
                      ' Each item shows an error box with the caption ChartReader 8, which is
                      ' answered by closing it.
                      For Each item In {"mnuFilePrint", "mnuFilePageSetup"}
                          Answer("ChartReader 8", Sub(box)
                                                      reported += 1
                                                      box.Close()
                                                  End Sub)
                          Click(main, "mnuFile", item)
                      Next
                      Assert.Equal(2, reported)
                      ' Page Setup's command reached the viewer even though it ended in the error
                      ' box.
                      Assert.Equal(Cmd.i2FilePrintSetup, LastCommand(main))
                  End Sub)
    End Sub

    <Fact>
    Public Sub EditCommands_SelectFindCopyAndProperties()
        Dim file = Chart("case.anb")
        RunReader(Sub(main)
                      Open(main, file)
                      Dim toolbar = Strip(main, "ToolStrip")
                      ' With nothing selected, the copy item offers the whole chart.
                      Assert.Equal("&Copy Chart", MenuItem(main, "mnuEdit", "mnuEditCopy").Text)
                      Click(main, "mnuEdit", "mnuEditCopy")
                      Assert.Equal("Chart of case.anb", Clipboard.GetText())
                      ' Ctrl+A selects everything, so the item becomes plain Copy and
                      ' fit-to-selection is enabled.
                      Press(main, Keys.Control Or Keys.A)
                      Assert.Equal("&Copy", MenuItem(main, "mnuEdit", "mnuEditCopy").Text)
                      Assert.True(toolbar.Items("ToolStripButtonFitSelection").Enabled)
                      Press(main, Keys.Alt Or Keys.Enter)
                      Assert.Equal(Cmd.i2Properties, LastCommand(main))
                      ' Inverting a full selection leaves nothing selected, which disables
                      ' Properties and fit-to-selection.
                      toolbar.Items("ToolStripButtonInvertSelection").PerformClick()
                      Assert.False(MenuItem(main, "mnuEdit", "mnuEditProperties").Enabled)
                      Assert.False(toolbar.Items("ToolStripButtonFitSelection").Enabled)
                      Click(main, "mnuEdit", "mnuEditFind")
                      ' Find enables the find-next button.
                      Assert.True(toolbar.Items("ToolStripButtonFindNextText").Enabled)
                      Click(main, "mnuEdit", "mnuEditFindNext")
                      Click(main, "mnuEdit", "mnuEditCopyCards")
                      Assert.Equal("Cards of case.anb (groups 1)", Clipboard.GetText())
                      ' Select all followed by invert leaves no selection, so Copy Cards is no
                      ' longer offered.
                      Click(main, "mnuEdit", "mnuEditSelectAll")
                      Click(main, "mnuEdit", "mnuEditInvertSelection")
                      Assert.False(MenuItem(main, "mnuEdit", "mnuEditCopyCards").Enabled)
                  End Sub)
    End Sub

    <Fact>
    Public Sub ViewZoomAndFit_ReachTheViewer_AndZoomStopsAtTheLimits()
        Dim file = Chart("case.anb")
        RunReader(Sub(main)
                      Open(main, file)
                      Dim zoomIn = Strip(main, "ToolStrip").Items("ToolStripButtonZoomIn"), zoomOut = Strip(main, "ToolStrip").Items("ToolStripButtonZoomOut")
                      ' Clicks the menu item until the toolbar button turns off. The menu item
                      ' must turn off at the same limit.
                      While zoomIn.Enabled
                          Click(main, "mnuView", "mnuViewZoomIn")
                      End While
                      Assert.False(MenuItem(main, "mnuView", "mnuViewZoomIn").Enabled)
                      ' Home restores the zoom, which enables zoom-in again.
                      Press(main, Keys.Home)
                      Assert.True(zoomIn.Enabled)
                      While zoomOut.Enabled
                          ' PageDown zooms out until the lower limit turns zoom-out off.
                          Press(main, Keys.PageDown)
                      End While
                      Assert.False(MenuItem(main, "mnuView", "mnuViewZoomOut").Enabled)
                      Press(main, Keys.End)
                      Assert.Equal(Cmd.i2FitChartInWindow, LastCommand(main))
                      ' Shift changes End from fitting the whole chart to fitting its height.
                      Press(main, Keys.Shift Or Keys.End)
                      Assert.Equal(Cmd.i2SmoothFitHeightInWindow, LastCommand(main))
                      Click(main, "mnuView", "mnuViewZoomToArea")
                      Assert.Equal(Cmd.i2ZoomToArea, LastCommand(main))
                  End Sub)
    End Sub

    <Fact>
    Public Sub ViewToggles_DragRevealAndPages_WithStatusPanes_AndBarsHidden()
        Dim file = Chart("case.anb")
        RunReader(Sub(main)
                      Open(main, file)
                      Dim panes = Strip(main, "StatusStrip").Items
                      ' Drag Chart starts checked. A click sends SetEditMode and clears the check.
                      Assert.True(DirectCast(MenuItem(main, "mnuView", "mnuViewDragChart"), ToolStripMenuItem).Checked)
                      Click(main, "mnuView", "mnuViewDragChart")
                      Assert.Equal(Cmd.i2SetEditMode, LastCommand(main))
                      Assert.False(DirectCast(MenuItem(main, "mnuView", "mnuViewDragChart"), ToolStripMenuItem).Checked)
                      ' Reveal Hidden turns its status pane text on, and checking the grayed
                      ' option keeps it on.
                      Click(main, "mnuView", "mnuViewRevealHidden")
                      Assert.Equal(SystemColors.ControlText, panes("ToolStripStatusLabelRevealHidden").ForeColor)
                      Click(main, "mnuView", "mnuViewRevealHiddenAsGrayed")
                      Assert.True(DirectCast(MenuItem(main, "mnuView", "mnuViewRevealHiddenAsGrayed"), ToolStripMenuItem).Checked)
                      Assert.Equal(SystemColors.ControlText, panes("ToolStripStatusLabelRevealHidden").ForeColor)
                      Click(main, "mnuView", "mnuViewRevealHiddenAsGrayed")
                      ' Unchecking the grayed option again greys the pane, so reveal hidden is
                      ' then off altogether.
                      Assert.Equal(SystemColors.GrayText, panes("ToolStripStatusLabelRevealHidden").ForeColor)
                      ' The Pages pane stays grey until page boundaries are shown.
                      Assert.Equal(SystemColors.GrayText, panes("ToolStripStatusLabelPages").ForeColor)
                      Click(main, "mnuView", "mnuViewPageBoundaries")
                      Assert.Equal(SystemColors.ControlText, panes("ToolStripStatusLabelPages").ForeColor)
                      Click(main, "mnuView", "mnuViewToolbar")
                      Click(main, "mnuView", "mnuViewStatusBar")
                      ' Both bars must be hidden after their View items are clicked once each.
                      Assert.False(Strip(main, "ToolStrip").Visible OrElse Strip(main, "StatusStrip").Visible)
                      Assert.False(DirectCast(MenuItem(main, "mnuView", "mnuViewToolbar"), ToolStripMenuItem).Checked)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Snapshots_TakenByKey_AreSteppedThroughByMenuToolbarAndKeys()
        Dim file = Chart("case.anb")
        RunReader(Sub(main)
                      Open(main, file)
                      Dim toolbar = Strip(main, "ToolStrip").Items
                      Assert.False(MenuItem(main, "mnuView", "mnuViewSnapshots").Enabled)
                      ' Ctrl+Shift+F3 pressed twice takes two snapshots. At the newest one, only
                      ' Previous is enabled.
                      Press(main, Keys.Control Or Keys.Shift Or Keys.F3)
                      Press(main, Keys.Control Or Keys.Shift Or Keys.F3)
                      Assert.True(toolbar("ToolStripButtonPrevSnapshot").Enabled AndAlso Not toolbar("ToolStripButtonNextSnapshot").Enabled)
                      ' Stepping back to the first snapshot swaps which of the two buttons is
                      ' enabled.
                      Click(main, "mnuView", "mnuViewPrevSnapshot")
                      Assert.True(toolbar("ToolStripButtonNextSnapshot").Enabled AndAlso Not toolbar("ToolStripButtonPrevSnapshot").Enabled)
                      Press(main, Keys.Control Or Keys.T)
                      Assert.Equal(Cmd.i2NextSnapshot, LastCommand(main))
                      Press(main, Keys.Control Or Keys.Shift Or Keys.T)
                      Assert.Equal(Cmd.i2PreviousSnapshot, LastCommand(main))
                      Click(main, "mnuView", "mnuViewSnapshots")
                      Assert.Equal(Cmd.i2Snapshots, LastCommand(main))
                  End Sub)
    End Sub

    <Fact>
    Public Sub DataMenu_HasOneItemPerDataSourceCommand_AndAClickRunsIt()
        RunReader(Sub(main)
                      ' The first Data item is a submenu for the viewer's data source, with one
                      ' entry for each of its commands.
                      Dim source = DirectCast(DirectCast(main.MainMenuStrip.Items("mnuData"), ToolStripMenuItem).DropDownItems(0), ToolStripMenuItem)
                      Assert.Equal("Online Data", source.Text)
                      Assert.Equal({"Search", "Expand", "Refresh"}, source.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
                      ' Clicks the second command, Expand.
                      source.DropDownItems(1).PerformClick()
                      Dim link = DirectCast(Viewer(main).GetOnlineiLink(), OnlineiLink)
                      ' Only command 1 has its run count raised, so the click reached exactly the
                      ' command at the same index.
                      Assert.Equal({0, 1, 0}, Enumerable.Range(0, 3).Select(Function(i) DirectCast(link.get_Command(i), OnlineiLinkCommand).Runs))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Help_ContentsOpensHelp_AndAboutShowsTheViewersBox()
        RunReader(Sub(main)
                      ' Help has no assert. The test passes as long as neither Contents nor F1
                      ' leaves a modal window open for the guard to catch.
                      Click(main, "mnuHelp", "mnuHelpContents")
                      Press(main, Keys.F1)
                      Dim about = False
                      Answer("About Chart Reader 8", Sub(box)
                                                         about = True
                                                         box.Close()
                                                     End Sub)
                      Click(main, "mnuHelp", "mnuHelpAbout")
                      Assert.True(about)
                  End Sub)
    End Sub

    <Fact>
    Public Sub DigitKeys_SelectAddAndToggleGroups()
        Dim file = Chart("case.anb")
        RunReader(Sub(main)
                      ' The copied text names the selected groups, so each step can read back the
                      ' current selection.
                      Dim copied = Function()
                                       Click(main, "mnuEdit", "mnuEditCopy")
                                       Return Clipboard.GetText()
                                   End Function
                      Open(main, file)
                      ' A plain digit replaces the selection, so 1 followed by 2 leaves only group
                      ' 2.
                      Press(main, Keys.D1)
                      Press(main, Keys.D2)
                      Assert.Equal("Selection of case.anb (groups 2)", copied())
                      ' Shift with a digit adds that group to the selection.
                      Press(main, Keys.Shift Or Keys.D3)
                      Assert.Equal("Selection of case.anb (groups 2, 3)", copied())
                      ' Ctrl toggles a group, with or without Shift: Ctrl+2 drops group 2 and
                      ' Ctrl+Shift+5 adds group 5.
                      Press(main, Keys.Control Or Keys.D2)
                      Press(main, Keys.Control Or Keys.Shift Or Keys.D5)
                      Assert.Equal("Selection of case.anb (groups 3, 5)", copied())
                      ' Number-pad digits leave the selection unchanged.
                      Press(main, Keys.NumPad4)
                      Assert.Equal("Selection of case.anb (groups 3, 5)", copied())
                  End Sub)
    End Sub

    <Fact>
    Public Sub RegServerAndUnregServer_WriteAndRemoveTheComEntries()
        ' Mono stores the classes root under MONO_REGISTRY_PATH/ClassesRoot, with lowercased key
        ' names and the class identifier in braces.
        Dim server = Path.Combine(folder, "ClassesRoot/clsid/{" & ApplicationClsid.ToLowerInvariant() & "}")
        Dim progId = Path.Combine(folder, "ClassesRoot/chartreader.application.7")
        ' Registration runs in a separate process that exits on its own.
        Using register = StartExe(New Dictionary(Of String, String) From {{"MONO_REGISTRY_PATH", folder}}, "/REGSERVER")
            register.WaitForExit()
        End Using
        ' The server entry must hold the exe's own path.
        Assert.Contains(">" & GetType(i2.Notebook.ChartReader.MainForm).Assembly.Location & "<", IO.File.ReadAllText(Path.Combine(server, "localserver32/values.xml")))
        Assert.Contains("{" & ApplicationClsid & "}", IO.File.ReadAllText(Path.Combine(progId, "clsid/values.xml")))
        ' The switch is also accepted in lower case with a dash.
        Using unregister = StartExe(New Dictionary(Of String, String) From {{"MONO_REGISTRY_PATH", folder}}, "-unregserver")
            unregister.WaitForExit()
        End Using
        ' Unregistering removes both the class key and the ProgID key.
        Assert.False(Directory.Exists(server) OrElse Directory.Exists(progId))
    End Sub

    <Fact>
    Public Sub Automation_LoadsAChartIntoTheRunningWindow_WhichEndsWhenReleasedHidden()
        Dim file = Chart("automated.anb")
        RunReader(Sub(main)
                      Dim factory As IntPtr, created As Object = Nothing
                      ' Asks COM for the class object of the program already running in this
                      ' process, which the program registered at start.
                      Assert.Equal(0, CoGetClassObject(New Guid(ApplicationClsid), 4, IntPtr.Zero, GetType(i2.Notebook.ChartReader.IClassFactory).GUID, factory))
                      ' CreateInstance returns an Application object connected to the running main
                      ' window.
                      DirectCast(Marshal.GetObjectForIUnknown(factory), i2.Notebook.ChartReader.IClassFactory).CreateInstance(Nothing, Guid.Empty, created)
                      ' Releases the reference that CoGetClassObject returned, now that the
                      ' managed wrapper holds its own.
                      Marshal.Release(factory)
                      Dim reader = DirectCast(created, i2.Notebook.ChartReader.Application)
                      reader.LoadChart(file)
                      Assert.Equal("automated - i2 ChartReader 8", main.Text)
                      ' While an automation client holds the object, closing the window hides it
                      ' instead of disposing it.
                      main.Close()
                      Assert.False(main.IsDisposed OrElse reader.Visible)
                      ' Releasing the automation object ends the hidden window, so Main can
                      ' return.
                      reader.Dispose()
                      Assert.True(main.IsDisposed)
                  End Sub)
    End Sub
End Class

' Bridges the COM-facing Application and ApplicationFactory to the reader window (MainForm). On
' construction it reads machine-wide settings from the registry, then hands itself to the form.
' Application forwards Visible and LoadChart here. ApplicationFactory calls Terminate once no
' Application instances remain and the form is hidden. The help, caption and hourglass interfaces
' route help requests to HTML Help and progress messages to the form's status bar.
Imports Wfh = System.Windows.Forms.Application
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports Interop.i2ChartReader

<ClassInterface(ClassInterfaceType.None)> _
    <Guid("4D05D977-7A08-4D27-9AB9-1A05D89B19B8")> _
    <ComVisible(True)> _
    <ProgId("ChartReader.ApplicationInternal.7")> _
    Public Class ApplicationInternal : Implements Interop.i2ChartReader.IApplicationInternal, Interop.i2ChartReader.Ii2AppHelp, Interop.i2ChartReader.Ii2AppCaption, Interop.i2ChartReader.Ii2AppHourglass

#Region "Private data"
    Private m_visible As Boolean
    Private m_readerForm As MainForm
    Private m_helpFilePath As String
    ' Save the File Save and Print check here to avoid hitting the Registry
    Private m_saveVisibleRegistrySetting As Boolean = True
    Private m_printVisibleRegistrySetting As Boolean = True
    ''' <summary>
    ''' An empty value makes InitialiseHelpFilePath fall back to the executable's folder.
    ''' </summary>
    Private m_baseLocalisedFolder As String = ""
#End Region

#Region "Private Help File Declarations"

    ''' <summary>
    ''' These WinHelp-style command codes are translated by OpenHelpFile into the HTML Help codes
    ''' below.
    ''' </summary>
    Private Const HELP_CONTEXT As Integer = &H1
    Private Const HELP_FINDER As Integer = &HB

    Private Const HH_DISPLAY_TOPIC As Integer = 0
    Private Const HH_HELP_CONTEXT As Integer = 15

    Private Declare Auto Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpW" (ByVal hwnd As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpHelpFile As String, ByVal wCommand As Integer, ByVal dwData As Integer) As Integer

#End Region

#Region "Lifetime stuff"
    ''' <summary>
    ''' Registry settings are loaded before Initialise so the form sees populated setting properties
    ''' when it receives this object.
    ''' </summary>
    Private Sub New()
        MyBase.New()
        LoadRegistrySettings()
        Me.m_readerForm = New MainForm
        Me.m_readerForm.Initialise(Me)
    End Sub

    Friend Sub New(ByVal frmMain As MainForm)
        LoadRegistrySettings()
        Me.m_readerForm = frmMain
        Me.m_readerForm.Initialise(Me)
    End Sub

    Private Sub LoadRegistrySettings()
        Dim regMachine As RegistryKey = Nothing
        Dim regUser As RegistryKey = Nothing
        Try
            ' The key is opened read-only. If it is missing, every setting keeps its default.
            regMachine = Registry.LocalMachine.OpenSubKey(VIEWER_REGISTRY_KEY)
            If Not regMachine Is Nothing Then
                ' Save
                Try
                    ' Only a stored integer 1 gives True. A value of another type throws, and the
                    ' empty Catch keeps the default.
                    Me.m_saveVisibleRegistrySetting = DirectCast(regMachine.GetValue(FILE_SAVE_VISIBLE), Integer) = 1
                Catch
                End Try
                ' Print
                Try
                    Me.m_printVisibleRegistrySetting = DirectCast(regMachine.GetValue(FILE_PRINT_VISIBLE), Integer) = 1
                Catch
                End Try
                ' Localised Folder
                Try
                    Me.m_baseLocalisedFolder = DirectCast(regMachine.GetValue(BASE_LOCALISED_FOLDER), String)
                Catch
                End Try
                ' Help file path
                Me.HelpFilePath = Convert.ToString(regMachine.GetValue(VIEWER_MAIN_HELP_PATH_SUBKEY))
                ' Copy clipboard settings to user hive
                Try
                    ' The user key is opened writable. If it does not exist, regUser is Nothing
                    ' and SetValue throws. That exception reaches the outer Catch, so the
                    ' remaining copies are skipped, but the settings read above are kept.
                    regUser = Registry.CurrentUser.OpenSubKey(VIEWER_REGISTRY_KEY, True)
                    regUser.SetValue(VIEWER_CLIPBOARD_PICASBMP, regMachine.GetValue(VIEWER_CLIPBOARD_PICASBMP))
                    regUser.SetValue(VIEWER_CLIPBOARD_PICASMETA, regMachine.GetValue(VIEWER_CLIPBOARD_PICASMETA))
                    regUser.SetValue(VIEWER_CLIPBOARD_METASCREEN, regMachine.GetValue(VIEWER_CLIPBOARD_METASCREEN))
                    regUser.SetValue(VIEWER_CLIPBOARD_METAPRINTER, regMachine.GetValue(VIEWER_CLIPBOARD_METAPRINTER))
                Finally
                    If Not regUser Is Nothing Then
                        regUser.Close()
                    End If
                End Try

            End If
        Catch
        Finally
            ' The machine key is closed whether or not reading or copying failed.
            If Not regMachine Is Nothing Then
                regMachine.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Closing the form is how the process is ended once the factory decides no client still needs
    ''' it.
    ''' </summary>
    Friend Sub Terminate()
        If Not Me.m_readerForm Is Nothing Then
            Me.m_readerForm.Close()
        End If
    End Sub

#End Region

#Region " IhelpText methods "
    Private ReadOnly Property Caption() As String Implements Ii2AppCaption.Caption
        Get
            Return "Chart Reader 8"
        End Get
    End Property

    ''' <summary>
    ''' Only helpContextID is used. A value that cannot convert to Integer raises an exception,
    ''' which is reported through ExceptionHandler rather than returned to the COM caller.
    ''' </summary>
    Private Sub Help(Optional ByVal helpFile As Object = Nothing, Optional ByVal helpContextID As Object = Nothing, Optional ByVal helpstring As Object = Nothing) Implements Ii2AppHelp.Help
        Try
            OpenHelpFile(HELP_CONTEXT, helpContextID)
        Catch ex As Exception
            ExceptionHandler.Handle(ex)
        End Try
    End Sub
#End Region

#Region "implements Ii2AppHourglass"

    ''' <summary>
    ''' The hgId argument is ignored here and in SetMessage, so all hourglasses share one status
    ''' line, and ending any of them clears it.
    ''' </summary>
    Private Sub EndHourGlass(ByVal hgId As Integer) Implements Ii2AppHourglass.EndHourGlass
        If Not Me.m_readerForm Is Nothing Then
            Me.m_readerForm.StatusBarText = ""
        End If
    End Sub

    ''' <summary>
    ''' Progress values are ignored; only messages are shown.
    ''' </summary>
    Private Sub ProgressTick(ByVal hgId As Integer) Implements Ii2AppHourglass.ProgressTick
    End Sub

    Private Sub Refresh() Implements Ii2AppHourglass.Refresh
        'no op
    End Sub

    Private Sub SetMessage(ByVal hgId As Integer, ByVal message As String) Implements Ii2AppHourglass.SetMessage
        If Not Me.m_readerForm Is Nothing Then
            Me.m_readerForm.StatusBarText = message
        End If
    End Sub

    Private Sub SetProgress(ByVal hgId As Integer, ByVal progress As Integer) Implements Ii2AppHourglass.SetProgress
    End Sub

    ''' <summary>
    ''' The function has no Return, so the ID handed back is always 0.
    ''' </summary>
    Private Function StartHourGlass(ByVal message As String, ByVal progressMin As Integer, ByVal progressMax As Integer) As Integer Implements Ii2AppHourglass.StartHourGlass
        If Not Me.m_readerForm Is Nothing Then
            Me.m_readerForm.StatusBarText = message
        End If
    End Function

#End Region

#Region "methods accessible from within this assembly"

    ''' <summary>
    ''' For example, HELP_CONTEXT (1) becomes HH_HELP_CONTEXT (15) and HELP_FINDER (11) becomes
    ''' HH_DISPLAY_TOPIC (0). Other codes pass through unchanged.
    ''' </summary>
    Friend Sub OpenHelpFile(ByVal command As Integer, Optional ByVal data As Integer = 0)
        If command = HELP_CONTEXT Then
            command = HH_HELP_CONTEXT
        End If
        If command = HELP_FINDER Then
            command = HH_DISPLAY_TOPIC
        End If
        ' Without a form, help opens with no owner window.
        If Me.m_readerForm Is Nothing Then
            HtmlHelp(0, Me.HelpFilePath, command, data)
        Else
            HtmlHelp(Me.m_readerForm.Handle.ToInt32, Me.HelpFilePath, command, data)
        End If
    End Sub

    Friend Property HelpFilePath() As String
        Get
            ' The path is built lazily, on the first read that finds it empty.
            If Me.m_helpFilePath Is Nothing OrElse Me.m_helpFilePath.Length = 0 Then
                InitialiseHelpFilePath()
            End If
            Return Me.m_helpFilePath
        End Get
        Set(ByVal Value As String)
            Me.m_helpFilePath = Value
        End Set
    End Property

    Private Sub InitialiseHelpFilePath()
        ' If the registry setting enters a entry, this should be updated above too.
        If (Me.m_helpFilePath = "") Then
            ' For example, a base folder "D:\Loc" yields "D:\Loc\ChartReader.chm".
            If m_baseLocalisedFolder = "" Then
                Me.m_helpFilePath = System.IO.Path.Combine(Wfh.StartupPath, "ChartReader.chm")
            Else
                Me.m_helpFilePath = System.IO.Path.Combine(m_baseLocalisedFolder, "ChartReader.chm")
            End If
        End If
    End Sub

    'Opens the designated chart file.
    Friend Sub LoadChart(ByVal path As String)
        ' Requests arriving before a form exists are silently dropped.
        If Not Me.m_readerForm Is Nothing Then
            Me.m_readerForm.LoadChart(path)
        End If
    End Sub

    Friend Property Visible() As Boolean
        Get
            ' With no form, the application reports hidden, which lets InstanceTerminating
            ' proceed.
            If Me.m_readerForm Is Nothing Then
                Return False
            Else
                Return Me.m_readerForm.Visible
            End If
        End Get
        Set(ByVal value As Boolean)
            If Not Me.m_readerForm Is Nothing Then
                ' The form is assigned only when the state actually changes, avoiding a redundant
                ' show or hide.
                If value <> Me.m_readerForm.Visible Then
                    Me.m_readerForm.Visible = value
                End If
            End If
        End Set
    End Property

    Friend ReadOnly Property SaveVisibleRegistrySetting() As Boolean
        Get
            Return Me.m_saveVisibleRegistrySetting
        End Get
    End Property

    Friend ReadOnly Property PrintVisibleRegistrySetting() As Boolean
        Get
            Return Me.m_printVisibleRegistrySetting
        End Get
    End Property

#End Region

End Class

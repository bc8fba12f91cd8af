' Starts the chart reader desktop application as an STA process that can also serve COM clients as
' an out-of-process server. When the first argument is /REGSERVER or /UNREGSERVER, Main only
' writes or deletes the class's registry keys and exits. Otherwise it reads a locale, an embedding
' flag and a file name from the command line, initialises translation, and shows a splash screen.
' It then builds the main form wrapped in ApplicationInternal, publishes that wrapper through
' ApplicationFactory, and registers the factory as the class object. The registration cookie in
' m_hRegister links RegisterClassObject to UnRegisterClassObject, which the Finally block calls
' after the message loop ends or startup fails.
Option Strict On
Option Explicit On 

Imports System.Collections.Specialized
Imports Microsoft.Win32
Imports i2.AppCommon
Imports i2.Utilities
Imports System.Runtime.InteropServices
Imports System.Globalization
Imports System.Threading

Public Module Main

  ''' <summary>
  ''' Cookie written by CoRegisterClassObject; zero means nothing was registered, and
  ''' UnRegisterClassObject checks for that.
  ''' </summary>
  Private m_hRegister As Integer
  ''' <summary>
  ''' Set by the /Embedding switch; it suppresses the splash screen and the loading of a file named
  ''' on the command line.
  ''' </summary>
  Private m_embedding As Boolean
  Private m_wrappedApp As ApplicationInternal

  <DllImport("kernel32.dll", SetLastError:=True)> _
  Friend Function SetEnvironmentVariable(lpName As String, lpValue As String) As Boolean
  End Function

  <DllImport("ole32.dll")> _
  Private Function CoRegisterClassObject( _
     ByRef rclsid As Guid, _
     <MarshalAs(UnmanagedType.Interface)> ByVal pUnkn As IClassFactory, _
     ByVal dwClsContext As Integer, _
     ByVal flags As Integer, _
     ByRef lpdwRegister As Integer) _
     As Integer
  End Function

  <DllImport("ole32.dll")> _
  Private Function CoRevokeClassObject(ByVal dwRegister As Integer) As Integer
  End Function

#Region " Main entry point "

  <STAThread()> _
  Public Sub Main()
    ' Runs before anything else so the environment variable is already set for all later startup
    ' code in this process.
    SetupPersonality()

    'Get the list of command line arguments.
    Dim commandLineArgs As New StringCollection()
    commandLineArgs.AddRange(Environment.GetCommandLineArgs)
    If commandLineArgs.Count > 1 Then
      'Skip over program filename
      Dim firstRun As Boolean = True
      For Each arg As String In commandLineArgs
        If firstRun Then
          firstRun = False
          Continue For
        End If
      Next arg
    End If

    If commandLineArgs.Count > 1 Then
      ' Only the first argument after the program name is checked for registration switches; the
      ' comparison ignores case and accepts a slash or a dash prefix.
      If commandLineArgs.Item(1).ToUpper() = "/REGSERVER" Or commandLineArgs.Item(1).ToUpper() = "-REGSERVER" Then
        CreateCOMRegistryEntries()
        Exit Sub

      ElseIf commandLineArgs.Item(1).ToUpper() = "/UNREGSERVER" Or commandLineArgs.Item(1).ToUpper() = "-UNREGSERVER" Then
        RemoveCOMRegistryEntries()
        Exit Sub

      End If
    End If


    Dim splash As SplashForm = Nothing
    Try
      System.Windows.Forms.Application.EnableVisualStyles()
      System.Windows.Forms.Application.DoEvents()

      Dim locale As Integer
      Dim localeOverriden As Boolean = False
      Dim filename As String = ""
      Dim firstRun As Boolean = True
      For Each arg As String In commandLineArgs
        If firstRun Then
          firstRun = False
          Continue For
        End If
        ' The text after the two-character switch is read as a hex LCID, so "/X409" gives &H409 =
        ' 1033; a non-hex suffix makes CInt throw, and the outer Catch handles it.
        If arg.ToUpper.StartsWith("-X") Or arg.ToUpper.StartsWith("/X") Then
          locale = CInt("&H" & arg.Substring(2))
          localeOverriden = True
        ElseIf arg.ToUpper() = "/EMBEDDING" Or arg.ToUpper() = "-EMBEDDING" Then
          m_embedding = True
        ElseIf filename = "" Then
          filename = arg
        Else
          filename &= " " & arg
        End If
      Next

      filename = filename.Replace(Chr(34), "")

      If filename.Length > 0 Then
        filename = GetLongFilename(filename)
      End If

      If Not localeOverriden Then
        ' Without an /X switch, the locale comes from the current culture.
        locale = (CultureInfo.CurrentCulture.LCID)
      End If

      Translator.Instance.Initialise(locale) 'This just initialises the instance. Initialisations happens depending on whether we use language resource dlls or embedded resources.
      TranslationHelper.Translator = Translator.Instance 'This provides a connection between the utilities library's translate stub and the translator class

      If Not m_embedding Then
        splash = New SplashForm()
        splash.StartPosition = FormStartPosition.CenterScreen
        splash.WindowState = FormWindowState.Normal
        splash.Show()
        'Give the splash screen thread some headstart
        splash.Refresh()
      End If

      Dim initialForm As New MainForm()
      initialForm.Locale = locale

      ' The wrapper is stored in the factory before RegisterClassObject runs, so COM clients that
      ' connect through the factory reach this instance.
      m_wrappedApp = New ApplicationInternal(initialForm)
      ApplicationFactory.Instance.AppInternal = m_wrappedApp

      'Must close splash screen before application's main form can appear.
      If Not splash Is Nothing Then splash.Close()

      m_wrappedApp.Visible = True

      ' Under embedding, no file is opened here and the COM client drives the application.
      If Not m_embedding Then
        If filename.Length > 0 Then
          m_wrappedApp.LoadChart(filename)
        End If
      End If
      RegisterClassObject()

      System.Windows.Forms.Application.Run(initialForm)

    Catch ex As Exception
      ExceptionHandler.Handle(ex)
      If Not splash Is Nothing Then splash.Close()
      If m_wrappedApp IsNot Nothing Then m_wrappedApp.Terminate()
    Finally
      ' Also runs on a normal exit, so the class object is revoked once Application.Run returns.
      UnRegisterClassObject()
    End Try

  End Sub

#End Region


#Region " The SetupPersonality needs to be run first"

  Private Sub SetupPersonality()
    SetEnvironmentVariable("I2PERSONALITY", "3")
  End Sub

#End Region

#Region " Long filenames "

  Private Function GetLongFilename(ByVal original As String) As String
    Try
      ' The file name is used as a search pattern, so the match comes back as the name stored on
      ' disk, which expands a short 8.3 name. If there is no match or the path is invalid, the
      ' input is returned unchanged.
      Dim filenames() As String = IO.Directory.GetFiles(IO.Path.GetDirectoryName(original), IO.Path.GetFileName(original))
      If Not filenames Is Nothing AndAlso filenames.Length > 0 Then
        Return filenames(0)
      End If
    Catch ex As Exception
      'Ignore the error - probably paths are wrong
    End Try

    Return original
  End Function

#End Region

#Region " COM Interop "

  Private Sub RegisterClassObject()
    Dim CLSID_Autobex = New Guid("70028BD7-9618-41FB-8D1F-CA62967826BB")

    Dim result As Integer
    ' The context and flag values are passed as raw integers. A nonzero HRESULT only triggers the
    ' debug assertion, and m_hRegister keeps whatever value the call wrote.
    result = CoRegisterClassObject( _
        CLSID_Autobex, _
        ApplicationFactory.Instance, _
        4, _
        2, _
        m_hRegister)

    Debug.Assert(result = 0, "result: " & result)

  End Sub

  Private Sub UnRegisterClassObject()
    ' Skips revocation when registration never happened, for example when startup threw before
    ' RegisterClassObject ran.
    If m_hRegister <> 0 Then
      Dim result As Integer = CoRevokeClassObject(m_hRegister)
      Debug.Assert(result = 0, "result: " & result)
    End If
  End Sub

  Private Sub CreateCOMRegistryEntries()
      Dim clsid As String = "{70028BD7-9618-41FB-8D1F-CA62967826BB}"

      Dim coClsKey As RegistryKey = Nothing
      Try
          Dim clsidsKey As RegistryKey = Nothing
          ' Any error while reading the CLSID list leaves coClsKey as Nothing, so the creation
          ' branch below runs.
          Try
              clsidsKey = Registry.ClassesRoot.OpenSubKey("CLSID")
              If Array.IndexOf(clsidsKey.GetSubKeyNames(), clsid) >= 0 Then
                  coClsKey = clsidsKey.OpenSubKey("{70028BD7-9618-41FB-8D1F-CA62967826BB}", True)
              End If
          Catch
          Finally
              If (Not clsidsKey Is Nothing) Then clsidsKey.Close()
          End Try

          ' The description and the ProgID mapping are written only when the CLSID key is missing.
          ' An existing key is reopened writable and left otherwise unchanged.
          If coClsKey Is Nothing Then

              Dim clsIDKey As String = "CLSID\{70028BD7-9618-41FB-8D1F-CA62967826BB}"
              coClsKey = Registry.ClassesRoot.CreateSubKey(clsIDKey)
              coClsKey.SetValue("", "i2 Chart Reader Application 8")

              Dim progIdKey As RegistryKey = Nothing
              Dim progIdClsidKey As RegistryKey = Nothing
              Try
                  progIdKey = Registry.ClassesRoot.CreateSubKey("ChartReader.Application.7")
                  progIdKey.SetValue("", "i2 Chart Reader Application 8")

                  progIdClsidKey = progIdKey.CreateSubKey("CLSID")
                  progIdClsidKey.SetValue("", clsid)
                  progIdClsidKey.Close()

                  progIdKey.Close()
              Finally
                  If (Not progIdKey Is Nothing) Then progIdKey.Close()
                  If (Not progIdClsidKey Is Nothing) Then progIdClsidKey.Close()
              End Try
          End If

          ' Each in-process server or handler subkey is deleted in its own Try, so one that is
          ' missing does not stop the others. This leaves LocalServer32 as the server entry
          ' written here.
          Try
              coClsKey.DeleteSubKeyTree("InprocServer")
          Catch
          End Try

          Try
              coClsKey.DeleteSubKeyTree("InprocHandler")
          Catch
          End Try

          Try
              coClsKey.DeleteSubKeyTree("InprocServer32")
          Catch
          End Try

          Try
              coClsKey.DeleteSubKeyTree("InprocHandler32")
          Catch
          End Try

          Dim coClsServerKey As RegistryKey = Nothing
          Try
              coClsServerKey = coClsKey.CreateSubKey("LocalServer32")
              ' The entry points to the running executable's path, so running /REGSERVER again
              ' from a new location updates it.
              coClsServerKey.SetValue("", System.Windows.Forms.Application.ExecutablePath())
          Finally
              If (Not coClsServerKey Is Nothing) Then coClsServerKey.Close()
          End Try
      Finally
          If (Not coClsKey Is Nothing) Then coClsKey.Close()
      End Try
  End Sub

  Private Sub RemoveCOMRegistryEntries()
    Try
      ' Each deletion is wrapped on its own, so a missing key does not stop removal of the other;
      ' failures are silently ignored.
      Registry.ClassesRoot.DeleteSubKeyTree("CLSID\{70028BD7-9618-41FB-8D1F-CA62967826BB}")
    Catch
    End Try

    Try
      Registry.ClassesRoot.DeleteSubKeyTree("ChartReader.Application.7")
    Catch
    End Try
  End Sub

#End Region

End Module

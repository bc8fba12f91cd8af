Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.Xml.XPath
Imports System.Xml.Xsl

Imports Microsoft.Win32

Imports Interop.cyriRo
Imports Interop.i2NotebookConnector
Imports Interop.PlginLib

Imports i2.Notebook.Internal.MessageBoxHelper
Imports i2.Notebook.Support
Imports i2.Notebook.Support.Win32


<System.Runtime.InteropServices.Guid("29C44F96-28D6-4C95-8DEF-A666763F5B70")> _
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Runtime.InteropServices.ClassInterface(ClassInterfaceType.None)> _
<System.Runtime.InteropServices.ProgId("XmlImprt.CXmlImporter.7")> _
Partial Public NotInheritable Class CXmlImporter
    Inherits Support.Plugin
    Implements _
        LNXmlImporter, Ii2ApplicationScope, Ii2AuthorDescription, _
        Ii2ChartScope, Ii2CommandUI, Ii2Component, Ii2ConnectorScope, _
        Ii2LocaleScope, Ii2NamedClass, Ii2Options, Ii2SyncCommand, _
        Ii2ImporterFile

#Region " Class Data "

    ' Window class of Analyst's Notebook application.
    Private Const windowClass As String = "Analyst's Notebook 7 Window Class"

    ''' <summary>
    ''' Help file name; CallHelpOn joins it to m_baseFolder, so the file must sit in the plugin's
    ''' install folder for the popup to show.
    ''' </summary>
    Private Const contextHelpFile As String = "anbcs.hlp"

    ' Default COM-style exception code.
    Private Const ErrorHResult As Integer = -2147352567

    ' Default state of XML transform.
    Private Const DefaultTransformEnabled As Boolean = False

    ' Default state of automatic layout.
    Private Const DefaultUseLayout As Boolean = False

    ''' <summary>
    ''' Default for the new-chart option. The constructor copies it into m_persistedData, and
    ''' ReadProperties may later overwrite it. DoCommand reads it when deciding whether imported
    ''' items are copied back into the original chart.
    ''' </summary>
    Private Const DefaultUseNewChart As Boolean = False

    ' Default location of ANB schema file.
    Private Const DefaultSchemaFileName As String = "XML\Schema\Analyst's Notebook 7.xsd"

    ' Default location of ANB transformed schema file.
    Private Const DefaultEnhancedSchemaFileName As String = "XML\Schema\Analyst's Notebook 7 Transformed.xsd"

    ' Default location of ANB enhanced transform file.
    Private Const DefaultEnhancedTransformFileName As String = "XML\Schema\Map ANB7 To ANB7 Transformed.xsl"

    ''' <summary>
    ''' Class identifier passed to the connector's FindOrCreateComponent when automatic layout is
    ''' enabled. The component it returns must implement Ii2SyncCommand, Ii2ChartScope and
    ''' Ii2IncrementalLayout, because DoCommand and DoLayout cast it to each of these.
    ''' </summary>
    Private Const PeacockLayoutGuidString As String = "{29C44E9A-28D6-4C95-8DEF-A666763F5B70}"

    ''' <summary>
    ''' Default for the second validation step. When the persisted value is True, Import() also
    ''' checks the input against the transformed schema after the standard schema check passes.
    ''' </summary>
    Private Const DefaultEnhancedValidation As Boolean = False

    ' Current Analyst's Notebook application object.
    Private m_app As LNApplication

    ' Current Analyst's Notebook chart object.
    Private m_chart As LNChart

    ' Analyst's Notebook connector object.
    Private m_connector As LNConnector

    ' Peacock layout object.
    Private m_peacock As Ii2SyncCommand

    ' Runtime helper object.
    Private m_helper As Ci2VBHelper7

    ' Folder where the plugin is installed.
    Private m_baseFolder As String

#Region " Information strings "

    ' The following strings are placed here for one reason.  If any of these
    ' strings are inlined, Visual Studio and other tools that extract inlined
    ' strings from code for purposes of localization will erroneously extract
    ' these strings thereby confusing localizers and wasting their time
    ' verifying that these strings need to be localized.  Placing all these
    ' strings in class data prevents Visual Studio and other tools from making
    ' this error. :-)

    ' The text that appears in the Tools menu of the Analyst's Notebook.
    Private m_menuText As String

    ' The text that appears in the tooltip of the toolbar button.
    Private m_toolTipText As String

    ' The text that appears in the status line of the Analyst's Notebook.
    Private m_statusText As String

    ' The plugin's user-visible name or caption.
    Private m_caption As String

    ' The "Applying transforms..." message.
    Private m_applyingXslMsg As String

    ' The "Unexpected error occurred while importing." message.
    Private m_errorMsg As String

    ' The "Import failed." message.
    Private m_failMsg As String

    ' The "Importing XML to chart..." message.
    Private m_importingXmlMsg As String

    ' The "Unable to layout imported items." message.
    Private m_layoutMsg As String

    ' The "Import completed successfully." message.
    Private m_successMsg As String

#End Region ' Information strings

    ' Dynamic data to persist to the Registry between Analyst's Notebook sessions.
    Private m_persistedData As PersistedData

    ' Log for XML schema validation errors.
    Private m_schemaErrors As StringBuilder

    ''' <summary>
    ''' Set through Ii2ImporterFile.OpenFile. When it is not empty, DoCommand copies it into
    ''' LastXmlFileName before opening the dialog, so the dialog opens on that file instead of the
    ''' last one used. It starts empty so the persisted file name is used by default.
    ''' </summary>
    Private m_importerOpenFile As String = String.Empty


#End Region ' Class Data

    ' Constructor.
    Public Sub New()
        ' The base constructor runs first. After it, every persisted option is set to a default,
        ' so the property getters work even if ReadProperties is never called.
        MyBase.New()

        'This must be here to prevent exceptions when reading properties
        'but we will potentially be saving the state of the plugin in an 
        'exit condition
        m_persistedData = New PersistedData()
        ' The Catch only rethrows, so a failure here, such as the helper object failing to create,
        ' reaches the COM caller unchanged.
        Try
            ' Stays True until ReadProperties replaces it with the value stored from an earlier
            ' session.
            m_persistedData.IsFirstRun = True

            ' Reset the import options to their default values.
            m_persistedData.TransformEnabled = DefaultTransformEnabled
            m_persistedData.UseLayout = DefaultUseLayout
            m_persistedData.UseNewChart = DefaultUseNewChart
            m_persistedData.EnhancedValidation = DefaultEnhancedValidation

            ' Reset the recently used "xml" file.
            m_persistedData.LastXmlFileName = String.Empty

            ' Reset the recently used "xsl" file.
            m_persistedData.LastXslFileName = String.Empty

            ' Reset persisted data to defaults.
            m_persistedData.DesktopLocation = New Drawing.Point(32, 32)

            ' Initialize runtime helper object.
            m_helper = New Ci2VBHelper7Class
            ' The install folder reported by the helper. It is used for the context help file and
            ' as the second place to look for the schema and transform files, so m_helper must be
            ' created before this line.
            m_baseFolder = m_helper.Options.BaseFolder


            ' Initialize information strings.

            m_menuText = "Import XM&L..."
            ' These strings are handed to the host through the Ii2CommandUI properties and to the
            ' message boxes shown by DoCommand and DoLayout.
            m_toolTipText = "Import XML"
            m_statusText = "Import data from an XML file"
            m_caption = "Import XML"
            m_applyingXslMsg = "Applying transforms..."
            m_errorMsg = "Unexpected error occurred while importing."
            m_failMsg = "Import failed."
            m_importingXmlMsg = "Importing XML to chart..."
            m_layoutMsg = "Unable to layout imported items."
            m_successMsg = "Import completed successfully."

        Catch ex As Exception
            ' A bare Throw rethrows the same exception with its original stack trace.
            Throw
        End Try
    End Sub

#Region " Registration "

    ' This function is called when this assembly is registered for use
    ' from COM-based applications.
    <ComRegisterFunction()> _
    Private Shared Sub RegisterFunction(ByVal t As Type)
        ' Get the CLSID subkey.
        Dim k As RegistryKey = Registry.ClassesRoot.OpenSubKey( _
            "CLSID\" + t.GUID.ToString("B"), True)

        ' Declared outside the Try so the Finally can close it even when OpenSubKey or
        ' CreateSubKey fails partway.
        Dim catid As RegistryKey = Nothing
        ' OpenSubKey returns Nothing when the CLSID key does not exist yet. In that case the
        ' method does nothing: no default value is written and no category keys are added.
        If k IsNot Nothing Then
            ' Specify what this assembly provides in its implemented categories
            ' key.
            k.SetValue(String.Empty, My.Resources.XMLImporterStrings.UntranslatedComponentName)
            ' The Finally closes the category key and the CLSID key even if a CreateSubKey call
            ' throws, so no registry handle stays open.
            Try
                catid = k.OpenSubKey("Implemented Categories", True)
                ' Create a subkey for CATID_LNComponent.
                Dim subkey As RegistryKey = catid.CreateSubKey("{29C44DB4-28D6-4C95-8DEF-A666763F5B70}")
                ' Each subkey is closed at once because only its existence matters; nothing is
                ' written under it.
                subkey.Close()

                ' Create a subkey for CATID_LNAuthorDescription.
                subkey = catid.CreateSubKey("{29C44DBD-28D6-4C95-8DEF-A666763F5B70}")
                subkey.Close()

                ' Create a subkey for CATID_LNSyncCommand.
                subkey = catid.CreateSubKey("{29C44DBE-28D6-4C95-8DEF-A666763F5B70}")
                subkey.Close()

                ' Create a subkey for CATID_LNConnectorScope.
                subkey = catid.CreateSubKey("{29C44FB1-28D6-4C95-8DEF-A666763F5B70}")
                subkey.Close()
            Finally
                ' catid is Nothing when the "Implemented Categories" key is missing. In that case
                ' the first CreateSubKey call fails and the Finally still has to skip closing it.
                If catid IsNot Nothing Then
                    catid.Close()
                End If
                k.Close()
            End Try
        End If
    End Sub

    ' This function is called when this assembly is unregistered for use
    ' from COM-based applications.
    <ComUnregisterFunction()> _
    Private Shared Sub UnregisterFunction(ByVal t As Type)
        Try
            ' Removes the whole CLSID key, including the category subkeys added by
            ' RegisterFunction, in one call.
            Registry.ClassesRoot.DeleteSubKeyTree("CLSID\" + t.GUID.ToString("B"))
        Catch e As ArgumentException
            ' Ignore the exception.  This occurs if the CLSID
            ' subkey already does not exist.
        End Try
    End Sub

#End Region ' Registration

#Region " ISupportPersist "

    ' Read component properties.
    Protected Overrides Sub ReadProperties(ByVal info As SerializationInfo)
        ' The key names must match those written by WriteProperties exactly.
        ' SerializationInfo.GetBoolean, GetInt32 and GetString throw a SerializationException when
        ' a key is absent, so adding a new key here without writing it there breaks loading.
        m_persistedData.IsFirstRun = info.GetBoolean("IsFirstRun")

        ' Value of XML transform.
        m_persistedData.TransformEnabled = info.GetBoolean("TransformEnabled")

        ' Value of automatic layout.
        m_persistedData.UseLayout = info.GetBoolean("UseLayout")

        ' Value of new chart option.
        m_persistedData.UseNewChart = info.GetBoolean("UseNewChart")

        ' Last XML main dialog location.
        Dim xMainPoint As Integer = info.GetInt32("MainPointX")
        Dim yMainPoint As Integer = info.GetInt32("MainPointY")
        ' The dialog position is stored as two separate integers and rebuilt into a Point. For
        ' example, MainPointX 32 and MainPointY 32 give the constructor's default position (32,
        ' 32).
        m_persistedData.DesktopLocation = New Drawing.Point(xMainPoint, yMainPoint)

        ' Last XML file opened.
        m_persistedData.LastXmlFileName = info.GetString("LastXmlFileName")

        ' Last XSL file selected.
        m_persistedData.LastXslFileName = info.GetString("LastXslFileName")

        ' Validation step during import.
        m_persistedData.EnhancedValidation = info.GetBoolean("EnhancedValidation")
    End Sub

    ' Write component properties.
    Protected Overrides Sub WriteProperties(ByVal info As SerializationInfo)
        ' Writes the same nine keys that ReadProperties reads, with the location split into X and
        ' Y. The two methods must stay in step whenever a persisted option is added or renamed.
        info.AddValue("IsFirstRun", m_persistedData.IsFirstRun)

        ' Value of XML transform.
        info.AddValue("TransformEnabled", m_persistedData.TransformEnabled)

        ' Value of automatic layout.
        info.AddValue("UseLayout", m_persistedData.UseLayout)

        ' Value of new chart layout.
        info.AddValue("UseNewChart", m_persistedData.UseNewChart)

        ' Last XML dialog point.
        info.AddValue("MainPointX", m_persistedData.DesktopLocation.X)
        ' Paired with MainPointX; ReadProperties combines the two back into DesktopLocation.
        info.AddValue("MainPointY", m_persistedData.DesktopLocation.Y)

        ' Last XML file opened.
        info.AddValue("LastXmlFileName", m_persistedData.LastXmlFileName)

        ' Last XSL file selected.
        info.AddValue("LastXslFileName", m_persistedData.LastXslFileName)

        ' Current XML validation
        info.AddValue("EnhancedValidation", m_persistedData.EnhancedValidation)
    End Sub

#End Region ' ISupportPersist

#Region " Implementation of Ii2AuthorDescription "

    ''' <summary>
    ''' Builds the encrypted string by turning each integer in the table into one UTF-16 character,
    ''' in order. It always returns True.
    ''' </summary>
    Private Function GetAuthorDescription(ByRef description As String, ByRef encrypted As String) As Boolean _
        Implements Ii2AuthorDescription.GetAuthorDescription

        ' Each value is passed to Convert.ToChar, which throws OverflowException for anything
        ' outside 0 to 65535, so every entry must stay in that range.
        Dim bytes As Integer() = New Integer() {60490, 23771, 64726, 11482, _
            48346, 48347, 11482, 27866, 31963, 52442, 56542, 56538, 48346, _
            7387, 31963, 60634, 56538, 36059, 31962, 56542, 23771, 60639, _
            52446, 23770, 37852, 28515, 36076, 140}

        ' Capacity is set to the number of characters that will be appended, so the builder never
        ' has to grow.
        Dim sb As New StringBuilder(bytes.Length)
        For i As Integer = 0 To bytes.Length - 1
            sb.Append(Convert.ToChar(bytes(i)))
        Next i
        encrypted = sb.ToString()

        ' Description of the Component
        description = "Component authored by i2"

        ' Callers always receive True; both ByRef outputs are always assigned before this point.
        Return True
    End Function

#End Region ' Implementation of Ii2AuthorDescription

#Region " Implementation of Ii2ChartScope "

    ''' <summary>
    ''' When chart is Nothing, both branches leave m_chart as Nothing, because DirectCast of Nothing
    ''' gives Nothing. A non-Nothing object that is not an LNChart raises InvalidCastException.
    ''' </summary>
    Private Sub SetChart(ByVal chart As Object) Implements Ii2ChartScope.SetChart
        If chart Is Nothing AndAlso Not m_chart Is Nothing Then
            m_chart = Nothing
        Else
            m_chart = DirectCast(chart, LNChart)
        End If
    End Sub

#End Region ' Implementation of Ii2ChartScope

#Region " Implementation of Ii2CommandUI "

    ''' <summary>
    ''' If no top-level window has the host's window class, FindWindow returns zero and the request
    ''' is silently ignored.
    ''' </summary>
    Private Sub CallHelpOn() Implements Ii2CommandUI.CallHelpOn
        ' Find the window for the Analyst's Notebook application.
        Dim ptr As IntPtr = Win32.User32.FindWindow(windowClass, Nothing)
        If Not ptr.Equals(IntPtr.Zero) Then
            ' HandleRef keeps this object reachable until the unmanaged calls below have returned.
            Dim hwnd As New HandleRef(Me, ptr)

            ' Reset the Analyst's Notebook cursor.
            Win32.User32.SendWindowMessage(hwnd, Win32.WindowMessage.CancelMode, IntPtr.Zero, IntPtr.Zero)

            ' Display the context-sensitive help window.
            Win32.User32.WinHelp(hwnd, Path.Combine(m_baseFolder, contextHelpFile), Win32.WinHelpCommand.ContextPopup, New IntPtr(4999))
        End If
    End Sub

    ''' <summary>
    ''' The ampersand in the menu text marks the keyboard accelerator letter shown in the Tools
    ''' menu.
    ''' </summary>
    Private ReadOnly Property MenuText() As String Implements Ii2CommandUI.MenuText
        Get
            Return m_menuText
        End Get
    End Property

    ''' <summary>
    ''' No command image is supplied; both picture properties return Nothing.
    ''' </summary>
    Private ReadOnly Property Picture() As stdole.IPicture Implements _
        Ii2CommandUI.Picture
        Get
            Return Nothing
        End Get
    End Property

    Private ReadOnly Property PictureDisp() As stdole.StdPicture Implements _
        Ii2CommandUI.PictureDisp
        Get
            Return Nothing
        End Get
    End Property

    Private ReadOnly Property StatusText() As String Implements Ii2CommandUI.StatusText
        Get
            Return m_statusText
        End Get
    End Property

    Private ReadOnly Property TooltipText() As String Implements Ii2CommandUI.TooltipText
        Get
            Return m_toolTipText
        End Get
    End Property

#End Region ' Implementation of Ii2CommandUI

#Region " Implementation of Ii2Component "

    ''' <summary>
    ''' The same resource string that RegisterFunction writes as the CLSID key's default value.
    ''' </summary>
    Private ReadOnly Property Name() As String Implements Ii2Component.Name
        Get
            Return My.Resources.XMLImporterStrings.UntranslatedComponentName
        End Get
    End Property

#End Region ' Implementation of Ii2Component

#Region " Implementation of Ii2ConnectorScope "

    ''' <summary>
    ''' Follows the same rule as SetChart: Nothing clears the field, and any other object must be an
    ''' LNConnector or the cast throws.
    ''' </summary>
    Private Sub SetConnector(ByVal connector As Object) Implements Ii2ConnectorScope.SetConnector
        If connector Is Nothing AndAlso Not m_connector Is Nothing Then
            m_connector = Nothing
        Else
            m_connector = DirectCast(connector, LNConnector)
        End If
    End Sub

#End Region ' Implementation of Ii2ConnectorScope

#Region " Implementation of Ii2NamedClass "

    ''' <summary>
    ''' Must match the ProgId attribute on the class, so the host can map this name back to the
    ''' registered COM class.
    ''' </summary>
    Private ReadOnly Property ClassName() As String Implements _
        Ii2NamedClass.ClassName
        Get
            Return "XmlImprt.CXmlImporter.7"
        End Get
    End Property

#End Region ' Implementation of Ii2NamedClass

#Region " Implementation of Ii2Options "

    ''' <summary>
    ''' Nothing needs refreshing: the import options are read from m_persistedData each time
    ''' DoCommand runs.
    ''' </summary>
    Private Sub OnOptionsChanged() Implements Ii2Options.OnOptionsChanged
    End Sub

#End Region ' Implementation of Ii2Options

#Region " Implementation of Ii2SyncCommand "

    ''' <summary>
    ''' Shows the import dialog, stores the chosen options, imports into the current chart or a new
    ''' chart, optionally lays out the new items, copies items back when a new chart was used, then
    ''' fits the view and reports the result. If the dialog is cancelled, nothing is imported and no
    ''' message appears.
    ''' </summary>
    Private Sub DoCommand() Implements Ii2SyncCommand.DoCommand
        ' Stays empty when the dialog is cancelled; the result message is only shown when result
        ' is True.
        Dim statusMsg As String = ""
        Dim icon As MessageBoxIcon
        Dim result As Boolean

        'file was passed in
        If Not String.IsNullOrEmpty(m_importerOpenFile) Then
            ' A file supplied by the host overrides the remembered file, and the new name persists
            ' for later sessions.
            m_persistedData.LastXmlFileName = m_importerOpenFile

        End If

        'Set up the importer form
        Dim dialog As New ImporterForm( _
            m_persistedData.LastXmlFileName, _
            m_persistedData.LastXslFileName, _
            m_helper, _
            m_app, _
            m_persistedData)
        ' The check boxes are seeded from persisted data before ShowDialog, so the dialog opens
        ' with the previous session's choices.
        With dialog
            .chkAutoLayout.Checked = m_persistedData.UseLayout
            .chkApplyConversion.Checked = m_persistedData.TransformEnabled
            .chkNewChart.Checked = m_persistedData.UseNewChart
            .chkValidation.Checked = m_persistedData.EnhancedValidation
            .ShowDialog()

            ' result gates every later step: the import, the fit-to-view and the final message box
            ' all run only when OK was chosen.
            result = (.DialogResult = DialogResult.OK)

            'If OK clicked, persist options not saved by the form (e.g. auto layout).
            'Note that most options are saved dynamically as the user changes them.
            If result Then
                ' These values are copied only after OK, so a cancelled dialog leaves these
                ' settings as they were, apart from the stylesheet name cleared below.
                m_persistedData.UseLayout = .chkAutoLayout.Checked
                m_persistedData.TransformEnabled = .chkApplyConversion.Checked
                m_persistedData.LastXslFileName = .XslFileName
                m_persistedData.UseNewChart = .chkNewChart.Checked
                m_persistedData.LastXmlFileName = .XmlFileName
                m_persistedData.EnhancedValidation = .chkValidation.Checked
            Else
                ' Reset the recently used "xsl" file.
                m_persistedData.LastXslFileName = String.Empty
            End If
            ' The dialog position is saved whether the user pressed OK or cancelled.
            m_persistedData.DesktopLocation = .DesktopLocation

        End With
        'destroy the form
        dialog.Dispose()
        ' Clearing the reference after Dispose, together with DoEvents below, lets the closed
        ' dialog leave the screen before the import, which can take a long time.
        dialog = Nothing

        'allow the form to go
        Application.DoEvents()

        'Begin import
        Dim str As String
        Dim args() As Object
        ' Any exception in the import, layout or copy-back steps is turned into a warning message
        ' in the Catch blocks. The Finally then shows that message.
        Try
            If result Then
                'Check whether the import needs a chart of its own
                Dim chartItems As LNChartItemIterator = m_chart.ChartItems(0, 0)
                chartItems.MoveFirst()

                Dim chartEmpty As Boolean
                ' AndAlso binds tighter than OrElse, so the flag is Not((AtLast AndAlso Not
                ' UseNewChart) OrElse m_app Is Nothing). With AtLast True and UseNewChart False it
                ' is False, and the import goes into the current chart. With AtLast False, or
                ' UseNewChart True, and an application present, it is True and a new chart is
                ' added. Despite its name, the flag is True when a new chart is used.
                chartEmpty = Not (chartItems.AtLast AndAlso Not m_persistedData.UseNewChart OrElse m_app Is Nothing)

                ' Releases the iterator before a new chart may be added.
                chartItems = Nothing
                ' When True, a blank chart is added. The later steps use m_chart as the import
                ' target and, when copying back, close it as the temporary document.
                If chartEmpty Then
                    'Create a hidden new document
                    m_app.Charts.Add("")
                    'give the main window a chance to update
                    Application.DoEvents()
                End If

                ' The item tick of the last saved checkpoint is recorded before importing.
                ' DoLayout passes it to the layout component as FirstChartItemId, so only items
                ' added after this point are laid out.
                Dim startId As Integer = m_chart.GetChartCheckpoint(ChartCheckpointType.blnLastSavedCheckpoint).ChartItemTick

                'Import into the chart
                Import()

                ' The layout component is looked up only when layout is enabled. A failing cast
                ' here is caught by the general Catch below and reported as an unexpected error.
                ' DoLayout handles its own failures.
                If m_persistedData.UseLayout Then
                    m_peacock = DirectCast(m_connector.FindOrCreateComponent(PeacockLayoutGuidString), Ii2SyncCommand)
                    ' The True argument asks for incremental layout, starting from the checkpoint
                    ' recorded above.
                    DoLayout(startId, True)
                End If

                'for a new document we have to copy the items over
                If Not m_persistedData.UseNewChart AndAlso chartEmpty Then
                    'deselect all (as native clipboard does not deal with selected items well)
                    m_chart.Commands.CallCommand(12056)
                    'copy native data from the new document
                    Dim source As LNChartDataSource = DirectCast(m_chart, LNChartDataSource)
                    ' The native data handle is kept as an Integer and freed with
                    ' Marshal.FreeHGlobal in the Finally below, after the paste has used it.
                    Dim handle As Integer = source.CopyNativeData(0, 0, False)
                    'close the temp document
                    m_app.Charts.CloseChart(m_chart, ChartCloseOption.blnChartCloseDoNotSave)

                    ' The Finally frees the native data and closes the undo command even if the
                    ' paste fails.
                    Try
                        ' Any undo command still being built is ended first, so the paste forms
                        ' its own undo step, labelled with the tooltip text.
                        If m_chart.UndoEngine.CommandBuilding Then
                            m_chart.UndoEngine.EndUndoableCommand()
                        End If
                        'paste the native data back into the main document, which triggers the undoer
                        m_chart.UndoEngine.BeginUndoableCommand(m_toolTipText)
                        ' Re-cast from m_chart after the temporary chart is closed, because the
                        ' paste must target the chart that is now current.
                        source = DirectCast(m_chart, LNChartDataSource)
                        source.PasteNativeData(0, 0, handle)
                    Finally
                        'clean up
                        Marshal.FreeHGlobal(New IntPtr(handle))
                        source = Nothing
                        ' Ends the undo command opened above, so the pasted items can be undone as
                        ' a single step.
                        If m_chart.UndoEngine.CommandBuilding Then
                            m_chart.UndoEngine.EndUndoableCommand()
                        End If
                    End Try
                End If

                'Show success message
                statusMsg = m_successMsg
                ' Only reached when the import, layout and copy-back all complete without an
                ' exception.
                icon = MessageBoxIcon.Information
            End If

        Catch ex As XmlException
            ' Raised when the input file is not well-formed. IntlFormat fills the two %S markers
            ' in order with the file name and the parser message; \n marks the line breaks.
            With m_helper.Translator
                str = "%S\nThe file does not contain well-formed XML.\n%S"
                args = New Object() {m_persistedData.LastXmlFileName, ex.Message}
                'Show exception message
                statusMsg = .IntlFormat(str, args)
                icon = MessageBoxIcon.Warning
            End With

        Catch ex As XmlSchemaException
            ' Raised by Import() when schema validation fails. Its message already names the log
            ' file that holds the detailed errors.
            With m_helper.Translator
                str = "%S\nThe file does not conform to the XML schema.\n%S"
                args = New Object() {m_persistedData.LastXmlFileName, ex.Message}
                'Show exception message
                statusMsg = .IntlFormat(str, args)
                icon = MessageBoxIcon.Warning
            End With

        Catch ex As Exception
            'Show unexpected error message
            statusMsg = m_errorMsg + vbCrLf & vbCrLf & ex.Message
            ' Any other failure is shown as the generic error text followed by the exception
            ' message.
            icon = MessageBoxIcon.Warning

        Finally
            ' Runs for both success and failure once the dialog was accepted, so the user always
            ' sees a result message in that case.
            If result Then
                ' FitView handles a missing chart and its own errors internally, so it cannot
                ' replace the message prepared above.
                FitView()

                'in case the fit causes more native data dumps
                If Not m_chart Is Nothing Then
                    'force the UI into shape after a long import
                    '(otherwise the wizard appears over the main window)
                    m_chart.ForceRedraw()
                End If
                ' Wraps the host's main window handle, so the message box is owned by and centred
                ' on the host rather than appearing behind it.
                Dim progress As New Win32Window(New IntPtr(m_helper.Application.HWnd))
                Show(progress, statusMsg, m_caption, MessageBoxButtons.OK, icon)
                progress = Nothing
            End If
        End Try
    End Sub

#End Region ' Implementation of Ii2SyncCommand

#Region " Implementation of Ii2ImporterFile "
    ''' <summary>
    ''' Lets the host pass in a file to import. DoCommand reads this value each time it runs, so the
    ''' value stays in effect until the host sets it again.
    ''' </summary>
    Private Property OpenFile() As String Implements Ii2ImporterFile.OpenFile
        Get
            Return m_importerOpenFile
        End Get
        Set(ByVal value As String)
            m_importerOpenFile = value
        End Set
    End Property
#End Region

#Region " Private Helper Methods "

#Region " Validation Methods "

    ' Validation event handle.
    Private Sub ValidationEventHandle(ByVal sender As Object, ByVal args As ValidationEventArgs)
        ' Does nothing when m_schemaErrors is Nothing. Callers set it to Nothing right after
        ' writing a log, so events raised after that are not recorded.
        If m_schemaErrors Is Nothing Then
            Exit Sub
        End If
        With m_schemaErrors
            ' A line break goes before every entry except the first. Two errors give "msg1
            ' (Line:3, Position:7)" on one line and "msg2 (Line:9, Position:2)" on the next.
            If .Length > 0 Then
                .Append(vbCrLf)
            End If
            .Append(args.Message)
            .Append(" (Line:")
            ' Validation events carry an XmlSchemaException, whose line and position point into
            ' the document being read.
            .Append(args.Exception.LineNumber.ToString())
            .Append(", Position:")
            .Append(args.Exception.LinePosition.ToString())
            ' The source is added only when the reader knows a location, which is the case for
            ' file-based input.
            If Not String.IsNullOrEmpty(args.Exception.SourceUri) Then
                .Append(", SourceUri:")
                .Append(args.Exception.SourceUri)
            End If
            .Append(")")
        End With
    End Sub

    ' Test for XML validity.
    Private Function CheckXMLValid(ByVal inputStream As Stream, ByVal schemaPath As String) As Boolean
        ' All three overloads wrap their input in an XmlTextReader and pass it to
        ' CheckXMLReaderValid, which does the work and resets the error log.
        Dim xtr As New XmlTextReader(inputStream)
        Return CheckXMLReaderValid(xtr, schemaPath)
    End Function

    ' Test for XML validity.
    Private Function CheckXMLValid(ByVal inputReader As TextReader, ByVal schemaPath As String) As Boolean
        Dim xtr As New XmlTextReader(inputReader)
        Return CheckXMLReaderValid(xtr, schemaPath)
    End Function

    ' Test for XML validity.
    Private Function CheckXMLValid(ByVal inputFile As String, ByVal schemaPath As String) As Boolean
        Dim xtr As New XmlTextReader(inputFile)
        Return CheckXMLReaderValid(xtr, schemaPath)
    End Function

    ' Test for XML validity.
    Private Function CheckXMLReaderValid(ByVal inputReader As XmlTextReader, ByVal schemaPath As String) As Boolean
        ' Define objects for FileStream, XMLValidatingReder.
        Dim validatorSettings As XmlReaderSettings = Nothing
        Dim validatingReader As XmlReader = Nothing

        ' Throw an exception if the requested file is Nothing.
        If inputReader Is Nothing Then
            ' Only reachable through a direct call with Nothing; the wrapper overloads always pass
            ' a new reader.
            Throw New ArgumentNullException("inputStream", "Argument cannot be null.")
        End If
        ' Do not resolve external entities.
        inputReader.XmlResolver = Nothing
        ' A fresh log is created on every call. Callers read it after a False result to write the
        ' .log file or to build an exception message.
        m_schemaErrors = New StringBuilder()

        Try
            validatorSettings = New XmlReaderSettings
            With validatorSettings
                ' Loads and compiles the schema from the given path. A missing or invalid schema
                ' file throws here, before any input is read.
                .Schemas.Add(String.Empty, schemaPath)
                ' Together with the handler added below, validation errors are collected through
                ' ValidationEventHandle instead of being thrown. Malformed XML still raises
                ' XmlException from Read.
                .ValidationType = ValidationType.Schema
            End With

            ' Set the validation event handler.
            AddHandler validatorSettings.ValidationEventHandler, AddressOf Me.ValidationEventHandle

            ' Create the XmlReader
            validatingReader = XmlReader.Create(inputReader, validatorSettings)

            ' Read the file.
            With validatingReader
                ' Reading to the end is what drives validation; the content itself is discarded.
                Do While .Read()

                Loop
            End With

        Finally
            ' Close the XmlReader
            If validatingReader IsNot Nothing Then
                ' The Finally closes the reader and detaches the handler even when Read throws, so
                ' a failed run does not leave this object subscribed.
                validatingReader.Close()
            End If

            ' Remove the event handler.
            RemoveHandler validatorSettings.ValidationEventHandler, AddressOf Me.ValidationEventHandle
        End Try
        ' The document counts as valid only when the handler logged no message at all.
        Return (m_schemaErrors.Length = 0)
    End Function

    ' Test for XML validity.
    Private Function EnhancedCheckXMLValid(ByVal inputStream As Stream, ByVal schemaPath As String, ByVal transformPath As String) As Boolean
        ' The Enhanced overloads wrap the input the same way and pass it, with a stylesheet path,
        ' to CheckXMLReaderValidEnhanced.
        Dim xtr As New XmlTextReader(inputStream)
        Return CheckXMLReaderValidEnhanced(xtr, schemaPath, transformPath)
    End Function

    ' Test for XML validity.
    Private Function EnhancedCheckXMLValid(ByVal inputReader As TextReader, ByVal schemaPath As String, ByVal transformPath As String) As Boolean
        Dim xtr As New XmlTextReader(inputReader)
        Return CheckXMLReaderValidEnhanced(xtr, schemaPath, transformPath)
    End Function

    ' Test for XML validity.
    Private Function EnhancedCheckXMLValid(ByVal inputFile As String, ByVal schemaPath As String, ByVal transformPath As String) As Boolean
        Dim xtr As New XmlTextReader(inputFile)
        Return CheckXMLReaderValidEnhanced(xtr, schemaPath, transformPath)
    End Function

    ' Test for XML validity.
    Private Function CheckXMLReaderValidEnhanced(ByVal inputReader As XmlTextReader, ByVal schemaPath As String, ByVal transformPath As String) As Boolean
        ' Runs the input through the enhancement stylesheet into a temporary Unicode file, then
        ' validates that file against the enhanced schema with CheckXMLValid. Any exception during
        ' the transform or the check is swallowed and reported as False.
        Dim wasValid As Boolean
        Dim xmlWriterTemp As XmlTextWriter = Nothing
        Dim inputFileTemp As String
        Dim xslt As XslCompiledTransform
        Dim xmlResolver As XmlUrlResolver
        ' GetTempFileName creates an empty file with a unique name; the transform output
        ' overwrites it.
        inputFileTemp = Path.GetTempFileName()
        xslt = New XslCompiledTransform()
        xmlResolver = New XmlUrlResolver()
        ' Stays False unless the validation of the transformed file runs and passes.
        wasValid = False
        Try
            ' Do not resolve external entities.
            inputReader.XmlResolver = Nothing

            xmlWriterTemp = New XmlTextWriter(inputFileTemp, New UnicodeEncoding())
            xmlWriterTemp.Formatting = Formatting.Indented
            ' The resolver uses the current user's credentials when the stylesheet imports or
            ' includes files from a network location.
            xmlResolver.Credentials = CredentialCache.DefaultCredentials
            xslt.Load(transformPath, New XsltSettings(), xmlResolver)
            ' The output written here is what gets validated, not the original input.
            xslt.Transform(inputReader, xmlWriterTemp)
            ' Both the input reader and the writer are closed before validating, so the temporary
            ' file is fully written and no longer locked.
            inputReader.Close()
            xmlWriterTemp.Close()
            xmlWriterTemp = Nothing
            ' Replaces m_schemaErrors with the log from validating the transformed document.
            wasValid = CheckXMLValid(inputFileTemp, schemaPath)
        Catch ex As Exception
            If xmlWriterTemp IsNot Nothing Then
                xmlWriterTemp.Close()
            End If
            If inputReader IsNot Nothing Then
                inputReader.Close()
            End If
        Finally
            ' The temporary file is deleted only when the check passes. When it fails, the file is
            ' kept, and the line and position values in the logged messages refer to this
            ' transformed copy rather than to the original input.
            If (File.Exists(inputFileTemp)) Then
                If wasValid Then
                    File.Delete(inputFileTemp)
                End If
            End If
        End Try
        Return wasValid
    End Function

#End Region ' Validation Methods

#Region " XML to Chart Import Methods "

    ''' <summary>
    ''' Dialog-driven import of LastXmlFileName. It optionally applies the chosen stylesheets,
    ''' validates against the standard schema and optionally the enhanced schema, then reads the
    ''' document into the chart in two passes. Validation failures are written to a .log file and
    ''' raised as XmlSchemaException.
    ''' </summary>
    Private Sub Import()
        'Create an xml chart reader object
        Dim xmlChartReader As New XmlChartReader(m_helper)
        ' The log sits next to the input with a .log extension; for example, C:\data\in.xml gives
        ' C:\data\in.log.
        Dim logFile As String = Path.ChangeExtension(m_persistedData.LastXmlFileName, ".log")

        'We may not have permission to write to the directory        
        Dim fs As FileStream = Nothing
        ' Creating and deleting the log file tests whether the input's folder is writable, without
        ' leaving a file behind.
        Try
            'This forces the file (and the directory) to be created...
            fs = New FileStream(logFile, FileMode.Create)
            ' The file is closed before deleting it, because File.Delete fails on an open file.
            fs.Close()
            'We don't want to leave anything behind that we may not use..
            'Besides, this will change the last-write-time of the file.
            File.Delete(logFile)
        Catch ex As Exception
            'We don't have permission to write in this directory
            logFile = Path.Combine(Path.GetTempPath(), Path.GetFileName(logFile))
            ' On failure, the log is moved to the temp folder under the same file name, for
            ' example %TEMP%\in.log.
            If fs IsNot Nothing Then
                fs.Close()
            End If

        End Try

        Dim reader As XmlReader = Nothing
        Dim transformedStream As MemoryStream = Nothing
        Dim inputStream As Stream = Nothing
        Dim trs As XmlTextReader = Nothing
        Dim readerSettings As XmlReaderSettings = Nothing
        Dim sw As StreamWriter = Nothing

        Try
            'perform the transformation if necessary
            If m_persistedData.TransformEnabled Then
                ' The transform result is kept in memory and copied into a new stream for each
                ' later read, so the stylesheets run only once per import.
                transformedStream = Transform()
            End If
            ' A separate copy is made because the readers that consume inputStream close it.
            If m_persistedData.TransformEnabled Then
                inputStream = New MemoryStream()
                transformedStream.WriteTo(inputStream)
            Else
                ' The file is opened without sharing, so other processes cannot write to it while
                ' it is validated.
                inputStream = New FileStream(m_persistedData.LastXmlFileName, FileMode.Open, FileAccess.Read, FileShare.None)
            End If

            ' Reset to the start because WriteTo leaves the copy positioned at its end.
            inputStream.Position = 0
            If Not CheckXMLValid(inputStream, GetSchemaLocation()) Then
                Dim logMsg As String
                If m_schemaErrors IsNot Nothing Then
                    Try
                        ' False overwrites any log left from an earlier import of the same file.
                        sw = New StreamWriter(logFile, False, Encoding.Unicode)
                        m_schemaErrors.Append(vbCrLf)
                        m_schemaErrors.Append("--- END OF LOG (Standard Schema) ---")
                        sw.Write(m_schemaErrors.ToString())
                        ' Setting the log to Nothing after writing it stops further validation
                        ' events from adding to a log that has already been saved.
                        m_schemaErrors = Nothing
                    Finally
                        If sw IsNot Nothing Then
                            sw.Close()
                        End If
                    End Try
                    With m_helper.Translator
                        ' IntlFormat replaces %S with the log file path. The resulting exception
                        ' is shown by DoCommand's XmlSchemaException handler.
                        logMsg = "Importer errors have been reported to %S"
                        'Throw exception if transformed data fails validation 
                        Throw New XmlSchemaException( _
                            .IntlFormat(logMsg, New Object() {logFile}))
                    End With
                End If
            End If
            'perform an enhanced check for more business-rule specific validation
            If m_persistedData.EnhancedValidation Then
                ' A new stream is needed because the standard check closed the previous one.
                If m_persistedData.TransformEnabled Then
                    inputStream = New MemoryStream()
                    transformedStream.WriteTo(inputStream)
                Else
                    inputStream = New FileStream(m_persistedData.LastXmlFileName, FileMode.Open, FileAccess.Read, FileShare.None)
                End If

                inputStream.Position = 0
                ' Uses the enhanced schema and transform found by the same three-folder search as
                ' the standard schema.
                If Not EnhancedCheckXMLValid(inputStream, GetEnhancedSchemaLocation(), GetEnhancedTransformLocation()) Then
                    Dim logMsg As String
                    If m_schemaErrors IsNot Nothing Then
                        Try
                            ' The second argument is TransformEnabled, so the log is appended to
                            ' when a transform is in use and overwritten otherwise.
                            sw = New StreamWriter(logFile, m_persistedData.TransformEnabled, Encoding.Unicode)
                            m_schemaErrors.Append(vbCrLf)
                            m_schemaErrors.Append("--- END OF LOG (Enhanced Schema) ---")
                            sw.Write(m_schemaErrors.ToString())
                            m_schemaErrors = Nothing
                        Finally
                            If sw IsNot Nothing Then
                                sw.Close()
                            End If
                        End Try
                        With m_helper.Translator
                            logMsg = "Importer errors have been reported to %S"
                            'Throw exception if transformed data fails validation 
                            Throw New XmlSchemaException( _
                                .IntlFormat(logMsg, New Object() {logFile}))
                        End With
                    End If
                End If
            End If
            'Emit the template and ends
            If m_persistedData.TransformEnabled Then
                inputStream = New MemoryStream()
                transformedStream.WriteTo(inputStream)
            Else
                ' Without a transform, the file is loaded and re-serialised as Unicode with no XML
                ' declaration, the same form the readers get when a transform is used.
                inputStream = MemoryStreamFromFile(m_persistedData.LastXmlFileName)
            End If

            Try
                ' MemoryStreamFromFile returns its stream positioned at the end, so it must be
                ' rewound before reading.
                inputStream.Position = 0
                trs = New XmlTextReader(inputStream)
                ' With no resolver, external references in the document are not fetched.
                trs.XmlResolver = Nothing
                readerSettings = New XmlReaderSettings()
                reader = XmlReader.Create(trs, readerSettings)
                ' The first of two passes over the same content. TemplateAndEnds always runs
                ' before LinksAndPalettes, and both use the same XmlChartReader instance.
                xmlChartReader.ReadDocument(m_chart, m_app, reader, ReaderPassType.TemplateAndEnds, Path.ChangeExtension(m_persistedData.LastXmlFileName, ".log"))
            Finally
                If reader IsNot Nothing Then
                    reader.Close()
                End If
            End Try

            'Emit the links and palettes
            If m_persistedData.TransformEnabled Then
                ' The second pass gets a fresh copy because the first pass's reader closed its
                ' input.
                inputStream = New MemoryStream()
                transformedStream.WriteTo(inputStream)
            Else
                inputStream = MemoryStreamFromFile(m_persistedData.LastXmlFileName)
            End If

            Try
                inputStream.Position = 0
                trs = New XmlTextReader(inputStream)
                trs.XmlResolver = Nothing
                readerSettings = New XmlReaderSettings()
                reader = XmlReader.Create(trs, readerSettings)
                'This is the main import, create a log...
                xmlChartReader.ReadDocument(m_chart, m_app, reader, ReaderPassType.LinksAndPalettes, Path.ChangeExtension(m_persistedData.LastXmlFileName, ".log"))
            Finally
                If reader IsNot Nothing Then
                    reader.Close()
                End If
            End Try


        Finally
            ' Closes the shared transform result and the last input stream, whether the import
            ' succeeded or threw.
            If transformedStream IsNot Nothing Then
                transformedStream.Close()
            End If
            If (inputStream IsNot Nothing) Then
                inputStream.Close()
            End If
            'Cleanup streams
            reader = Nothing
            transformedStream = Nothing
            inputStream = Nothing
            readerSettings = Nothing
            xmlChartReader = Nothing
            trs = Nothing
            readerSettings = Nothing
            sw = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Loads the file into an XmlDocument with no resolver, so external entities are not fetched.
    ''' Malformed content throws XmlException here.
    ''' </summary>
    Private Function MemoryStreamFromFile(ByVal fileName As String) As MemoryStream
        Dim xdoc As XmlDocument = New XmlDocument
        ' Do not resolve external entities.
        xdoc.XmlResolver = Nothing
        xdoc.Load(fileName)
        Return MemoryStreamFromDocument(xdoc)
    End Function

    ''' <summary>
    ''' The returned stream is left positioned at its end; every caller rewinds it or calls ToArray.
    ''' </summary>
    Private Function MemoryStreamFromDocument(ByVal xdoc As XmlDocument) As MemoryStream
        Dim inputStream As New MemoryStream
        'Make sure Xml file is converted to unicode.
        Dim XmlSettings As XmlWriterSettings = New XmlWriterSettings()
        XmlSettings.Encoding = System.Text.Encoding.Unicode
        XmlSettings.Indent = True
        ' The XML declaration is omitted, so the Unicode bytes are not paired with a declaration
        ' that could name a different encoding.
        XmlSettings.OmitXmlDeclaration = True

        ' Disposing the writer flushes it into the stream. XmlWriterSettings.CloseOutput defaults
        ' to False, so the MemoryStream stays open and can be returned.
        Using writer As XmlWriter = XmlWriter.Create(inputStream, XmlSettings)
            xdoc.WriteContentTo(writer)
        End Using
        Return inputStream
    End Function
    ''' <summary>
    ''' Detects a file's encoding from its byte-order mark. It reads up to 8192 bytes and returns
    ''' the first encoding in Encoding.GetEncodings() order whose non-empty preamble matches the
    ''' start of the file. It returns Nothing when nothing matches or the file cannot be read.
    ''' </summary>
    Private Function GetFileEncoding(ByVal fileName As String) As System.Text.Encoding
        Dim fileStream As FileStream = Nothing
        Dim foundAMatch As Boolean = False
        Dim useEncoding As Encoding = Nothing

        Try
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            ' VB array bounds are inclusive, so this buffer has 8193 elements, and at most 8192
            ' are filled.
            Dim preamble(8192) As Byte
            Dim bytesToCheck As Integer = fileStream.Read(preamble, 0, 8192)
            fileStream.Seek(0, SeekOrigin.Begin)
            For Each encodInfo As EncodingInfo In Encoding.GetEncodings()
                Dim currentpreamble() As Byte = encodInfo.GetEncoding().GetPreamble()
                'only check encodings whose preamble is shorter than the data read
                If currentpreamble.Length > 0 AndAlso bytesToCheck > currentpreamble.Length Then
                    foundAMatch = True
                    For i As Integer = 0 To currentpreamble.Length - 1
                        If currentpreamble(i) <> preamble(i) Then
                            foundAMatch = False
                            Exit For
                        End If
                    Next
                    ' The search stops at the first match, so when one preamble begins with
                    ' another, the encoding listed earlier by GetEncodings wins.
                    If foundAMatch Then
                        useEncoding = encodInfo.GetEncoding()
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            'Ignore the exception.
        Finally
            If fileStream IsNot Nothing Then
                fileStream.Close()
            End If
        End Try

        Return useEncoding
    End Function

    ' Import a specified XML file into the current chart.
    Private Sub Import(ByVal inputFile As String)
        ' Throw an exception if the requested file is Nothing.
        If inputFile Is Nothing Then
            ' Both checks run before any parsing. Nothing raises ArgumentNullException and ""
            ' raises ArgumentException.
            Throw New ArgumentNullException("inputFile", "Argument cannot be null.")
        End If

        If inputFile.Length = 0 Then
            Throw New ArgumentException("Argument cannot be zero-length.", "inputFile")
        End If


        ' Create an xml chart reader object.
        Dim xmlChartReader As XmlChartReader
        xmlChartReader = New XmlChartReader(m_helper)

        Dim trs As XmlTextReader
        Dim readerSettings As XmlReaderSettings
        Dim reader As XmlReader = Nothing
        Dim logFile As String
        Dim sw As StreamWriter

        ' Validates the file on disk directly. On failure, the errors go to a .log file next to
        ' the input and an XmlSchemaException names that log.
        If Not CheckXMLValid(inputFile, GetSchemaLocation()) Then
            If m_schemaErrors IsNot Nothing Then
                sw = Nothing
                logFile = Path.ChangeExtension(inputFile, ".log")
                Try
                    sw = New StreamWriter(logFile, False, Encoding.Unicode)
                    m_schemaErrors.Append(vbCrLf)
                    m_schemaErrors.Append("--- END OF LOG (Standard Schema) ---")
                    sw.Write(m_schemaErrors.ToString())
                    m_schemaErrors = Nothing
                Finally
                    If sw IsNot Nothing Then
                        sw.Close()
                    End If
                End Try
                With m_helper.Translator
                    Dim logMsg As String = "The file does not conform to standard XML schema." + vbCrLf _
                        + "Importer errors have been reported to %S"
                    Throw New XmlSchemaException( _
                        .IntlFormat(logMsg, New Object() {logFile}))
                End With
            End If
        End If
        ' The same two-pass read as Import(), but without a transform, enhanced validation or a
        ' log path for the chart reader.
        Dim inputStream As MemoryStream
        Try
            ' The file is loaded and re-serialised again for each pass, because each pass's reader
            ' consumes its stream.
            inputStream = MemoryStreamFromFile(inputFile)
            inputStream.Position = 0
            trs = New XmlTextReader(inputStream)
            trs.XmlResolver = Nothing
            readerSettings = New XmlReaderSettings()
            reader = XmlReader.Create(trs, readerSettings)
            ' An empty log path is passed, so this pass is given no log file.
            xmlChartReader.ReadDocument(m_chart, m_app, reader, ReaderPassType.TemplateAndEnds, String.Empty)
        Finally
            If reader IsNot Nothing Then
                reader.Close()
            End If
        End Try

        Try
            inputStream = MemoryStreamFromFile(inputFile)
            inputStream.Position = 0
            trs = New XmlTextReader(inputStream)
            trs.XmlResolver = Nothing
            readerSettings = New XmlReaderSettings()
            reader = XmlReader.Create(trs, readerSettings)
            xmlChartReader.ReadDocument(m_chart, m_app, reader, ReaderPassType.LinksAndPalettes, String.Empty)
        Finally
            If reader IsNot Nothing Then
                reader.Close()
            End If
        End Try

    End Sub

    ' Import XML read from a stream into the current chart.
    Private Sub Import(ByVal inputStream As Stream)
        ' Loads the stream fully into a document first, so malformed input fails here with
        ' XmlException before the chart is touched.
        If inputStream Is Nothing Then
            Throw New ArgumentNullException("inputStream", "Argument cannot be null.")
        End If
        Dim xdoc As New XmlDocument
        ' Do not resolve external entities.
        xdoc.XmlResolver = Nothing
        xdoc.Load(inputStream)
        ImportDocument(xdoc)
    End Sub

    ' Import XML text into the current chart.
    Private Sub Import(ByVal inputReader As TextReader)
        ' The TextReader path follows the same steps as Import(Stream) and ends in ImportDocument.
        If inputReader Is Nothing Then
            Throw New ArgumentNullException("inputReader", "Argument cannot be null.")
        End If
        Dim xdoc As New XmlDocument
        ' Do not resolve external entities.
        xdoc.XmlResolver = Nothing
        xdoc.Load(inputReader)
        ImportDocument(xdoc)
    End Sub

    ' Import an XML document that has no file into the current chart, as Import(String) does.
    Private Sub ImportDocument(ByVal xdoc As XmlDocument)
        ' The document is serialised once into a byte array. Validation and each reader pass get
        ' their own MemoryStream over the same bytes.
        Dim data As Byte() = MemoryStreamFromDocument(xdoc).ToArray()

        ' With no file to log beside, the collected errors are placed directly in the exception
        ' message.
        If Not CheckXMLValid(New MemoryStream(data), GetSchemaLocation()) Then
            With m_helper.Translator
                Throw New XmlSchemaException(.Translate("The file does not conform to standard XML schema.") _
                    + vbCrLf + m_schemaErrors.ToString())
            End With
        End If

        Dim xmlChartReader As New XmlChartReader(m_helper)
        ' The passes always run in this order, TemplateAndEnds then LinksAndPalettes, with one
        ' shared XmlChartReader.
        For Each pass As ReaderPassType In New ReaderPassType() {ReaderPassType.TemplateAndEnds, ReaderPassType.LinksAndPalettes}
            Dim trs As New XmlTextReader(New MemoryStream(data))
            trs.XmlResolver = Nothing
            Dim reader As XmlReader = XmlReader.Create(trs, New XmlReaderSettings())
            Try
                xmlChartReader.ReadDocument(m_chart, m_app, reader, pass, String.Empty)
            Finally
                ' Closed in a Finally, so a failing pass does not leave its reader open.
                reader.Close()
            End Try
        Next
    End Sub

#End Region ' XML to Chart Import Methods

#Region " Transformation Methods "

    ' Transform the current XML.
    Private Function Transform() As MemoryStream
        ' Stays Nothing when no stylesheet is selected, so callers receive Nothing rather than an
        ' empty stream.
        Dim textStream As MemoryStream = Nothing
        If m_persistedData.LastXslFileName IsNot Nothing AndAlso m_persistedData.LastXslFileName.Length > 0 Then
            Dim xslt As New XslCompiledTransform()
            Dim xmlResolver As New XmlUrlResolver()

            ' The hourglass is always ended in the Finally below.
            Dim progress As Ci2VBHourGlass7 = m_helper.Application.StartHourGlass(m_applyingXslMsg)
            Dim resultStream As MemoryStream
            Dim passStream As MemoryStream
            Dim xtr As XmlTextReader
            Dim xtwSettings As XmlWriterSettings
            Dim xtw As XmlWriter

            ' Several stylesheets can be chained, separated by semicolons. "a.xsl; b.xsl" runs
            ' a.xsl on the XML file, then b.xsl on a.xsl's output, trimming the space.
            Dim arrLastXslFileNames() As String = m_persistedData.LastXslFileName.Split(New Char() {";"c})

            resultStream = New MemoryStream()
            xtwSettings = New XmlWriterSettings()
            xtwSettings.Encoding = Encoding.Unicode
            xtwSettings.Indent = True

            Try
                ' Set credentials to default to process transformation.
                xmlResolver.Credentials = CredentialCache.DefaultCredentials

                ' Only the first stylesheet reads the original file; each later one reads the
                ' previous output through passStream.
                xtr = New XmlTextReader(m_persistedData.LastXmlFileName)
                xtr.XmlResolver = Nothing

                'Modified to process all selected transform files
                For transformCounter As Integer = 0 To arrLastXslFileNames.Length - 1
                    ' The buffer is emptied before each stylesheet writes, so earlier output is
                    ' not mixed in. The previous output has already been copied to passStream.
                    resultStream.SetLength(0)
                    xtw = XmlWriter.Create(resultStream, xtwSettings)
                    xslt.Load(arrLastXslFileNames(transformCounter).Trim(), New XsltSettings(), xmlResolver)
                    ' The resolver is also passed to Transform, so document() calls inside the
                    ' stylesheet can load files.
                    xslt.Transform(xtr, Nothing, xtw, xmlResolver)
                    ' Flushes buffered output into resultStream before its bytes are copied.
                    xtw.Flush()

                    ' The copy lets the next stylesheet read this output while resultStream is
                    ' cleared and reused.
                    passStream = New MemoryStream()
                    resultStream.WriteTo(passStream)
                    passStream.Position = 0
                    xtr = New XmlTextReader(passStream)
                    xtr.XmlResolver = Nothing
                Next

            Finally
                ' The result is copied into textStream and rewound to position 0 for the caller.
                progress.EndHourGlass()
                If resultStream IsNot Nothing Then
                    textStream = New MemoryStream()
                    resultStream.WriteTo(textStream)
                    textStream.Position = 0
                End If
                If xtw IsNot Nothing Then
                    xtw.Close()
                End If
            End Try

        End If

        Return textStream

    End Function


    ' Transform the specified XPath document using the stylesheet XPath document.
    Private Sub Transform(ByVal input As XPathNavigator, ByVal stylesheet As XPathNavigator, ByVal outputFile As String)
        ' Writes the transform output to the named file as Unicode and always closes the writer.
        ' Nothing or "" is rejected before the file is opened.
        If outputFile Is Nothing Then
            Throw New ArgumentNullException("outputFile", "Argument cannot be null.")
        End If
        If outputFile.Length = 0 Then
            Throw New ArgumentException("Argument cannot be zero-length.", "outputFile")
        End If
        Dim xtw As New XmlTextWriter(outputFile, Encoding.Unicode)
        Try
            Transform(input, stylesheet, xtw)
        Finally
            If xtw IsNot Nothing Then
                xtw.Close()
            End If
        End Try
    End Sub

    ' Transform the specified XPath document using the stylesheet XPath document.
    Private Sub Transform(ByVal input As XPathNavigator, ByVal stylesheet As XPathNavigator, ByVal output As Stream)
        ' The three navigator overloads differ only in their output target; each one checks all
        ' three arguments and loads the stylesheet fresh.
        If input Is Nothing Then
            Throw New ArgumentNullException("input", "Argument cannot be null.")
        End If
        If stylesheet Is Nothing Then
            Throw New ArgumentNullException("stylesheet", "Argument cannot be null.")
        End If
        If output Is Nothing Then
            Throw New ArgumentNullException("output", "Argument cannot be null.")
        End If
        Dim xslt As New XslCompiledTransform()
        Dim xmlResolver As New XmlUrlResolver()

        Dim xmlReader As XmlReader
        Dim xmlTransform As XmlReader

        ' ReadSubtree gives XmlReaders over the navigators' content, which XslCompiledTransform
        ' accepts.
        xmlReader = input.ReadSubtree()
        xmlTransform = stylesheet.ReadSubtree()

        ' Set credentials to default to process transformation.
        xmlResolver.Credentials = CredentialCache.DefaultCredentials
        ' The resolver with default credentials is used only while loading the stylesheet and its
        ' imports.
        xslt.Load(xmlTransform, New XsltSettings(), xmlResolver)
        xslt.Transform(xmlReader, Nothing, output)

    End Sub

    ' Transform the specified XPath document using the stylesheet XPath document.
    Private Sub Transform(ByVal input As XPathNavigator, ByVal stylesheet As XPathNavigator, ByVal output As TextWriter)
        ' Same steps as the Stream overload, writing text to the given TextWriter.
        If input Is Nothing Then
            Throw New ArgumentNullException("input", "Argument cannot be null.")
        End If
        If stylesheet Is Nothing Then
            Throw New ArgumentNullException("stylesheet", "Argument cannot be null.")
        End If
        If output Is Nothing Then
            Throw New ArgumentNullException("output", "Argument cannot be null.")
        End If
        Dim xslt As New XslCompiledTransform()
        Dim xmlResolver As New XmlUrlResolver()

        'these start life as XPathNavigators, and then we convert them
        'to xmlReaders
        Dim xmlReader As XmlReader
        Dim xmlTransform As XmlReader

        xmlReader = input.ReadSubtree()
        xmlTransform = stylesheet.ReadSubtree()

        ' Set credentials to default to process transformation.
        xmlResolver.Credentials = CredentialCache.DefaultCredentials
        xslt.Load(xmlTransform, New XsltSettings(), xmlResolver)
        xslt.Transform(xmlReader, Nothing, output)

    End Sub

    ' Transform the specified XPath document using the stylesheet XPath document.
    Private Sub Transform(ByVal input As XPathNavigator, ByVal stylesheet As XPathNavigator, ByVal output As XmlWriter)
        ' Same steps as the Stream overload, writing into the caller's XmlWriter, which this
        ' method does not close.
        If input Is Nothing Then
            Throw New ArgumentNullException("input", "Argument cannot be null.")
        End If
        If stylesheet Is Nothing Then
            Throw New ArgumentNullException("stylesheet", "Argument cannot be null.")
        End If
        If output Is Nothing Then
            Throw New ArgumentNullException("output", "Argument cannot be null.")
        End If
        Dim xslt As New XslCompiledTransform()
        Dim xmlResolver As New XmlUrlResolver()

        Dim xmlReader As XmlReader
        Dim xmlTransform As XmlReader

        xmlReader = input.ReadSubtree()
        xmlTransform = stylesheet.ReadSubtree()

        ' Set credentials to default to process transformation.
        xmlResolver.Credentials = CredentialCache.DefaultCredentials
        xslt.Load(xmlTransform, New XsltSettings(), xmlResolver)
        xslt.Transform(xmlReader, Nothing, output)

    End Sub

#End Region ' Transformation Methods

#End Region ' Helper Methods

#Region " Public Methods "

    ''' <summary>
    ''' COM entry point for importing XML without the dialog. The Select chooses the source by
    ''' variant type: a byte array, a stream-like COM object, or a string holding either a file path
    ''' or XML text. Failures are rethrown as COMException with ErrorHResult.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Import(ByVal XmlInput As Object) Implements LNXmlImporter.Import

        Dim statusMsg As String
        Dim icon As MessageBoxIcon

        ' Ensure that we have a chart.
        If m_chart Is Nothing Then
            ' Checked first, so a call made without a chart fails before the input is examined.
            Throw New COMException(m_helper.Translator.Translate("No current chart."), ErrorHResult)
        End If

        If XmlInput Is Nothing Then
            Throw New COMException(m_helper.Translator.Translate("No input parameter specified."), ErrorHResult)
        End If

        ' Clear the status message.
        statusMsg = String.Empty
        icon = MessageBoxIcon.None
        ' VarType identifies the kind of variant. A Byte() reports vbArray Or vbByte, 8192 Or 17 =
        ' 8209, which matches the first Case.
        Select Case VarType(XmlInput)
            Case vbArray Or vbByte
                ' Get the XML from the memory stream.
                Dim ms As MemoryStream = New MemoryStream()
                Try
                    Dim result As Byte()
                    ' Array.CopyTo copies the elements into a new Byte() of the same length, which
                    ' is then written into the MemoryStream.
                    Dim arr As Array = DirectCast(XmlInput, Array)
                    ReDim result(arr.Length - 1)
                    arr.CopyTo(result, 0)
                    arr = Nothing
                    With ms
                        .Write(result, 0, result.Length)
                        .Position = 0
                    End With


                    ' Import the XML data.
                    Import(ms)

                Catch ex As XmlSchemaException
                    ' Schema errors keep their message, which holds the collected errors.
                    ' XmlException is replaced by fixed translated text without the parser detail.
                    Throw New COMException(ex.Message, ErrorHResult)

                Catch ex As XmlException
                    Throw New COMException(m_helper.Translator.Translate("Not well formed XML."), ErrorHResult)

                Catch ex As ArgumentNullException
                    Throw New COMException(ex.Message, ErrorHResult)

                Catch ex As Exception
                    ' Any other failure becomes the generic translated "General import error."
                    ' text.
                    Throw New COMException(m_helper.Translator.Translate("General import error."), ErrorHResult)

                Finally
                    If ms IsNot Nothing Then
                        ms.Close()
                    End If
                End Try

            ' COM objects are accepted only if they expose IStream or UCOMIPersistStream; anything
            ' else gets the "Cannot resolve" message.
            Case VariantType.DataObject, VariantType.Object
                ' Get the XML from the memory stream.
                Dim ms As MemoryStream = New MemoryStream()
                Try
                    Dim data As Byte()
                    If TypeOf XmlInput Is IStream Then
                        Dim pStream As IStream = DirectCast(XmlInput, IStream)
                        Dim ptr As IStream = pStream
                        Dim stats As New System.Runtime.InteropServices.ComTypes.STATSTG()
                        ' Stat fills cbSize with the stream length, which sets the size of the
                        ' byte buffer.
                        ptr.Stat(stats, 1)
                        ' Convert.ToInt32 throws OverflowException for streams larger than
                        ' Int32.MaxValue bytes, and the general Catch below reports that as
                        ' "General import error."
                        ReDim data(System.Convert.ToInt32(stats.cbSize) - 1)
                        ' The stream is rewound to offset 0 before Read, so the whole content is
                        ' copied whatever the caller's current position.
                        ptr.Seek(0, 0, IntPtr.Zero)
                        ptr.Read(data, data.Length, IntPtr.Zero)
                    ElseIf TypeOf XmlInput Is UCOMIPersistStream Then
                        Dim pStream As UCOMIPersistStream = DirectCast(XmlInput, UCOMIPersistStream)
                        Dim stream As IStream = Nothing
                        pStream.Save(stream, True)

                        ' Dump the XML from the stream into the byte array.
                        Dim ptr As IStream = stream
                        Dim stats As New System.Runtime.InteropServices.ComTypes.STATSTG()
                        ptr.Stat(stats, 1)
                        ReDim data(System.Convert.ToInt32(stats.cbSize) - 1)
                        ptr.Seek(0, 0, IntPtr.Zero)
                        ptr.Read(data, data.Length, IntPtr.Zero)
                    Else
                        ' Raised inside the Try, so the general Catch below catches it and
                        ' rethrows it with the "General import error." text.
                        Throw New COMException(m_helper.Translator.Translate("Cannot resolve XmlInput parameter."), ErrorHResult)

                    End If


                    ' Populate the memory stream.
                    With ms
                        .Write(data, 0, data.Length)
                        .Position = 0
                    End With


                    ' Import the XML data.
                    Import(ms)

                Catch ex As XmlSchemaException
                    Throw New COMException(ex.Message, ErrorHResult)

                Catch ex As XmlException
                    Throw New COMException(m_helper.Translator.Translate("Not well formed XML."), ErrorHResult)

                Catch ex As ArgumentNullException
                    Throw New COMException(ex.Message, ErrorHResult)

                Catch ex As Exception
                    Throw New COMException(m_helper.Translator.Translate("General import error."), ErrorHResult)

                Finally
                    If ms IsNot Nothing Then
                        ms.Close()
                    End If
                End Try

            Case VariantType.String
                Dim xmlString As String = DirectCast(XmlInput, String)
                ' A string naming an existing file is imported as a file. Any other string is
                ' treated as XML text.
                If File.Exists(xmlString) Then
                    Try
                        ' Import the XML data.
                        Import(xmlString)

                    Catch ex As XmlSchemaException
                        Throw New COMException(ex.Message, ErrorHResult)

                    Catch ex As XmlException
                        ' The file path keeps the parser's message on a second line, unlike the
                        ' byte and object cases.
                        Throw New COMException(String.Format("{0}" + ControlChars.CrLf + "{1}", m_helper.Translator.Translate("Not well formed XML."), ex.Message), ErrorHResult)

                    Catch ex As ArgumentNullException
                        Throw New COMException(ex.Message, ErrorHResult)

                    Catch ex As Exception
                        Throw New COMException(m_helper.Translator.Translate("General import error."), ErrorHResult)

                    Finally
                        'Success message OK.
                    End Try

                Else
                    ' XML text is not wrapped in the Catch blocks above, so its exceptions reach
                    ' the caller unchanged.
                    Dim sr As TextReader = New StringReader(xmlString)
                    Try
                        ' Parse the entire string instead of just doing the first line.
                        Import(sr)
                    Finally
                        If sr IsNot Nothing Then
                            sr.Close()
                        End If
                    End Try
                    'success msg OK.
                End If

            Case Else
                ' Any other variant type, such as a number, is rejected.
                Throw New COMException(m_helper.Translator.Translate("Cannot resolve XmlInput parameter."), ErrorHResult)
        End Select
    End Sub

    ''' <summary>
    ''' COM entry point for applying a stylesheet. The result type follows the input: a byte array
    ''' gives a byte array, a COM object gives an Msxml2.DOMDocument, an existing file path gives
    ''' that path with the file replaced by the output, and XML text gives the output text.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Transform(ByVal XmlInput As Object, ByVal XslInput As Object) As Object Implements LNXmlImporter.Transform

        ' Ensure that we have a chart.
        If m_chart Is Nothing Then
            Throw New COMException("LNXmlimporter::Transform: No current chart.", ErrorHResult)
        End If

        If XmlInput Is Nothing Then
            Throw New COMException("LNXmlImporter::Import: No input parameter specified.", ErrorHResult)
        End If

        ' Resolve XMLInput parameter
        Dim xpathInput As XPathNavigator = ResolveInput(XmlInput)

        ' Resolve XSLInput parameter
        Dim xpathStyleSheet As XPathNavigator = ResolveInput(XslInput)

        ' Assigned in every branch that does not throw.
        Dim result As Object

        ' Transform either to memory or to a file.
        Select Case VarType(XmlInput)
            Case vbArray Or vbByte
                Dim ms As New MemoryStream
                Try

                    'Perform the transform, optionally validating the input.
                    Transform(xpathInput, xpathStyleSheet, ms)

                    Dim resultBuffer As Byte() = ms.ToArray()
                    ' A copy of the output bytes is returned to the COM caller.
                    result = resultBuffer.Clone()
                Finally
                    If ms IsNot Nothing Then
                        ms.Close()
                    End If
                End Try

            Case VariantType.DataObject, VariantType.Object
                ' Get the XML from the memory stream.
                Dim ms As New MemoryStream
                Try

                    'Perform the transform, optionally validating the input.
                    Transform(xpathInput, xpathStyleSheet, ms)

                    Dim resultBuffer As Byte() = ms.ToArray()

                    ' The result object is created through late-bound COM, so the
                    ' Msxml2.DOMDocument class must be registered on the machine.
                    result = CreateObject("Msxml2.DOMDocument")
                    If TypeOf XmlInput Is IStream Then
                        Dim inStream As IStream = DirectCast(result, IStream)
                        With inStream
                            .Seek(0, 0, IntPtr.Zero)
                            .Write(resultBuffer, resultBuffer.Length, IntPtr.Zero)
                        End With

                    ElseIf TypeOf XmlInput Is UCOMIPersistStream Then
                        Dim retPersistStream As UCOMIPersistStream = DirectCast(result, UCOMIPersistStream)
                        Dim stream As IStream = Nothing
                        retPersistStream.Save(stream, True)
                        With stream
                            .Seek(0, 0, IntPtr.Zero)
                            .Write(resultBuffer, resultBuffer.Length, IntPtr.Zero)
                        End With
                        ' The written stream is loaded back into the document, so the returned
                        ' object holds the transform output.
                        retPersistStream.Load(stream)
                    Else
                        Throw New COMException("LNXmlImporter::Transform: Cannot resolve XmlInput parameter.", ErrorHResult)

                    End If
                Finally
                    If ms IsNot Nothing Then
                        ms.Close()
                    End If
                End Try


            Case VariantType.String
                Dim xmlString As String = DirectCast(XmlInput, String)
                If File.Exists(xmlString) Then
                    'Perform the transform, optionally validating the input..
                    Transform(xpathInput, xpathStyleSheet, xmlString)
                    ' The input has already been read into xpathInput, so the output can be
                    ' written over the same file. The caller gets the path back.
                    result = xmlString
                Else
                    Dim sw As New StringWriter()
                    Try

                        'Perform the transform, optionally validating the input..
                        Transform(xpathInput, xpathStyleSheet, sw)
                        result = sw.ToString()
                    Finally
                        If sw IsNot Nothing Then
                            sw.Close()
                        End If
                    End Try
                End If

            Case Else
                Throw New COMException("LNXmlImporter::Transform: Cannot resolve XmlInput parameter.", ErrorHResult)
        End Select

        Return result
    End Function

    ''' <summary>
    ''' Checks a file against the standard schema, then against the enhanced schema. Each failure
    ''' writes a .log next to the file and throws a COMException that names it. The method returns
    ''' normally only if both checks pass.
    ''' </summary>
    Public Sub StrictValidation(ByVal XmlFile As String) Implements LNXmlImporter.StrictValidation
        Dim sw As StreamWriter
        Dim logMsg As String
        ' The enhanced check is reached only after the standard check passes, because the failure
        ' branches below always throw.
        If Not CheckXMLValid(XmlFile, GetSchemaLocation()) Then
            If m_schemaErrors IsNot Nothing Then
                sw = Nothing
                Dim logFile As String = Path.ChangeExtension(XmlFile, ".log")
                Try
                    sw = New StreamWriter(logFile, False, Encoding.Unicode)
                    m_schemaErrors.Append(vbCrLf)
                    m_schemaErrors.Append("--- END OF LOG (Standard Schema) ---")
                    sw.Write(m_schemaErrors.ToString())
                    m_schemaErrors = Nothing
                Finally
                    If sw IsNot Nothing Then
                        sw.Close()
                    End If
                End Try
                With m_helper.Translator
                    logMsg = "The file does not conform to standard XML schema." + vbCrLf _
                        + "Importer errors have been reported to %S"
                    Throw New COMException( _
                        .IntlFormat(logMsg, New Object() {logFile}), ErrorHResult)
                End With
            Else
                With m_helper.Translator
                    Throw New COMException(.Translate("The file does not conform to standard XML schema."), ErrorHResult)
                End With
            End If
        End If
        ' check for more business-rule specific validation
        If Not EnhancedCheckXMLValid(XmlFile, GetEnhancedSchemaLocation(), GetEnhancedTransformLocation()) Then
            ' When the enhanced check fails, the log from validating the transformed copy is
            ' written over the file's .log.
            If m_schemaErrors IsNot Nothing Then
                sw = Nothing
                Dim logFile As String = Path.ChangeExtension(XmlFile, ".log")
                Try
                    sw = New StreamWriter(logFile, False, Encoding.Unicode)
                    m_schemaErrors.Append(vbCrLf)
                    m_schemaErrors.Append("--- END OF LOG (Standard Schema) ---")
                    sw.Write(m_schemaErrors.ToString())
                    m_schemaErrors = Nothing
                Finally
                    If sw IsNot Nothing Then
                        sw.Close()
                    End If
                End Try
                With m_helper.Translator
                    logMsg = "The file does not conform to enhanced XML schema." + vbCrLf _
                        + "Importer errors have been reported to %S"
                    Throw New COMException( _
                        .IntlFormat(logMsg, New Object() {logFile}), ErrorHResult)
                End With
            Else
                ' Used when there is no error log to write.
                Throw New COMException("The file does not conform to enhanced XML schema.", ErrorHResult)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only the standard schema check, with the same logging and COMException as the first
    ''' half of StrictValidation.
    ''' </summary>
    Public Sub SimpleValidation(ByVal XmlFile As String) Implements LNXmlImporter.SimpleValidation
        If Not CheckXMLValid(XmlFile, GetSchemaLocation()) Then
            Dim sw As StreamWriter
            If m_schemaErrors IsNot Nothing Then
                sw = Nothing
                Dim logFile As String = Path.ChangeExtension(XmlFile, ".log")
                Try
                    sw = New StreamWriter(logFile, False, Encoding.Unicode)
                    m_schemaErrors.Append(vbCrLf)
                    m_schemaErrors.Append("--- END OF LOG (Standard Schema) ---")
                    sw.Write(m_schemaErrors.ToString())
                    m_schemaErrors = Nothing
                Finally
                    If sw IsNot Nothing Then
                        sw.Close()
                    End If
                End Try
                With m_helper.Translator
                    Dim logMsg As String = "The file does not conform to standard XML schema." + vbCrLf _
                        + "Importer errors have been reported to %S"
                    Throw New COMException( _
                        .IntlFormat(logMsg, New Object() {logFile}), ErrorHResult)
                End With
            Else
                With m_helper.Translator
                    Throw New COMException(.Translate("The file does not conform to standard XML schema."), ErrorHResult)
                End With
            End If
        End If
    End Sub

#End Region ' Public Methods

#Region " Helper Methods "
#Region "Schema Location Methods"
    ''' <summary>
    ''' Returns the first existing file, searching three places in order: the shared folder under
    ''' Common Program Files, the plugin's base folder, then the folder of the executing assembly.
    ''' If none exists, the last path is still returned, and loading the schema from it fails later.
    ''' </summary>
    Private Function GetSchemaLocation() As String
        Dim schemaLocation As String

        'Try the common files path first (where ever it may be)
        schemaLocation = GetCommonProgramFilesSchemaLocation()
        If Not File.Exists(schemaLocation) Then
            'if not, then try the entry assembly
            schemaLocation = GetEntryAssemblySchemaLocation()
            If Not File.Exists(schemaLocation) Then
                'finally try the executing assembly
                schemaLocation = GetExecutingAssemblySchemaLocation()
            End If
        End If
        Return schemaLocation
    End Function
    Private Function GetCommonProgramFilesSchemaLocation() As String
        Return Path.Combine( _
                    Path.Combine( _
                        Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles), _
                        "i2 Shared"), _
                    DefaultSchemaFileName)
    End Function
    ''' <summary>
    ''' m_baseFolder comes from the helper options read in the constructor.
    ''' </summary>
    Private Function GetEntryAssemblySchemaLocation() As String
        Return Path.Combine( _
                m_baseFolder, _
                DefaultSchemaFileName)
    End Function
    Private Function GetExecutingAssemblySchemaLocation() As String
        Return Path.Combine( _
                    Path.GetDirectoryName( _
                        Assembly.GetExecutingAssembly.Location), _
                    DefaultSchemaFileName)
    End Function
#End Region

#Region "Enhanced Schema Location Methods"
    ''' <summary>
    ''' Same three-place search as GetSchemaLocation, for the transformed schema file.
    ''' </summary>
    Private Function GetEnhancedSchemaLocation() As String
        Dim schemaLocation As String

        'Try the common files path first (where ever it may be)
        schemaLocation = GetCommonProgramFilesEnhancedSchemaLocation()
        If Not File.Exists(schemaLocation) Then
            'if not, then try the entry assembly
            schemaLocation = GetEntryAssemblyEnhancedSchemaLocation()
            If Not File.Exists(schemaLocation) Then
                'finally try the executing assembly
                schemaLocation = GetExecutingAssemblyEnhancedSchemaLocation()
            End If
        End If
        Return schemaLocation
    End Function
    Private Function GetCommonProgramFilesEnhancedSchemaLocation() As String
        Return Path.Combine( _
                    Path.Combine( _
                        Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles), _
                        "i2 Shared"), _
                    DefaultEnhancedSchemaFileName)
    End Function
    Private Function GetEntryAssemblyEnhancedSchemaLocation() As String
        Return Path.Combine( _
                m_baseFolder, _
                DefaultEnhancedSchemaFileName)
    End Function
    Private Function GetExecutingAssemblyEnhancedSchemaLocation() As String
        Return Path.Combine( _
                    Path.GetDirectoryName( _
                        Assembly.GetExecutingAssembly.Location), _
                    DefaultEnhancedSchemaFileName)
    End Function
#End Region

#Region "Enhanced Transform Location Methods"
    ''' <summary>
    ''' Same three-place search again, for the stylesheet that feeds the enhanced check.
    ''' </summary>
    Private Function GetEnhancedTransformLocation() As String
        Dim schemaLocation As String

        'Try the common files path first (where ever it may be)
        schemaLocation = GetCommonProgramFilesEnhancedTransformLocation()
        If Not File.Exists(schemaLocation) Then
            'if not, then try the entry assembly
            schemaLocation = GetEntryAssemblyEnhancedTransformLocation()
            If Not File.Exists(schemaLocation) Then
                'finally try the executing assembly
                schemaLocation = GetExecutingAssemblyEnhancedTransformLocation()
            End If
        End If
        Return schemaLocation
    End Function
    Private Function GetCommonProgramFilesEnhancedTransformLocation() As String
        Return Path.Combine( _
                    Path.Combine( _
                        Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles), _
                        "i2 Shared"), _
                    DefaultEnhancedTransformFileName)
    End Function
    Private Function GetEntryAssemblyEnhancedTransformLocation() As String
        Return Path.Combine( _
                m_baseFolder, _
                DefaultEnhancedTransformFileName)
    End Function
    Private Function GetExecutingAssemblyEnhancedTransformLocation() As String
        Return Path.Combine( _
                    Path.GetDirectoryName( _
                        Assembly.GetExecutingAssembly.Location), _
                    DefaultEnhancedTransformFileName)
    End Function
#End Region
#Region "Automatic Layout Methods"
    ''' <summary>
    ''' Runs the layout component on the items added since startId. It returns at once when no
    ''' component was obtained. Any failure is reported as a warning box and swallowed, so a layout
    ''' problem does not stop DoCommand.
    ''' </summary>
    Private Sub DoLayout(ByVal startId As Integer, ByVal useIncremental As Boolean)
        If m_peacock Is Nothing Then
            Exit Sub
        End If

        Try
            Dim cs As Ii2ChartScope = DirectCast(m_peacock, Ii2ChartScope)
            ' The cast must succeed for layout to run; if the component lacks
            ' Ii2IncrementalLayout, the cast throws and the warning below is shown.
            Dim lay As Ii2IncrementalLayout = DirectCast(m_peacock, Ii2IncrementalLayout)

            With lay
                ' The layout component reads these settings when DoCommand runs, so they must be
                ' set before it.
                .FirstChartItemId = startId
                .LayoutIncrementally = useIncremental

                m_peacock.DoCommand()

                ' The start id and incremental flag are restored to 0 and False after the run.
                ' This is skipped if DoCommand throws.
                .FirstChartItemId = 0
                .LayoutIncrementally = False
            End With

        Catch ex As Exception
            ' The warning is owned by the host's main window, as in DoCommand.
            Dim progress As New Win32Window(New IntPtr(m_helper.Application.HWnd))
            Show(progress, m_layoutMsg, m_caption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
#End Region ' Automatic Layout Methods
#End Region

#Region "ClientArea and Chart Fit Methods"
    ''' <summary>
    ''' Zooms the current view to fit the chart and runs a second command when the resulting scale
    ''' exceeds 1. It returns when there is no chart, and ignores all errors.
    ''' </summary>
    Private Sub FitView()
        If m_chart Is Nothing Then
            Exit Sub
        End If

        Try
            Dim executor As LNCommands          'Executes the commands
            Dim vp As LNGraphicViewport         'Temp viewport
            Dim view As LNViewport              'Current viewport
            Dim cht As LNChart                  'Current chart

            'get the current view
            cht = m_chart
            ' Falls back to the first viewport when none is current. It stays Nothing when the
            ' chart has no viewports.
            view = cht.Viewports.CurrentView
            If view Is Nothing AndAlso cht.Viewports.Count > 0 Then
                view = cht.Viewports(0)
            End If
            cht = Nothing

            ' Only graphic viewports expose Commands and Scaling, so other view types are skipped.
            If Not view Is Nothing AndAlso TypeOf view Is LNGraphicViewport Then
                vp = DirectCast(view, LNGraphicViewport)
                'Get the command executor
                With vp
                    executor = .Commands
                    'Issue the zoom-to-fit command
                    executor.CallCommand(10004)
                    ' Scaling is read after the fit command, so it reflects the new zoom.
                    If .Scaling > 1 Then
                        'To prevent broken images
                        executor.CallCommand(10003)
                    End If
                End With
            End If
        Catch ex As Exception
            'Don't care if this doesn't run
        End Try
    End Sub
#End Region


#Region " Named Input Methods "

    ' Resolve the specified input into an XPath navigator.
    Private Function ResolveInput(ByVal input As Object) As XPathNavigator
        ' Turns a byte array, stream-like COM object, file path or XML string into an
        ' XPathNavigator, accepting the same variant types as Import. XPathDocument loads the
        ' whole content, so the source streams can be closed before the navigator is used.
        Dim inputDoc As XPathDocument
        Dim xpathNav As XPathNavigator = Nothing


        Dim data As Byte()
        Select Case VarType(input)
            Case vbArray Or vbByte
                ' Get the source from the memory stream.
                Dim ms As New MemoryStream
                Try

                    Dim result As Byte()
                    Dim arr As Array = DirectCast(input, Array)
                    ReDim result(arr.Length - 1)
                    arr.CopyTo(result, 0)
                    arr = Nothing

                    With ms
                        .Write(result, 0, result.Length)
                        .Position = 0
                    End With

                    ' With no resolver, external entities in the input are not fetched.
                    Dim xtr As New XmlTextReader(ms)
                    xtr.XmlResolver = Nothing
                    ' Built inside the Try, so the document is fully loaded before the Finally
                    ' closes the MemoryStream.
                    inputDoc = New XPathDocument(xtr)

                Finally
                    If ms IsNot Nothing Then
                        ms.Close()
                    End If
                End Try

            Case VariantType.DataObject, VariantType.Object
                ' Get the XML from the memory stream.
                Dim ms As New MemoryStream
                Try

                    If TypeOf input Is IStream Then
                        Dim pStream As IStream = DirectCast(input, IStream)
                        Dim ptr As IStream = pStream
                        Dim stats As New System.Runtime.InteropServices.ComTypes.STATSTG()
                        ptr.Stat(stats, 1)
                        ReDim data(System.Convert.ToInt32(stats.cbSize) - 1)
                        ptr.Seek(0, 0, IntPtr.Zero)
                        ptr.Read(data, data.Length, IntPtr.Zero)

                    ElseIf TypeOf input Is UCOMIPersistStream Then
                        Dim pStream As UCOMIPersistStream = DirectCast(input, UCOMIPersistStream)
                        Dim stream As IStream = Nothing
                        pStream.Save(stream, True)

                        ' Dump the XML from the stream into the byte array.
                        Dim ptr As IStream = stream
                        Dim stats As New System.Runtime.InteropServices.ComTypes.STATSTG()
                        ptr.Stat(stats, 1)
                        ReDim data(System.Convert.ToInt32(stats.cbSize) - 1)
                        ptr.Seek(0, 0, IntPtr.Zero)
                        ptr.Read(data, data.Length, IntPtr.Zero)
                    Else
                        ' Unlike Import, this message mentions Transform, the public method that
                        ' calls ResolveInput.
                        Throw New COMException("LNXmlImporter::Transform: Cannot resolve input object.", ErrorHResult)

                    End If


                    ' Populate the memory stream.
                    With ms
                        .Write(data, 0, data.Length)
                        .Position = 0
                    End With

                    Dim xtr As New XmlTextReader(ms)
                    xtr.XmlResolver = Nothing
                    inputDoc = New XPathDocument(xtr)

                Finally
                    If ms IsNot Nothing Then
                        ms.Close()
                    End If
                End Try

            Case VariantType.String
                Dim inputString As String = DirectCast(input, String)
                ' Same rule as Import: an existing file path is read from disk, and any other
                ' string is parsed as XML text.
                If File.Exists(inputString) Then
                    Dim xtr As New XmlTextReader(inputString)
                    xtr.XmlResolver = Nothing
                    inputDoc = New XPathDocument(xtr)
                    xtr.Close()
                Else
                    Dim sr As New StringReader(inputString)
                    Try
                        ' Parse the entire string instead of just doing the first line.
                        Dim xtr As New XmlTextReader(sr)
                        xtr.XmlResolver = Nothing
                        inputDoc = New XPathDocument(xtr)

                    Finally
                        If sr IsNot Nothing Then
                            sr.Close()
                        End If
                    End Try
                End If

            Case Else
                Throw New COMException("LNXmlImporter::Transform: Cannot resolve input object.", ErrorHResult)

        End Select
        ' Any path that does not load a document throws before reaching here, so a navigator is
        ' created for every supported input.
        If Not inputDoc Is Nothing Then

            xpathNav = inputDoc.CreateNavigator
        End If

        Return xpathNav
    End Function

#End Region

End Class

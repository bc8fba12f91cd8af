' Runs a dialog that collects an XML file path and, when conversion is ticked, one or more style
' sheet paths separated by semicolons. The constructor stores the starting names and the helper,
' then sets translated captions. Load positions the form, and Activated copies the stored names
' into the text boxes. Each TextChanged handler writes its text back to a field and re-enables or
' disables OK. On OK the files are checked on disk, and a failed check resets DialogResult so the
' form stays open. The caller reads XmlFileName and XslFileName afterwards.
Imports i2.Notebook.Internal

Partial Friend Class ImporterForm
   Inherits i2.Windows.Forms.Form

#Region "Constants"
   ''' <summary>
   ''' Context number passed to the host application's Help when the Help button is clicked.
   ''' </summary>
   Private Const HelpContextId As Integer = 4500
   ''' <summary>
   ''' Combined with the helper's BaseFolder in the constructor to give HelpWTH its help file path.
   ''' </summary>
   Private Const WTHfile As String = "anbcs.hlp"
#End Region

#Region "Private Member Variables"
   ''' <summary>
   ''' Supplies the host caption, window handle, options (base folder, error colour) and the
   ''' translator used throughout the form.
   ''' </summary>
   Private m_helper As Interop.PlginLib.Ci2VBHelper7
   Private m_xmlFileName As String
   ''' <summary>
   ''' May hold several paths joined by semicolons, as built in cmdBrowseXsl_Click and split again
   ''' in ExistXsl.
   ''' </summary>
   Private m_xslFileName As String
   Private m_xmlDialogCaption As String
   Private m_xslDialogCaption As String
   Private m_xmlFilter As String
   Private m_xslFilter As String
   Private m_caption As String
   Private m_missingFileMsg As String
   ''' <summary>
   ''' Used only to centre the form over the host window the first time it is shown.
   ''' </summary>
   Private m_app As Interop.cyriRo.LNApplication
   ''' <summary>
   ''' Holds the first-run flag and the last desktop location; RestoreFormPosition reads and updates
   ''' it.
   ''' </summary>
   Private m_persistedData As PersistedData


#End Region

#Region "Constructors"
   ''' <summary>
   ''' Throws ArgumentNullException for a Nothing helper or app; the file names and persisted data
   ''' are stored as given.
   ''' </summary>
   Public Sub New(ByVal xmlFileName As String, ByVal xslFileName As String, ByVal helper As Interop.PlginLib.Ci2VBHelper7, ByVal app As Interop.cyriRo.LNApplication, ByVal persistedData As PersistedData)
      MyBase.New()

      If helper Is Nothing Then
         Throw New ArgumentNullException("helper", "Argument cannot be null.")
      End If
      If app Is Nothing Then
         Throw New ArgumentNullException("app", "Argument cannot be null.")
      End If
      ' This call is required by the Windows Form Designer.
      InitializeComponent()
      ' Mono sizes an AutoSize group box from the bounds of its docked table, which follow the box, so
      ' the two boxes would grow at every layout: they keep their designed heights.
      Me.fraImport.AutoSize = False
      Me.fraStyleSheet.AutoSize = False

      m_xmlFileName = xmlFileName
      m_xslFileName = xslFileName
      m_helper = helper
      m_app = app
      m_persistedData = persistedData
      ' Used as the title of every message box; an empty host caption falls back to "Import XML"
      ' further down.
      m_caption = m_helper.Application.Caption

      Me.HelpWTH.HelpFile = (System.IO.Path.Combine(m_helper.Options.BaseFolder, WTHfile))

      'Translations
      With m_helper.Translator
         Me.Mirrored = .RightToLeft
         Me.Text = .Translate("Import XML")
         m_missingFileMsg = .Translate("Please enter a valid filename.")
         m_xmlDialogCaption = .Translate("Select Import File")
         ' Filter strings are pipe-separated description|pattern pairs, as OpenFileDialog expects.
         m_xmlFilter = .Translate("XML files (*.xml;*.anx)|*.xml;*.anx|All Files (*.*)|*.*")
         m_xslDialogCaption = .Translate("Select Style Sheet")
         m_xslFilter = .Translate("XSL files (*.xsl)|*.xsl|All Files (*.*)|*.*")
      End With

      'Set Error color
      Dim ErrorColour As Integer = m_helper.Options.ErrorColour
      ' ErrorColour is an OLE colour integer, so it is converted before use as the validators'
      ' highlight colour.
      Me.txtXslFileName.Validator.ValidationColor = System.Drawing.ColorTranslator.FromOle(ErrorColour)
      Me.txtXmlFileName.Validator.ValidationColor = System.Drawing.ColorTranslator.FromOle(ErrorColour)

      If m_caption = "" Then m_caption = "Import XML"

      CommonFunctions.SetContainerFontToSystemFont(Me)
      TranslationHelper.TranslateForm(m_helper.Translator, Me)

   End Sub

   ''' <summary>
   ''' On first run the form is centred over the host window, and on later runs it goes to the saved
   ''' location. The designed size is kept, and the bounds are clamped by GetVisibleDesktopBounds.
   ''' For example, with host Left 100 and Width 1000 and a form 400 wide, X = 100 + (600 \ 2) =
   ''' 400. An ArithmeticException leaves the form where it is.
   ''' </summary>
   Private Sub RestoreFormPosition()
      Try
         Dim frmBounds As Rectangle = Me.DesktopBounds ' in-place editing is closing when a window is moved within another window
         Dim workingArea As Rectangle = System.Windows.Forms.Screen.FromRectangle(frmBounds).WorkingArea

         If m_persistedData.IsFirstRun Then
            ' Cleared at once so centring happens only on the first showing.
            m_persistedData.IsFirstRun = False
            If Not m_app Is Nothing Then
               frmBounds.X = m_app.Left + ((m_app.Width - frmBounds.Width) \ 2)
               frmBounds.Y = m_app.Top + ((m_app.Height - frmBounds.Height) \ 2)
            End If
         Else
            frmBounds.X = m_persistedData.DesktopLocation.X
            frmBounds.Y = m_persistedData.DesktopLocation.Y
         End If
         ' retaining the original size caused problems when restored onto new screensize creating a huge window, therefore form size is not restored - screen size could be explicitly stored per user and compared!
         Me.DesktopBounds = CommonFunctions.GetVisibleDesktopBounds(frmBounds)
      Catch ex As ArithmeticException
         ' do nothing
      End Try
   End Sub
#End Region

#Region "Public Properties"
   Friend ReadOnly Property XmlFileName() As String
      Get
         Return m_xmlFileName
      End Get
   End Property

   Friend ReadOnly Property XslFileName() As String
      Get
         Return m_xslFileName
      End Get
   End Property
#End Region

#Region "Private Methods"
   ''' <summary>
   ''' The XML file must exist. If it does and conversion is ticked, every style sheet is checked
   ''' through ExistXsl. A missing XML file gives a message parented to the host window, and focus
   ''' moves back to its box.
   ''' </summary>
   Private Function VerifyFileNames() As Boolean

      'Check the XML Name
      Dim bRet As Boolean = System.IO.File.Exists(m_xmlFileName)

      If bRet Then
         'Check the XSL Name
         If chkApplyConversion.Checked Then
            bRet = ExistXsl()
         End If
      Else
         ' The host window handle is narrowed to Integer and wrapped as an IntPtr so the message
         ' box is owned by the host window.
         Dim nHWnd As Integer = CInt(m_helper.Application.HWnd)
         Dim msg As String = m_helper.Translator.IntlFormat("%S\nFile not found.\nPlease verify the correct filename was given.", New Object() {Me.m_xmlFileName})

         i2.Notebook.Internal.MessageBoxHelper.Show(New i2.Notebook.Internal.MessageBoxHelper.Win32Window(New IntPtr(nHWnd)), msg, Me.m_caption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

         txtXmlFileName.Focus()
      End If

      Return bRet
   End Function

   ''' <summary>
   ''' The field is split on ';' and each entry is trimmed. Each missing file gets its own message,
   ''' and any missing one makes the result False. For "a.xsl; b.xsl" with b missing, one message is
   ''' shown and False is returned. If every entry is blank, as with "" or " ; ", the generic
   ''' missing-file message is shown instead.
   ''' </summary>
   Private Function ExistXsl() As Boolean
      Dim filename As String = m_xslFileName
      Dim individualFileName As String

      Dim files() As String = filename.Split(";"c)
      Dim valid As Boolean = True
      Dim found As Boolean = False

      Dim msg As String

      ' Split always returns at least one element, so an empty field reaches the loop as one blank
      ' entry and leaves found False.
      If files.Length > 0 Then
         For Each file As String In files
            individualFileName = file.Trim
            If individualFileName.Length > 0 Then found = True

            If individualFileName.Length > 0 AndAlso Not System.IO.File.Exists(individualFileName) Then
               msg = m_helper.Translator.IntlFormat("%S\nFile not found.\nPlease verify the correct filename was given.", New Object() {individualFileName})

               i2.Notebook.Internal.MessageBoxHelper.Show(New i2.Notebook.Internal.MessageBoxHelper.Win32Window(New IntPtr(CInt(m_helper.Application.HWnd))), msg, Me.m_caption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
               txtXslFileName.Focus()
               valid = False
            End If
         Next

         ' Reached only when at least one non-blank name was seen; otherwise control falls through
         ' to the missing-file message.
         If found Then Return valid
      End If

      i2.Notebook.Internal.MessageBoxHelper.Show(New i2.Notebook.Internal.MessageBoxHelper.Win32Window(New IntPtr(CInt(m_helper.Application.HWnd))), m_missingFileMsg, m_caption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      txtXslFileName.Focus()
      Return False
   End Function

   ''' <summary>
   ''' OK is enabled only when the XML box's validator is valid and, while conversion is ticked, the
   ''' XSL box's validator is valid too.
   ''' </summary>
   Private Sub SetButtonStates()
      Dim OkState As Boolean = txtXmlFileName.Validator.Valid

      If chkApplyConversion.Checked Then
         OkState = OkState AndAlso txtXslFileName.Validator.Valid
      End If

      cmdOK.Enabled = OkState
   End Sub
#End Region


#Region "User Interface Methods"
   Private Sub cmdBrowseXml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseXml.Click
      With dlgOpen
         .Filter = Me.m_xmlFilter
         .Multiselect = False
         .Title = Me.m_xmlDialogCaption
         If System.IO.File.Exists(m_xmlFileName) Then
            .FileName = Me.m_xmlFileName
         Else
            .FileName = String.Empty
         End If

         If .ShowDialog() = DialogResult.OK Then
            Me.txtXmlFileName.Text = .FileName
         End If

      End With
   End Sub

   ''' <summary>
   ''' Multiple selection is allowed, and the chosen names are joined with "; ", which ExistXsl
   ''' later splits and trims.
   ''' </summary>
   Private Sub cmdBrowseXsl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseXsl.Click
      With dlgOpen
         .Filter = Me.m_xslFilter
         .Multiselect = True
         .Title = Me.m_xslDialogCaption
         If System.IO.File.Exists(m_xslFileName) Then
            .FileName = Me.m_xslFileName
         Else
            .FileName = String.Empty
         End If

         If .ShowDialog() = DialogResult.OK Then
            Dim files As New System.Text.StringBuilder
            Dim i As Integer
            For i = 0 To .FileNames.Length - 1
               files.Append(.FileNames(i))
               If i < .FileNames.Length - 1 Then
                  files.Append("; ")
               End If
            Next
            ' The field is set before the text box, and the box's TextChanged then stores the same
            ' string again.
            m_xslFileName = files.ToString
            Me.txtXslFileName.Text = Me.m_xslFileName
         End If
      End With
   End Sub

   Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
      m_helper.Application.Help(HelpContextId)
   End Sub

   Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
      ' Resetting DialogResult to None keeps the dialog open so the user can correct the path.
      If Not Me.VerifyFileNames() Then
         Me.DialogResult = System.Windows.Forms.DialogResult.None
      End If
   End Sub

   ''' <summary>
   ''' The style sheet controls are usable only while conversion is ticked, and OK is re-evaluated
   ''' because the XSL check now applies or no longer applies.
   ''' </summary>
   Private Sub chkApplyConversion_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkApplyConversion.CheckedChanged
      cmdBrowseXsl.Enabled = chkApplyConversion.Checked
      txtXslFileName.Enabled = chkApplyConversion.Checked
      SetButtonStates()
   End Sub

   ''' <summary>
   ''' Runs on every activation, not just the first, and rewrites the boxes from the fields; the
   ''' fields track the text, so the content normally stays the same.
   ''' </summary>
   Private Sub ImporterForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
      Me.txtXmlFileName.Text = Me.m_xmlFileName
      Me.txtXslFileName.Text = Me.m_xslFileName

      SetButtonStates()

   End Sub

   ''' <summary>
   ''' The tooltip is cleared on entry to the box.
   ''' </summary>
   Private Sub txt_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtXmlFileName.Enter, txtXslFileName.Enter

      Dim txt As i2.Windows.Forms.TextBox = CType(sender, i2.Windows.Forms.TextBox)
      Me.tipImportForm.SetToolTip(txt, String.Empty)

   End Sub

   ''' <summary>
   ''' After the box raises Trimmed, its full text is shown as the tooltip.
   ''' </summary>
   Private Sub txt_Trimmed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtXmlFileName.Trimmed, txtXslFileName.Trimmed

      Dim txt As i2.Windows.Forms.TextBox = CType(sender, i2.Windows.Forms.TextBox)
      Me.tipImportForm.SetToolTip(txt, txt.Text)

   End Sub

   ''' <summary>
   ''' OK is re-evaluated once the box's validation has run.
   ''' </summary>
   Private Sub txt_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtXmlFileName.Validated, txtXslFileName.Validated
      SetButtonStates()

   End Sub

   ''' <summary>
   ''' The field follows every edit, so XmlFileName returns exactly what was typed.
   ''' </summary>
   Private Sub txtXmlFileName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtXmlFileName.TextChanged
      m_xmlFileName = Me.txtXmlFileName.Text
      SetButtonStates()
   End Sub

   Private Sub txtXslFileName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtXslFileName.TextChanged
      m_xslFileName = Me.txtXslFileName.Text
      SetButtonStates()
   End Sub

   ''' <summary>
   ''' Positioning happens in Load, before the form is first drawn.
   ''' </summary>
   Private Sub ImporterForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      RestoreFormPosition()
   End Sub

#End Region

End Class

' Adds a spell-checking command to the charting host. When run, it walks chart items, their cards,
' text attributes and the legend, sends each enabled text field through the SSCE spelling engine
' one block at a time, and opens a correction dialog for each word the engine reports. DoCommand
' drives a run: it reads options from the registry into gWhat and gWhere, counts selected and all
' items, and checks the selection first and the rest only if the user asks. CheckItem fans out to
' CheckEntity, CheckCommon, CheckCard and CheckAttributes, which each set the current item,
' attribute and field type before calling CheckText, because ProvideGUI and CreateDescription read
' that shared state to caption the dialog. While mblnRunning is set, the chart text and mouse Do
' handlers suppress the host's default actions.
Option Explicit On
Imports i2.Notebook.Internal
Imports i2.Notebook.Internal.Legend
Imports i2.Notebook.Support
Imports Interop.cyriRo
Imports Microsoft.Win32
Imports System.Drawing
Imports System.Runtime.Serialization
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Text
Imports System.Windows.Forms

<ComVisible(True), ClassInterface(ClassInterfaceType.None), ProgId("SpellCheck.SpellChecker.7"), Guid("29C4FFE7-28D6-4C95-8DEF-A666763F5B70")> _
Partial Public Class SpellChecker
	Inherits Plugin
	Implements ISpellChecker
	Implements Ii2ChartItemTextEventHandler
	Implements Ii2ChartMouseEventHandler
	Implements Ii2ChartScope
	Implements Ii2CommandUI
	Implements Ii2Component
	Implements Ii2NamedClass
	Implements Ii2ConnectorScope
	Implements Ii2ApplicationScope
	Implements Ii2LocaleScope
	Implements Ii2AuthorDescription
	Implements Ii2Options
	Implements Ii2SyncCommand

#Region "Const Variables"
	''' <summary>
	''' Placeholder for characters above code 255. MaskNonLatinText writes it over them before
	''' checking, and ReplaceOriginalNonLatinText puts the originals back at each position holding
	''' it, matching them in order.
	''' </summary>
	Private Const maskChar As Char = "*"c
#End Region

#Region "Private Variables"

	' i2 objects
	Private m_objApp As LNApplication

	' Settings Serialized by the host application for this plugin.
	Private m_persisted As PersistedData
	''' <summary>
	''' Module handle returned by LoadLibrary for the engine DLL in Class_Initialize_Renamed; it
	''' stays 0 if loading failed or the registry lookup threw first.
	''' </summary>
	Private mhMod As Long
	''' <summary>
	''' Item whose text is being checked. Each Check* method sets it just before CheckText, and
	''' CheckText clears it after each checked block. CreateDescription treats it being Nothing,
	''' together with mobjCurrAttribute, as a legend entry.
	''' </summary>
	Private mobjCurrItem As LNChartItem
	''' <summary>
	''' Attribute whose value is being checked; only CheckAttributes sets it, so CreateDescription
	''' can name the attribute in the desTextAttributes caption.
	''' </summary>
	Private mobjCurrAttribute As LNAttributeClass
	''' <summary>
	''' Correction dialog created once and reused for every reported word. ProvideGUI drives it, and
	''' its icon also supplies the command picture.
	''' </summary>
	Private mfrmCorrection As Correction
	''' <summary>
	''' Word filled in by SSCEVB_CheckBlock for the current position. ProvideGUI passes it to the
	''' dialog and uses whatever it holds afterwards as the replacement or the word to delete.
	''' </summary>
	Private mstrErrWord As String
	''' <summary>
	''' Dialog caption. CreateDescription overwrites it before each dialog for every known field
	''' type or legend type.
	''' </summary>
	Private mstrDescription As String
	''' <summary>
	''' Which field is being checked. It is set alongside mobjCurrItem and read by CreateDescription
	''' to choose the caption.
	''' </summary>
	Private mDesType As MForm.description

	''' <summary>
	''' Zero-based card index, shown 1-based in card captions; CheckCard sets it.
	''' </summary>
	Private mCardIndex As Short
	''' <summary>
	''' Legend item type of the entry being checked; values 0 to 5 select the legend captions in
	''' CreateDescription.
	''' </summary>
	Private mintLegEntType As Short
	''' <summary>
	''' Lexicon opened at the start of each DoCommand and closed at its end. Change All stores its
	''' replacements here, so they last for one run only.
	''' </summary>
	Private mintLexID As Short

	''' <summary>
	''' Set when CheckItem reports an entity label change that went through ChangeLabel's True path.
	''' After the run it triggers the duplicate-entities message.
	''' </summary>
	Private mUseEntityMatching As Boolean
	''' <summary>
	''' True for the duration of DoCommand. Every Do event handler returns EnableDefault = Not
	''' mblnRunning, which blocks host edits and mouse actions during a check.
	''' </summary>
	Private mblnRunning As Boolean
	''' <summary>
	''' Becomes True once any CheckText reports a replacement and stays True for the run; DoCommand
	''' then clears the chart's undo stack.
	''' </summary>
	Private mblnTextReplaced As Boolean
	''' <summary>
	''' Copy of the chart's ShowAllFlag taken when a run starts. When it is True, hidden items are
	''' checked as well as shown ones.
	''' </summary>
	Private mblnRevealAll As Boolean
	''' <summary>
	''' Registry path under HKEY_CURRENT_USER that FindAndSetOptions reads and FindAndSetRegistryKey
	''' hands to the engine.
	''' </summary>
	Private mUserRegKey As String

#End Region

#Region "Public type"
	
	''' <summary>
	''' Result of MaskNonLatinText. CheckText checks the masked text for Mixed and the text itself
	''' for AllLatin1, and skips AllNonLatin1 entirely, including empty strings, which contain no
	''' Latin-1 character.
	''' </summary>
	Private Enum TextType
		Mixed
		AllLatin1
		AllNonLatin1
	End Enum

#End Region

#Region "Public Event Definitions"
	
	Public Delegate Sub FirstRunChangeEventHandler()
	''' <summary>
	''' Raised after every correction dialog closes, including on cancel, once
	''' m_persisted.DesktopLocation has been updated.
	''' </summary>
	Public Event FirstRunChange As FirstRunChangeEventHandler
#End Region

#Region "DLL functions"
	
	Public Declare Function FreeLibrary Lib "KERNEL32.dll" (ByVal hLib As Long) As Long
	''' <summary>
	''' Win32 imports; the Alias selects the ANSI entry point, and LoadLibrary returns a module
	''' handle, or 0 on failure.
	''' </summary>
	Public Declare Function LoadLibrary Lib "KERNEL32.dll" Alias "LoadLibraryA" (ByVal strFilePath As String) As Long

#End Region

#Region "Constants"

	Private Const MACHINEKEY As String = "Software\i2\Spelling"

#End Region

#Region "COM Registration function"

''' <summary>
''' COM registration hook. It opens the class's CLSID key, sets its default value to the
''' untranslated component name and creates the four category subkeys listed below. If the CLSID key
''' is absent it does nothing. The Finally block closes both keys even when creating a subkey
''' throws.
''' </summary>
<ComRegisterFunction()> Private Shared Sub RegisterFunction(ByVal t As System.Type)

	Dim key, cats As RegistryKey

	' Add CATID entries

	key = Registry.ClassesRoot.OpenSubKey("CLSID\" + t.GUID.ToString("B"), True)
	' cats starts as Nothing so the Finally block can tell whether OpenSubKey was reached.
	cats = Nothing

	If Not (key Is Nothing) Then
		key.SetValue(String.Empty, My.Resources.SpellingStrings.UntranslatedComponentName)

		'//
		'// Specify the implemented categories.
		'//
		'// CATID_PlugIn             {29C44DB4-28D6-4C95-8DEF-A666763F5B70}
		'//
		'// CATID_OptionsTool        {29C44DBD-28D6-4C95-8DEF-A666763F5B70}
		'// CATID_ChartMouseHandler  {29C44DBE-28D6-4C95-8DEF-A666763F5B70}
		'// CATID_ChartItemTextHandler  {29C44FB1-28D6-4C95-8DEF-A666763F5B70}
		'//
		Try
			cats = key.OpenSubKey("Implemented Categories", True)

			Dim aKey As RegistryKey

			aKey = cats.CreateSubKey("{29C44DB4-28D6-4C95-8DEF-A666763F5B70}")
			aKey.Close()
			aKey = cats.CreateSubKey("{29C44DBD-28D6-4C95-8DEF-A666763F5B70}")
			aKey.Close()
			aKey = cats.CreateSubKey("{29C44DBE-28D6-4C95-8DEF-A666763F5B70}")
			aKey.Close()
			aKey = cats.CreateSubKey("{29C44FB1-28D6-4C95-8DEF-A666763F5B70}")
			aKey.Close()
		Finally

			If Not (cats Is Nothing) Then
				cats.Close()
			End If

			key.Close()

		End Try
	End If
End Sub

''' <summary>
''' Removes the whole CLSID subtree. DeleteSubKeyTree throws ArgumentException when the key does not
''' exist; that exception is swallowed, so unregistering twice does not fail.
''' </summary>
<ComUnregisterFunction()> Private Shared Sub UnregisterFunction(ByVal t As System.Type)

	Try
		' Remove CATID entries

		Registry.ClassesRoot.DeleteSubKeyTree("CLSID\" + t.GUID.ToString("B"))

	Catch e As System.ArgumentException
		Dim a As System.ArgumentException

		a = e
		' Do nothing
	End Try
End Sub

#End Region

#Region "Class Initialize / Terminate"

	''' <summary>
	''' Constructor work. It creates the helper object by ProgID, loads the engine DLL from the
	''' shared base folder recorded in HKLM, then sets defaults for the dialog, the persisted data
	''' and the search scope. Any failure reading the registry or loading the DLL is ignored.
	''' </summary>
	Private Sub Class_Initialize_Renamed()

		gobjHelper = CType(CreateObject("PlgInLib.Ci2VBHelper7"), Interop.PlginLib.Ci2VBHelper7)

		Try
			Dim baseFolder As Object
			Dim libraryPath As String
			' Each OpenSubKey returns Nothing when a key is missing, which makes the next call in
			' the chain throw; the empty Catch below absorbs that.
			baseFolder = Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("i2").OpenSubKey("i2 Shared").GetValue("Base Folder")

			libraryPath = baseFolder.ToString & "\Spelling 7\ssce5332.dll"
			mhMod = LoadLibrary(libraryPath)

		Catch ex As Exception
		End Try

		mfrmCorrection = New i2.Notebook.Tools.Spelling.Correction
		m_persisted = New i2.Notebook.Tools.Spelling.PersistedData
		' Defaults used until the host calls ReadProperties with saved values.
		m_persisted.IsFirstRun = True
		m_persisted.DesktopLocation = New System.Drawing.Point(0, 0)

		SSCE.SSCE_SetKey(-999963042)

		' Default scope is both entities and links with all text options; FindAndSetOptions
		' replaces these at the start of every run.
		gWhere = MForm.SearchArea.cwBoth
		gWhat = MForm.TextOptions.toAll
		mblnRunning = False
		mstrDescription = "Bob the Builder"

	End Sub

	Public Sub New()
		MyBase.New()

		Class_Initialize_Renamed()

	End Sub

	''' <summary>
	''' Reads back the values WriteProperties stored. The key names must match exactly in both
	''' methods, because SerializationInfo getters throw when a name is missing.
	''' </summary>
	Protected Overrides Sub ReadProperties(ByVal info As System.Runtime.Serialization.SerializationInfo)
		With info
			m_persisted.IsFirstRun = .GetBoolean("FirstRun")
			Dim x As Integer = .GetInt32("MainPointX")
			Dim y As Integer = .GetInt32("MainPointY")
			m_persisted.DesktopLocation = New Point(x, y)
		End With
	End Sub

	Protected Overrides Sub WriteProperties(ByVal info As System.Runtime.Serialization.SerializationInfo)
		With info
			.AddValue("FirstRun", m_persisted.IsFirstRun)
			.AddValue("MainPointX", m_persisted.DesktopLocation.X)
			.AddValue("MainPointY", m_persisted.DesktopLocation.Y)
		End With
	End Sub

#End Region

#Region "Event handlers"

	Private Sub Ii2ChartItemTextEventHandler_ChartItemTextCancelAfter(ByVal ChartItem As Interop.cyriRo.LNChartItem) Implements Interop.cyriRo.Ii2ChartItemTextEventHandler.ChartItemTextCancelAfter
	End Sub

	Private Sub Ii2ChartItemTextEventHandler_ChartItemTextConfirmAfter(ByVal ChartItem As Interop.cyriRo.LNChartItem) Implements Interop.cyriRo.Ii2ChartItemTextEventHandler.ChartItemTextConfirmAfter
	End Sub

	Private Sub Ii2ChartItemTextEventHandler_ChartItemTextConfirmDo(ByVal ChartItem As Interop.cyriRo.LNChartItem, ByVal newText As String, ByRef EnableDefault As Boolean) Implements Interop.cyriRo.Ii2ChartItemTextEventHandler.ChartItemTextConfirmDo
		' While a check runs, the text edit and confirm Do handlers return False so the user
		' cannot edit item text mid-run.
		EnableDefault = Not mblnRunning
	End Sub

	Private Sub Ii2ChartItemTextEventHandler_ChartItemTextEditAfter(ByVal ChartItem As Interop.cyriRo.LNChartItem) Implements Interop.cyriRo.Ii2ChartItemTextEventHandler.ChartItemTextEditAfter
	End Sub

	Private Sub Ii2ChartItemTextEventHandler_ChartItemTextEditDo(ByVal ChartItem As Interop.cyriRo.LNChartItem, ByRef EnableDefault As Boolean) Implements Interop.cyriRo.Ii2ChartItemTextEventHandler.ChartItemTextEditDo
		EnableDefault = Not mblnRunning
	End Sub

#Region "LNChartEventHandler Implementation"

	Private Sub Ii2ChartMouseEventHandler_ChartMouseDoubleClickAfter(ByVal Chart As Interop.cyriRo.LNChart, ByVal Button As Integer, ByVal Shift As Integer, ByVal ChartX As Integer, ByVal ChartY As Integer, ByVal ChartItem As Interop.cyriRo.LNChartItem, ByVal View As Interop.cyriRo.LNViewport) Implements Interop.cyriRo.Ii2ChartMouseEventHandler.ChartMouseDoubleClickAfter
	End Sub

	Private Sub Ii2ChartMouseEventHandler_ChartMouseDoubleClickDo(ByVal Chart As Interop.cyriRo.LNChart, ByVal Button As Integer, ByVal Shift As Integer, ByVal ChartX As Integer, ByVal ChartY As Integer, ByVal ChartItem As Interop.cyriRo.LNChartItem, ByVal View As Interop.cyriRo.LNViewport, ByRef EnableDefault As Boolean) Implements Interop.cyriRo.Ii2ChartMouseEventHandler.ChartMouseDoubleClickDo
		' Every mouse Do handler below uses the same guard: while mblnRunning is True, the host's
		' default double-click, press, drag and release behaviour is suppressed. The After
		' handlers need no action.
		EnableDefault = Not mblnRunning
	End Sub

	Private Sub Ii2ChartMouseEventHandler_ChartMouseDownAfter(ByVal Chart As Interop.cyriRo.LNChart, ByVal Button As Integer, ByVal Shift As Integer, ByVal ChartX As Integer, ByVal ChartY As Integer, ByVal ChartItem As Interop.cyriRo.LNChartItem, ByVal View As Interop.cyriRo.LNViewport) Implements Interop.cyriRo.Ii2ChartMouseEventHandler.ChartMouseDownAfter
	End Sub

	Private Sub Ii2ChartMouseEventHandler_ChartMouseDownDo(ByVal Chart As Interop.cyriRo.LNChart, ByVal Button As Integer, ByVal Shift As Integer, ByVal ChartX As Integer, ByVal ChartY As Integer, ByVal ChartItem As Interop.cyriRo.LNChartItem, ByVal View As Interop.cyriRo.LNViewport, ByRef EnableDefault As Boolean) Implements Interop.cyriRo.Ii2ChartMouseEventHandler.ChartMouseDownDo
		EnableDefault = Not mblnRunning
	End Sub

	Private Sub Ii2ChartMouseEventHandler_ChartMouseDragEnterAfter(ByVal Chart As Interop.cyriRo.LNChart, ByVal Button As Integer, ByVal Shift As Integer, ByVal ChartX As Integer, ByVal ChartY As Integer, ByVal View As Interop.cyriRo.LNViewport) Implements Interop.cyriRo.Ii2ChartMouseEventHandler.ChartMouseDragEnterAfter
	End Sub

	Private Sub Ii2ChartMouseEventHandler_ChartMouseDragEnterDo(ByVal Chart As Interop.cyriRo.LNChart, ByVal Button As Integer, ByVal Shift As Integer, ByVal ChartX As Integer, ByVal ChartY As Integer, ByVal View As Interop.cyriRo.LNViewport, ByRef EnableDefault As Boolean) Implements Interop.cyriRo.Ii2ChartMouseEventHandler.ChartMouseDragEnterDo
		EnableDefault = Not mblnRunning
	End Sub

	Private Sub Ii2ChartMouseEventHandler_ChartMouseDragFinishAfter(ByVal Chart As Interop.cyriRo.LNChart, ByVal Button As Integer, ByVal Shift As Integer, ByVal ChartX As Integer, ByVal ChartY As Integer, ByVal ChartItem As Interop.cyriRo.LNChartItem, ByVal View As Interop.cyriRo.LNViewport) Implements Interop.cyriRo.Ii2ChartMouseEventHandler.ChartMouseDragFinishAfter
	End Sub

	Private Sub Ii2ChartMouseEventHandler_ChartMouseDragFinishDo(ByVal Chart As Interop.cyriRo.LNChart, ByVal Button As Integer, ByVal Shift As Integer, ByVal ChartX As Integer, ByVal ChartY As Integer, ByVal ChartItem As Interop.cyriRo.LNChartItem, ByVal View As Interop.cyriRo.LNViewport, ByRef EnableDefault As Boolean) Implements Interop.cyriRo.Ii2ChartMouseEventHandler.ChartMouseDragFinishDo
		EnableDefault = Not mblnRunning
	End Sub

	Private Sub Ii2ChartMouseEventHandler_ChartMouseDragLeaveAfter(ByVal Chart As Interop.cyriRo.LNChart, ByVal Button As Integer, ByVal Shift As Integer, ByVal ChartX As Integer, ByVal ChartY As Integer, ByVal View As Interop.cyriRo.LNViewport) Implements Interop.cyriRo.Ii2ChartMouseEventHandler.ChartMouseDragLeaveAfter
	End Sub

	Private Sub Ii2ChartMouseEventHandler_ChartMouseDragLeaveDo(ByVal Chart As Interop.cyriRo.LNChart, ByVal Button As Integer, ByVal Shift As Integer, ByVal ChartX As Integer, ByVal ChartY As Integer, ByVal View As Interop.cyriRo.LNViewport, ByRef EnableDefault As Boolean) Implements Interop.cyriRo.Ii2ChartMouseEventHandler.ChartMouseDragLeaveDo
		EnableDefault = Not mblnRunning
	End Sub

	Private Sub Ii2ChartMouseEventHandler_ChartMouseDragOverAfter(ByVal Chart As Interop.cyriRo.LNChart, ByVal Button As Integer, ByVal Shift As Integer, ByVal ChartX As Integer, ByVal ChartY As Integer, ByVal ChartItem As Interop.cyriRo.LNChartItem, ByVal View As Interop.cyriRo.LNViewport) Implements Interop.cyriRo.Ii2ChartMouseEventHandler.ChartMouseDragOverAfter
	End Sub

	Private Sub Ii2ChartMouseEventHandler_ChartMouseDragOverDo(ByVal Chart As Interop.cyriRo.LNChart, ByVal Button As Integer, ByVal Shift As Integer, ByVal ChartX As Integer, ByVal ChartY As Integer, ByVal ChartItem As Interop.cyriRo.LNChartItem, ByVal View As Interop.cyriRo.LNViewport, ByRef EnableDefault As Boolean) Implements Interop.cyriRo.Ii2ChartMouseEventHandler.ChartMouseDragOverDo
		EnableDefault = Not mblnRunning
	End Sub

	Private Sub Ii2ChartMouseEventHandler_ChartMouseDragStartAfter(ByVal Chart As Interop.cyriRo.LNChart, ByVal Button As Integer, ByVal Shift As Integer, ByVal ChartX As Integer, ByVal ChartY As Integer, ByVal ChartItem As Interop.cyriRo.LNChartItem, ByVal View As Interop.cyriRo.LNViewport) Implements Interop.cyriRo.Ii2ChartMouseEventHandler.ChartMouseDragStartAfter
	End Sub

	Private Sub Ii2ChartMouseEventHandler_ChartMouseDragStartDo(ByVal Chart As Interop.cyriRo.LNChart, ByVal Button As Integer, ByVal Shift As Integer, ByVal ChartX As Integer, ByVal ChartY As Integer, ByVal ChartItem As Interop.cyriRo.LNChartItem, ByVal View As Interop.cyriRo.LNViewport, ByRef EnableDefault As Boolean) Implements Interop.cyriRo.Ii2ChartMouseEventHandler.ChartMouseDragStartDo
		EnableDefault = Not mblnRunning
	End Sub

	Private Sub Ii2ChartMouseEventHandler_ChartMouseUpAfter(ByVal Chart As Interop.cyriRo.LNChart, ByVal Button As Integer, ByVal Shift As Integer, ByVal ChartX As Integer, ByVal ChartY As Integer, ByVal ChartItem As Interop.cyriRo.LNChartItem, ByVal View As Interop.cyriRo.LNViewport) Implements Interop.cyriRo.Ii2ChartMouseEventHandler.ChartMouseUpAfter
	End Sub

	Private Sub Ii2ChartMouseEventHandler_ChartMouseUpDo(ByVal Chart As Interop.cyriRo.LNChart, ByVal Button As Integer, ByVal Shift As Integer, ByVal ChartX As Integer, ByVal ChartY As Integer, ByVal ChartItem As Interop.cyriRo.LNChartItem, ByVal View As Interop.cyriRo.LNViewport, ByRef EnableDefault As Boolean) Implements Interop.cyriRo.Ii2ChartMouseEventHandler.ChartMouseUpDo
		EnableDefault = Not mblnRunning
	End Sub

#End Region

#End Region

#Region "Ii2ChartScope Implementation"

	Private Sub Ii2ChartScope_SetChart(ByVal Chart As Object) Implements Interop.cyriRo.Ii2ChartScope.SetChart
		' Stores the chart in the shared gobjChart that DoCommand, every item check and the legend
		' code read, so it must be set before a command runs.
		gobjChart = CType(Chart, Interop.cyriRo.LNChart)
	End Sub

#End Region

#Region "Ii2CommandUI Implementation"

	Private Sub Ii2CommandUI_CallHelpOn() Implements Interop.cyriRo.Ii2CommandUI.CallHelpOn
		gobjHelper.Application.HelpFromFile(GetHelpFile, 3, "0")
	End Sub

	Private ReadOnly Property Ii2CommandUI_MenuText() As String Implements Interop.cyriRo.Ii2CommandUI.MenuText
		Get
			Return gobjHelper.Translator.Translate("&Spelling...")
		End Get
	End Property

	Private ReadOnly Property Ii2CommandUI_Picture() As stdole.IPicture Implements Interop.cyriRo.Ii2CommandUI.Picture
		Get
			' Builds the command picture from the correction form's icon, so the form must already
			' exist; the constructor creates it.
			Return i2.Notebook.Internal.AxHostHelper.GetIPicture(mfrmCorrection.Icon.ToBitmap())
		End Get
	End Property

	Private ReadOnly Property Ii2CommandUI_PictureDisp() As stdole.StdPicture Implements Interop.cyriRo.Ii2CommandUI.PictureDisp
		Get
			Return Nothing
		End Get
	End Property

	Private ReadOnly Property Ii2CommandUI_StatusText() As String Implements Interop.cyriRo.Ii2CommandUI.StatusText
		Get
			Return gobjHelper.Translator.Translate("Check the spelling of the chart contents.")
		End Get
	End Property

	Private ReadOnly Property Ii2CommandUI_TooltipText() As String Implements Interop.cyriRo.Ii2CommandUI.TooltipText
		Get
			Return gobjHelper.Translator.Translate("Spelling Checker")
		End Get
	End Property

#End Region

#Region "Ii2Component Implementation"

	Private ReadOnly Property Ii2Component_Name() As String Implements Interop.cyriRo.Ii2Component.Name
		Get
			Return My.Resources.SpellingStrings.UntranslatedComponentName
		End Get
	End Property

#End Region

#Region "Ii2NamedClass Implementation"

	Private ReadOnly Property Ii2NamedClass_ClassName() As String Implements Interop.cyriRo.Ii2NamedClass.ClassName
		Get
			' Must stay equal to the ProgId attribute on the class.
			Return "SpellCheck.SpellChecker.7"
		End Get
	End Property

#End Region

#Region "Ii2ConnectorScope Implementation"

	Private Sub Ii2ConnectorScope_SetConnector(ByVal Connector As Object) Implements Interop.cyriRo.Ii2ConnectorScope.SetConnector
		' Casts the object to the connector type and hands it to the correction dialog; an object
		' of any other type makes the cast throw.
		mfrmCorrection.SetConnector(CType(Connector, Interop.i2NotebookConnector.LNConnector))
	End Sub

#End Region

#Region "Ii2Authordescription Implementation"

	''' <summary>
	''' Fills Encrypted with one character per entry of ordinals, using each integer as a character
	''' code, and always returns True.
	''' </summary>
	Private Function Ii2AuthorDescription_GetAuthorDescription(ByRef description As String, ByRef Encrypted As String) As Boolean Implements Interop.cyriRo.Ii2AuthorDescription.GetAuthorDescription

		' Encrypted author signature (placeholder)
		Dim ordinals As Integer() = New Integer() {0}

		Dim data As StringBuilder = New StringBuilder(ordinals.Length)
		For i As Integer = 0 To ordinals.Length - 1
			data.Append(Convert.ToChar(ordinals(i)))
		Next
		Encrypted = data.ToString

		description = "Component authored by i2"

		Return True
	End Function

#End Region
    
#Region "Ii2LocaleScope Implementation"

	Private Sub Ii2LocaleScope_SetLocale(ByVal LocaleID As Integer) Implements Interop.cyriRo.Ii2LocaleScope.SetLocale
		' Initializes the translator library for the given locale; every Translate and IntlFormat
		' call depends on it.
		gobjHelper.InitLibrary(LocaleID)
	End Sub

#End Region

#Region "Ii2Options Implementation"

	Private Sub Ii2Options_OnOptionsChanged() Implements Interop.cyriRo.Ii2Options.OnOptionsChanged

	End Sub

#End Region

#Region "Ii2SyncCommand Implementation"

	''' <summary>
	''' Command entry point, run from start to finish while mblnRunning is True. It loads options,
	''' counts items, then checks either the selection followed optionally by the rest of the chart,
	''' or the legend followed by every item. Cleanup at errhand runs on both success and error.
	''' </summary>
	Private Sub Ii2SyncCommand_DoCommand() Implements Interop.cyriRo.Ii2SyncCommand.DoCommand
		mblnRevealAll = MForm.gobjChart.ShowAllFlag
		mUseEntityMatching = False

		Dim doMatch As Boolean
		Dim blnOK As Boolean = True
		Dim lngTotalSelText As Integer
		Dim lngTotalHiddenText As Integer
		Dim strMsg As String
		Dim objHG As Interop.PlginLib.Ci2VBHourGlass7

		Dim iter As Interop.cyriRo.LNChartItemIterator
		Dim iterSel As Interop.cyriRo.LNChartItemIterator
		Dim itemsHidden As Interop.cyriRo.LNChartItemIterator

		Dim frmHelperSelectionOnly As IWin32Window
		Dim frmHelperCheck As IWin32Window

		doMatch = False
		mblnRunning = True
		mblnTextReplaced = False
		lngTotalHiddenText = 0
		lngTotalSelText = 0
		mobjCurrItem = Nothing
		mobjCurrAttribute = Nothing

		' Run-only lexicon for Change All; the cleanup at errhand closes it.
		mintLexID = SSCE.SSCE_CreateLex(SSCE.SSCE_GetSid, "", 30840)

		' From here on any error jumps to errhand. That label is also reached by falling through
		' after a normal run, so the cleanup always runs, with Err.Number 0 in the normal case.
		On Error GoTo errhand
		FindAndSetRegistryKey()
		FindAndSetOptions()

		objHG = gobjHelper.Application.StartHourGlassWithProgress(gobjHelper.Translator.Translate("Finding Items to Check..."), 1, 1)

		' lngTotalHiddenText counts the selected items (cmSelected). The loop leaves the iterator
		' at its end; CheckSpellingInInteractor undoes that with MoveFirst.
		itemsHidden = gobjChart.ChartItems(Interop.cyriRo.ChartItemSelectionMask.cmSelected, Interop.cyriRo.ChartItemTypeMask.itAll)
		While Not itemsHidden.AtLast

			lngTotalHiddenText = lngTotalHiddenText + 1
			itemsHidden.MoveNext()

		End While

		' iterSel and lngTotalSelText cover every item on the chart, selected or not.
		iterSel = gobjChart.ChartItems(Interop.cyriRo.ChartItemSelectionMask.cmAll, Interop.cyriRo.ChartItemTypeMask.itAll)
		While Not iterSel.AtLast

			lngTotalSelText = lngTotalSelText + 1
			iterSel.MoveNext()

		End While

		' An empty chart ends the run quietly, because OUR_CANCEL skips the error message in the
		' cleanup.
		If lngTotalSelText = 0 Then
			Err.Raise(OUR_CANCEL)
		End If

		' Any selection means the selection is checked first and the rest only on request.
		If lngTotalHiddenText > 0 Then
			doMatch = True

		End If

		objHG.EndHourGlass()
		objHG = Nothing

		SSCEVB.SSCEVB_SetOption(SSCEVB.SSCEVB_GetSid, 131072, 1)

		If doMatch = True Then

			CheckSpellingInInteractor(itemsHidden, lngTotalHiddenText)

			' The user is offered the rest only when unselected items exist or a shown legend has
			' not yet been checked. Example: 10 items with 3 selected asks the question; 10 of 10
			' selected with no shown legend goes straight to the finished message.
			If lngTotalSelText <> lngTotalHiddenText Or (IsLegendPresentAndShown() = True) Then

				strMsg = gobjHelper.Translator.IntlFormat("The spelling check of the selection is complete.") & gobjHelper.Translator.IntlFormat(" Do you want to check the rest of the chart?")
				frmHelperSelectionOnly = New i2.Notebook.Internal.MessageBoxHelper.Win32Window(New IntPtr(CInt(gobjHelper.Application.HWnd)))
				If i2.Notebook.Internal.MessageBoxHelper.Show(frmHelperSelectionOnly, strMsg, gobjHelper.Application.Caption, MessageBoxButtons.YesNo) = DialogResult.Yes Then

					' Counts again using cmUnselected, so the second pass covers exactly the items
					' the first pass skipped.
					iter = gobjChart.ChartItems(Interop.cyriRo.ChartItemSelectionMask.cmUnselected, Interop.cyriRo.ChartItemTypeMask.itAll)
					lngTotalSelText = 0
					While Not iter.AtLast

						lngTotalSelText = lngTotalSelText + 1
						iter.MoveNext()

					End While

					CheckLegend()

					If lngTotalSelText > 0 Then
						CheckSpellingInInteractor(iter, lngTotalSelText)
					End If

					DisplayFinishedMessage()

				End If
			Else
				DisplayFinishedMessage()
			End If

		Else

			' No selection: the legend is checked first, then every item.
			CheckLegend()
			CheckSpellingInInteractor(iterSel, lngTotalSelText)

			DisplayFinishedMessage()

		End If

errhand:

		' The hourglass may still be up if the error happened while counting.
		If objHG Is Nothing = False Then
			objHG.EndHourGlass()
			objHG = Nothing
		End If

		' Errors other than OUR_CANCEL are shown, translated, in a message box; cancels end
		' quietly.
		If Err.Number <> OUR_CANCEL And Err.Number <> 0 Then
			frmHelperCheck = New MessageBoxHelper.Win32Window(New IntPtr(CInt(gobjHelper.Application.HWnd)))
			i2.Notebook.Internal.MessageBoxHelper.Show(frmHelperCheck, gobjHelper.Translator.Translate(Err.Description), gobjHelper.Application.Caption, MessageBoxButtons.OK)
			blnOK = False
		End If

		If Err.Number = OUR_CANCEL Then
			blnOK = False
		End If

		If mUseEntityMatching = True Then
			Dim frmHelperDuplicates As IWin32Window
			frmHelperDuplicates = New MessageBoxHelper.Win32Window(New IntPtr(CInt(gobjHelper.Application.HWnd)))
			i2.Notebook.Internal.MessageBoxHelper.Show(frmHelperDuplicates, gobjHelper.Translator.Translate("Duplicate entities may exist in the chart. These can be found by using Find Matching Entities with the 'Use All Identifiers' option on."), gobjHelper.Application.Caption, MessageBoxButtons.OK)
		End If

		If mblnTextReplaced Then
			gobjChart.ClearUndoStack()
		End If

		mblnRunning = False
		' Closes the lexicon created at the start, discarding the Change All pairs.
		SSCE.SSCE_CloseLex(SSCE.SSCE_GetSid(), mintLexID)

	End Sub

#End Region

#Region "Main Functions"

	''' <summary>
	''' Walks one iterator from its first item, checking only shown items unless mblnRevealAll is
	''' set, and updates the progress bar through IncrementHourGlass. The body runs before the
	''' AtLast test, so callers pass only iterators with lngTotal &gt; 0. The loop also stops early
	''' when IncrementHourGlass reports Escape, and the hourglass is ended on both normal exit and
	''' error.
	''' </summary>
	Private Sub CheckSpellingInInteractor(ByRef iter As Interop.cyriRo.LNChartItemIterator, ByRef lngTotal As Integer)

		Dim objHG As Interop.PlginLib.Ci2VBHourGlass7
		Dim objCI As Interop.cyriRo.LNChartItem
		Dim lngCount As Integer
		Dim lngInc As Integer

		On Error GoTo errhand
		lngInc = WorkOutIncRate(lngTotal)
		lngCount = 1

		objHG = gobjHelper.Application.StartHourGlassWithProgress(gobjHelper.Translator.Translate("Checking..."), 1, lngTotal)

		' Rewinds the iterator, which DoCommand's counting loop left at its end.
		iter.MoveFirst()

		Do
			objCI = iter.Current

			If (objCI.Shown = True Or mblnRevealAll = True) Then
				' A True result means CheckEntity reported a label change through ChangeLabel's
				' True path, which DoCommand turns into the duplicate-entities warning.
				If CheckItem(objCI) = True Then
					mUseEntityMatching = True
				End If
			End If
			iter.MoveNext()

		Loop While IncrementHourGlass(objHG, lngCount, lngInc) AndAlso Not iter.AtLast

errhand:
		objHG.EndHourGlass()
		objHG = Nothing
	End Sub

#Region "CheckSpellingInInteractor Functions"

	''' <summary>
	''' Progress step: about 100 updates for large totals and about 10 for medium ones. It is never
	''' below 1, so the Mod in IncrementHourGlass cannot divide by zero. Examples: 1000 gives 10, 60
	''' gives 6, 7 gives 1.
	''' </summary>
	Private Function WorkOutIncRate(ByRef lngTotal As Integer) As Integer
		If lngTotal > 100 Then
			WorkOutIncRate = CInt(lngTotal / 100)
		ElseIf lngTotal > 10 Then 
			WorkOutIncRate = CInt(lngTotal / 10)
		Else
			WorkOutIncRate = 1
		End If
	End Function

	''' <summary>
	''' Label items (itLabel) have their label and common fields checked directly. Entity and link
	''' items go through CheckEntity when gWhere includes their kind. The function returns True when
	''' either CheckEntity call does.
	''' </summary>
	Private Function CheckItem(ByRef objCI As Interop.cyriRo.LNChartItem) As Boolean
		Dim strText As String
		Dim blnEm As Boolean

		blnEm = False

		If objCI.ItemType = Interop.cyriRo.ChartItemTypeMask.itLabel Then
			If (gWhat And TextOptions.toItemLabel) = TextOptions.toItemLabel Then
				strText = objCI.Label

				' mobjCurrItem and mDesType must be set before CheckText, because ProvideGUI
				' builds the dialog caption from them.
				mobjCurrItem = objCI
				mDesType = description.desLabel
				If CheckText(strText, TextOptions.toItemLabel) Then
					objCI.Label = strText
				End If

				CheckCommon(objCI)
			End If
		End If

		If (objCI.ItemType And ChartItemTypeMask.itEntityStyle) = Interop.cyriRo.ChartItemTypeMask.itEntityStyle Then
			If (gWhere And SearchArea.cwEntities) = SearchArea.cwEntities Then
				If CheckEntity(objCI) = True Then
					blnEm = True
				End If
			End If
		End If

		If (objCI.ItemType And Interop.cyriRo.ChartItemTypeMask.itLinkStyle) = Interop.cyriRo.ChartItemTypeMask.itLinkStyle Then
			If (gWhere And SearchArea.cwLinks) = SearchArea.cwLinks Then
				If CheckEntity(objCI) = True Then
					blnEm = True
				End If
			End If
		End If

		CheckItem = blnEm

	End Function

#End Region

#Region "Check Common Code"

	''' <summary>
	''' Core check of one string. It converts each LF to CR LF, masks characters above 255, opens an
	''' engine block and loops over the reported words, letting ProvideGUI or automatic user-lexicon
	''' replacements edit the block. It then reads the block back, restores the masked characters,
	''' converts CR LF back and returns whether anything was replaced. Callers write strText back
	''' only on True, so a False result leaves the chart field untouched.
	''' </summary>
	Private Function CheckText(ByRef strText As String, ByRef opts As MForm.TextOptions) As Boolean
		Dim lngBlkID As Short
		Dim strMasked As String
		Dim strOriginal As String
		Dim strNew As String
		Dim strBuffer As String = ""
		Dim strResult As String = ""
		Dim lngWords As Short
		Dim blnReplace As Boolean
		Dim blnIgnore As Boolean
		Dim blnOK As Boolean
		Dim strChecked As String
		Dim txtType As TextType

		blnReplace = False
		blnIgnore = False
		blnOK = True

		' Each LF becomes CR LF before checking, for example "a" LF "b" becomes "a" CR LF "b"; the
		' call at the end reverses this.
		ConvertEditBoxString(strText, False)
		strMasked = strText
		strOriginal = strText
		' strMasked holds '*' in place of non-Latin-1 characters, and strOriginal keeps the
		' unmasked text for restoring them.
		txtType = MaskNonLatinText(strMasked)

		If txtType = TextType.Mixed Then
			lngBlkID = OpenBlock(strMasked)
		ElseIf txtType = TextType.AllLatin1 Then 
			lngBlkID = OpenBlock(strText)
		Else
			' All-non-Latin-1 or empty text is not checked, and the function returns False.
			Exit Function
		End If

		' A block id of -1 skips the check; anything below -1 has already raised an error in
		' OpenBlock.
		If lngBlkID <> -1 Then
			blnReplace = False
			lngWords = SSCEVB.SSCEVB_CheckBlock(SSCEVB.SSCEVB_GetSid, lngBlkID, mstrErrWord, strBuffer)

			' The loop ends when the result has bit 64 set or when the field's option bit is no
			' longer in gWhat.
			Do While ((lngWords And 64) <> 64) And ((opts And gWhat) = opts)

				' A negative result aborts the whole run through OUR_CANCEL.
				If lngWords < 0 Then
					Err.Raise(OUR_CANCEL, gobjHelper.Translator.Translate("Check Block"), gobjHelper.Translator.Translate("Unable to check block"))
				End If

				Select Case lngWords

					Case 2
						'-- word was spelt incorrectly and has not yet been ignored
						'-- present user with suggested replacements
						If InUserLex(mstrErrWord) Then
							' Words found by InUserLex are replaced with strBuffer without showing
							' the dialog, and strText is refreshed so later dialogs show the
							' current block.
							SSCEVB.SSCEVB_ReplaceBlockWord(SSCEVB.SSCEVB_GetSid, lngBlkID, strBuffer)
							SSCEVB.SSCEVB_GetBlock(SSCEVB.SSCEVB_GetSid, lngBlkID, strText)
							blnReplace = True Or blnReplace
						Else

							blnOK = True
							' When engine option 512 is 0, a suggestion equal to the reported
							' word, or equal to it once lower-cased, is not shown. Example:
							' reported "paris" with suggestion "Paris" is skipped because
							' LCase("Paris") = "paris".
							If SSCEVB.SSCEVB_GetOption(SSCEVB.SSCEVB_GetSid, 512) = 0 Then

								blnIgnore = True
							End If

							strChecked = strBuffer
							If blnIgnore = True Then

								If strChecked <> mstrErrWord Then
									strChecked = LCase(strChecked)

									If strChecked = mstrErrWord Then
										blnOK = False
									End If

								Else
									blnOK = False
								End If

							End If

							If blnOK Then
								' ProvideGUI results are ORed in, so one replacement anywhere in
								' the block makes CheckText return True.
								blnReplace = ProvideGUI(strText, strBuffer, lngBlkID) Or blnReplace
							End If
						End If

					' These results open the dialog with the reported word as the suggestion
					' argument, passed through the copy strNew.
					Case 1, 16, 8
						strNew = mstrErrWord
						blnReplace = ProvideGUI(strText, strNew, lngBlkID) Or blnReplace

					Case 4
						blnReplace = ProvideGUI(strText, strBuffer, lngBlkID) Or blnReplace
					Case 128
						' Opens the dialog with the delete flag set.
						blnReplace = ProvideGUI(strText, mstrErrWord, lngBlkID, True) Or blnReplace

				End Select

				' Moves to the next word and checks again; the engine keeps its own position
				' inside the block.
				SSCEVB.SSCEVB_NextBlockWord(SSCEVB.SSCEVB_GetSid, lngBlkID)
				lngWords = SSCEVB.SSCEVB_CheckBlock(SSCEVB.SSCEVB_GetSid, lngBlkID, mstrErrWord, strBuffer)
			Loop

			SSCEVB.SSCEVB_GetBlock(SSCEVB.SSCEVB_GetSid, lngBlkID, strResult)

			If txtType = TextType.Mixed Then
				' Puts the original non-Latin-1 characters back in place of the '*' markers before
				' the text returns to the chart.
				ReplaceOriginalNonLatinText(strOriginal, strMasked, strResult)
			End If

			strText = strResult

			' Keeps mblnTextReplaced True for the rest of the run once any string was replaced.
			If Not mblnTextReplaced Then
				mblnTextReplaced = blnReplace
			End If

			CheckText = blnReplace
			' The block is closed and the current item and attribute are cleared after every
			' checked string, so stale context does not reach the next caption.
			SSCEVB.SSCEVB_CloseBlock(SSCEVB.SSCEVB_GetSid, lngBlkID)
			mobjCurrItem = Nothing
			mobjCurrAttribute = Nothing
			ConvertEditBoxString(strText, True)
		End If

	End Function

	''' <summary>
	''' Peeks at the next keyboard message without removing it. It returns True only for an Escape
	''' key-down; otherwise it returns the default False.
	''' </summary>
	Private Function CheckAbort() As Boolean
		Dim winMsg As MForm.MSG
		MForm.PeekMessage(winMsg, 0, WM_KEYFIRST, WM_KEYLAST, PM_NOREMOVE)

		If winMsg.message = WM_KEYDOWN Then
			If winMsg.wParam = VK_ESCAPE Then
				CheckAbort = True
			End If
		End If
	End Function

	''' <summary>
	''' Block capacity is 1.25 times the text length with a floor of 1000, leaving room for
	''' replacements that lengthen the text: 2000 characters give 2500, and 100 characters give
	''' 1000.
	''' </summary>
	Private Function OpenBlock(ByRef strText As String) As Short
		Dim lngMaxBlk As Short

		lngMaxBlk = CShort(Len(strText) * 1.25)

		If lngMaxBlk < 1000 Then
			lngMaxBlk = 1000
		End If

		OpenBlock = SSCEVB.SSCEVB_OpenBlock(SSCEVB.SSCEVB_GetSid(), strText, Len(strText), lngMaxBlk, -1)

		' Only values below -1 are treated as errors here; -1 passes through to CheckText.
		If OpenBlock < -1 Then
			Err.Raise(1234, gobjHelper.Translator.Translate("Check Text"), gobjHelper.Translator.Translate("Unable to open block"))
		End If

	End Function

	''' <summary>
	''' Writes a corrected label. When an entity's label is its identity, both identity and label
	''' are set and True is returned; otherwise only the label is set and the default False is
	''' returned. If setting fails, the handler turns off LabelIsIdentity, sets just the label and
	''' still returns True.
	''' </summary>
	Private Function ChangeLabel(ByRef objCI As Interop.cyriRo.LNChartItem, ByRef strText As String) As Boolean
		Dim objEnt As Interop.cyriRo.LNEntity


		On Error GoTo errhand
		If (objCI.ItemType And ChartItemTypeMask.itEntityStyle) = Interop.cyriRo.ChartItemTypeMask.itEntityStyle Then
			objEnt = CType(objCI, Interop.cyriRo.LNEntity)
			If objEnt.LabelIsIdentity = True Then
				objEnt.Identity = strText
				objCI.Label = strText
				ChangeLabel = True
			End If
		End If

		objCI.Label = strText 
		Exit Function

errhand:
		objEnt.LabelIsIdentity = False
		objEnt.Label = strText
		ChangeLabel = True

	End Function

	''' <summary>
	''' Checks an entity or link: first its label if toItemLabel is on, then its common fields and
	''' every card through CheckLNEntity or CheckLNLink. It returns True only when ChangeLabel does.
	''' </summary>
	Private Function CheckEntity(ByRef objCI As Interop.cyriRo.LNChartItem) As Boolean

		Dim strText As String
		Dim objEnt As Interop.cyriRo.LNEntity
		Dim objLink As Interop.cyriRo.LNLink
		CheckEntity = False

		' mDesType selects the entity or link label caption before the label is checked.
		If (objCI.ItemType And Interop.cyriRo.ChartItemTypeMask.itEntityStyle And 3) <> 0 Then
			mDesType = description.desEntityLabel
		End If

		If (objCI.ItemType And Interop.cyriRo.ChartItemTypeMask.itLinkStyle And 4) <> 0 Then
			mDesType = description.desLinkLabel
		End If

		If (gWhat And TextOptions.toItemLabel) = TextOptions.toItemLabel Then
			mobjCurrItem = objCI
			strText = objCI.Label

			If CheckText(strText, TextOptions.toItemLabel) Then
				If ChangeLabel(objCI, strText) Then
					CheckEntity = True
				End If
			End If
		End If

		If (objCI.ItemType And Interop.cyriRo.ChartItemTypeMask.itEntityStyle And 3) <> 0 Then
			objEnt = CType(objCI, Interop.cyriRo.LNEntity)
			CheckLNEntity(objEnt)
		End If

		If (objCI.ItemType And Interop.cyriRo.ChartItemTypeMask.itLinkStyle And 4) <> 0 Then
			objLink = CType(objCI, Interop.cyriRo.LNLink)
			CheckLNLink(objLink)
		End If

	End Function

	''' <summary>
	''' Checks the common item fields, then every card, passing each card's zero-based index for the
	''' caption; a CardCount of 0 skips the loop.
	''' </summary>
	Private Function CheckLNEntity(ByRef objEntity As Interop.cyriRo.LNEntity)
		Dim c As Short

		CheckCommon(objEntity) 

		For c = 0 To objEntity.CardCount - 1

			CheckCard(objEntity, objEntity.Card(c), c)

		Next c

	End Function

	Private Function CheckLNLink(ByRef objLink As Interop.cyriRo.LNLink)
		Dim c As Short
		CheckCommon(objLink) 

		For c = 0 To objLink.CardCount - 1
			CheckCard(objLink, objLink.Card(c), c)
		Next c

	End Function

	''' <summary>
	''' Checks the item's description, date-time description, source reference, source type and text
	''' attributes, each only when its gWhat bit is set, and writes back only the fields CheckText
	''' changed.
	''' </summary>
	Private Function CheckCommon(ByRef objCI As Interop.cyriRo.LNChartItem)
		Dim strText As String

		If (gWhat And TextOptions.toItemDescription) = TextOptions.toItemDescription Then
			strText = objCI.Description
			mDesType = description.desItemDescription

			mobjCurrItem = objCI
			If CheckText(strText, TextOptions.toItemDescription) Then
				objCI.Description = strText
			End If
		End If

		If (gWhat And TextOptions.toItemDTDescription) = TextOptions.toItemDTDescription Then
			strText = objCI.DateTimeDescription
			mDesType = description.desItemDTDescription

			mobjCurrItem = objCI
			If CheckText(strText, TextOptions.toItemDTDescription) Then
				objCI.DateTimeDescription = strText
			End If
		End If

		If (gWhat And TextOptions.toItemSourceRef) = TextOptions.toItemSourceRef Then
			strText = objCI.SourceReference
			mDesType = description.desItemSourceRef

			mobjCurrItem = objCI
			If CheckText(strText, TextOptions.toItemSourceRef) Then
				objCI.SourceReference = strText
			End If
		End If

		If (gWhat And TextOptions.toItemSourceType) = TextOptions.toItemSourceType Then
			strText = objCI.SourceType
			mDesType = description.desItemSourceType

			mobjCurrItem = objCI
			If CheckText(strText, TextOptions.toItemSourceType) Then
				objCI.SourceType = strText
			End If
		End If

		If (gWhat And TextOptions.toTextAttributes) = TextOptions.toTextAttributes Then
			CheckAttributes(objCI)
		End If

	End Function

	''' <summary>
	''' Checks each card field enabled in gWhat and writes back only the fields CheckText changed.
	''' mDesType and mobjCurrItem are set before each CheckText so the caption names the card field.
	''' </summary>
	Private Function CheckCard(ByRef objCI As Interop.cyriRo.LNChartItem, ByRef objCard As Interop.cyriRo.LNCard, ByRef index As Short)
		Dim strText As String

		If (gWhat And TextOptions.toCardSummary) = TextOptions.toCardSummary Then
			strText = objCard.Summary
			mDesType = description.desCardSummary
			mobjCurrItem = objCI

			If CheckText(strText, TextOptions.toCardSummary) Then
				objCard.Summary = strText
			End If

		End If

		If (gWhat And TextOptions.toCardDTDescription) = TextOptions.toCardDTDescription Then
			strText = objCard.DateTimeDescription
			mDesType = description.desCardDTDescription
			mCardIndex = index
			mobjCurrItem = objCI

			If CheckText(strText, TextOptions.toCardDTDescription) Then
				objCard.DateTimeDescription = strText
			End If

		End If

		If (gWhat And TextOptions.toCardDescription) = TextOptions.toCardDescription Then
			strText = objCard.Text
			mDesType = description.desCardDescription
			mCardIndex = index
			mobjCurrItem = objCI

			If CheckText(strText, TextOptions.toCardDescription) Then
				objCard.Text = strText
			End If

		End If

		If (gWhat And TextOptions.toCardSourceRef) = TextOptions.toCardSourceRef Then
			strText = objCard.SourceReference
			mDesType = description.desCardSourceRef
			mobjCurrItem = objCI

			If CheckText(strText, TextOptions.toCardSourceRef) Then
				objCard.SourceReference = strText
			End If

		End If

		If (gWhat And TextOptions.toCardSourceType) = TextOptions.toCardSourceType Then
			strText = objCard.SourceType
			mDesType = description.desCardSourceType
			mobjCurrItem = objCI

			If CheckText(strText, TextOptions.toCardSourceType) Then
				objCard.SourceType = strText
			End If

		End If
	End Function

	''' <summary>
	''' Checks the value of every text-type attribute on the item, setting mobjCurrAttribute so the
	''' caption names the attribute. The error handler clears that attribute and raises again only
	''' for OUR_CANCEL; any other error ends the attribute loop for this item without a message.
	''' </summary>
	Private Function CheckAttributes(ByRef objCI As Interop.cyriRo.LNChartItem)
		Dim c As Integer
		Dim lgnNumofAttrs As Integer
		Dim objAttr As Interop.cyriRo.LNAttributeClass
		Dim strText As String

		On Error GoTo errhand
		lgnNumofAttrs = objCI.AttributeCount()
		For c = 0 To lgnNumofAttrs - 1
			objAttr = objCI.Attributes(c)
			If (gWhat And TextOptions.toTextAttributes) = TextOptions.toTextAttributes Then
				If objAttr.Type = Interop.cyriRo.AttributeType.AttText Then
					strText = CStr(objCI.AttributeValue(objAttr))
					mDesType = description.desTextAttributes
					mobjCurrItem = objCI
					mobjCurrAttribute = objAttr
					If CheckText(strText, TextOptions.toTextAttributes) Then
						objCI.AttributeValue(objAttr) = strText
					End If
				End If
			End If
		Next c

		Exit Function

errhand:
		mobjCurrAttribute = Nothing
		If Err.Number = OUR_CANCEL Then
			Err.Raise(OUR_CANCEL)
		End If

	End Function

#End Region

	''' <summary>
	''' Shows the correction dialog for one word and applies the choice to the open block or to a
	''' lexicon. It returns False only for Ignore and Ignore All; every other choice returns True,
	''' so the caller treats the string as replaced. Cancel saves the dialog position and then
	''' raises OUR_CANCEL, so nothing after the Select runs on that path.
	''' </summary>
	Private Function ProvideGUI(ByVal strBlock As String, ByRef strOriginal As String, ByRef intBlkID As Short, Optional ByRef blnDel As Boolean = False) As Boolean
		Dim ans As Boolean
		'prepare the description line before its usage

		ans = True
		With mfrmCorrection
			' The caption must be rebuilt from the current item, attribute and field state before
			' DoIt shows it.
			CreateDescription()

			Select Case .DoIt(strBlock, mobjCurrItem, SSCEVB.SSCEVB_GetSid, mstrErrWord, intBlkID, mstrDescription, m_persisted, blnDel)
				Case MForm.SpellingDlg.sdCancel
					.DisconnectView()
					m_persisted.DesktopLocation = .DesktopLocation
					RaiseEvent FirstRunChange()
					Err.Raise(OUR_CANCEL)

				Case MForm.SpellingDlg.sdDelete
					SSCEVB.SSCEVB_DelBlockWord(SSCEVB.SSCEVB_GetSid, intBlkID, mstrErrWord)
				Case MForm.SpellingDlg.sdIgnore
					'-- No additional processing required
					ans = False
				Case MForm.SpellingDlg.sdIgnoreAll
					' Ignore All adds the word and its lower-case form to the lexicon with an
					' empty path name, the same lexicon InUserLex searches.
					SSCEVB.SSCEVB_AddToLex(SSCEVB.SSCEVB_GetSid, SSCEVB.SSCEVB_GetLexId(""), strOriginal, 105, "")
					SSCEVB.SSCEVB_AddToLex(SSCEVB.SSCEVB_GetSid, SSCEVB.SSCEVB_GetLexId(""), LCase(strOriginal), 105, "")
					ans = False
				Case MForm.SpellingDlg.sdChange
					SSCEVB.SSCEVB_ReplaceBlockWord(SSCEVB.SSCEVB_GetSid, intBlkID, mstrErrWord)
				Case MForm.SpellingDlg.sdChangeAll
					' Change All pairs both the word and its lower-case form with the replacement
					' in the run-only lexicon mintLexID, then replaces this occurrence.
					SSCEVB.SSCEVB_AddToLex(SSCEVB.SSCEVB_GetSid, mintLexID, strOriginal, 65, mstrErrWord)
					SSCEVB.SSCEVB_AddToLex(SSCEVB.SSCEVB_GetSid, mintLexID, LCase(strOriginal), 65, mstrErrWord)
					SSCEVB.SSCEVB_ReplaceBlockWord(SSCEVB.SSCEVB_GetSid, intBlkID, mstrErrWord)
				Case MForm.SpellingDlg.sdAdd
					' Add stores the word in the lexicon whose file GetUserLex resolves.
					SSCEVB.SSCEVB_AddToLex(SSCEVB.SSCEVB_GetSid, CShort(GetUserLex), strOriginal, 105, "")
			End Select

			.DisconnectView()
			m_persisted.DesktopLocation = .DesktopLocation
		End With

		' The chart is redrawn after every dialog that does not cancel, whatever the choice.
		MForm.gobjChart.ForceRedraw()

		RaiseEvent FirstRunChange()

		Return ans

	End Function

	''' <summary>
	''' Advances the item counter and, every inc items, checks for Escape and moves the progress
	''' bar; with inc 10 this happens at counts 10, 20 and 30. It returns False only when Escape is
	''' pending, which ends CheckSpellingInInteractor's loop.
	''' </summary>
	Private Function IncrementHourGlass(ByRef hg As Interop.PlginLib.Ci2VBHourGlass7, ByRef count As Integer, ByRef inc As Integer) As Boolean
		IncrementHourGlass = True
		count = count + 1

		If count Mod inc = 0 Then

			If CheckAbort() Then
				IncrementHourGlass = False
			End If

			hg.SetProgress(count)

		End If

	End Function

#End Region

#Region "Description Functions"

	''' <summary>
	''' Builds mstrDescription, the dialog caption. With no current item or attribute, it names the
	''' legend entry type from mintLegEntType; otherwise it uses mDesType with the item's display
	''' label from GetItemLabel. Card captions show the index 1-based, so mCardIndex 0 gives "Card
	''' 1". A value matching no case leaves the previous caption.
	''' </summary>
	Private Sub CreateDescription()

		Dim Line1 As String
		Dim CardNo As Short

		If mobjCurrItem Is Nothing And mobjCurrAttribute Is Nothing Then
			Select Case mintLegEntType
				Case 0
					mstrDescription = gobjHelper.Translator.Translate("Legend Title Entry")

				Case 1
					mstrDescription = gobjHelper.Translator.Translate("Legend Attribute Entry")

				Case 2
					mstrDescription = gobjHelper.Translator.Translate("Legend Icon Entry")

				Case 3
					mstrDescription = gobjHelper.Translator.Translate("Legend Line Entry")

				Case 4
					mstrDescription = gobjHelper.Translator.Translate("Legend Font Entry")

				Case 5
					mstrDescription = gobjHelper.Translator.Translate("Legend Link Entry")
			End Select

			Exit Sub
		End If

		Line1 = GetItemLabel(mobjCurrItem)
		CardNo = CShort(mCardIndex + 1)

		Select Case mDesType

			Case description.desLabel
				mstrDescription = gobjHelper.Translator.Translate("Label")

			Case description.desLinkLabel
				mstrDescription = gobjHelper.Translator.Translate("Link Label")

			Case description.desEntityLabel
				mstrDescription = gobjHelper.Translator.Translate("Entity Label")

			Case description.desItemDescription
				mstrDescription = gobjHelper.Translator.IntlFormat("Item Description")

			Case description.desItemDTDescription
				mstrDescription = gobjHelper.Translator.IntlFormat("Date & Time Description")

			Case description.desItemSourceRef
				mstrDescription = gobjHelper.Translator.IntlFormat("Item Source Reference")

			Case description.desItemSourceType
				mstrDescription = gobjHelper.Translator.IntlFormat("Item Source Type")

			Case description.desCardSummary
				mstrDescription = gobjHelper.Translator.IntlFormat("Summary of Card %d of %S", CardNo, Line1)

			Case description.desCardDTDescription
				mstrDescription = gobjHelper.Translator.IntlFormat("Date & Time Description of Card %d of %S", CardNo, Line1)

			Case description.desCardDescription
				mstrDescription = gobjHelper.Translator.IntlFormat("Description of Card %d of %S", CardNo, Line1)

			Case description.desCardSourceType
				mstrDescription = gobjHelper.Translator.IntlFormat("Source Type of Card %d of %S", CardNo, Line1)

			Case description.desCardSourceRef
				mstrDescription = gobjHelper.Translator.IntlFormat("Source Reference of Card %d of %S", CardNo, Line1)

			Case description.desTextAttributes
				' mobjCurrAttribute must be set for this case, and only CheckAttributes sets it.
				mstrDescription = gobjHelper.Translator.IntlFormat("%s of %S", mobjCurrAttribute.Name, Line1)

		End Select

	End Sub

#End Region

#Region "Check Legend Function"

	''' <summary>
	''' Checks legend text when toLegend is enabled and the legend has items and is shown. All
	''' entries are read into an array first. If any text changed, the legend is cleared and rebuilt
	''' from the array with its saved properties, so entries keep their order and unchanged ones are
	''' added back as they were read.
	''' </summary>
	Private Sub CheckLegend()
		Dim lngFontFace As Integer
		Dim lngRGBColor As Integer
		Dim lngFontCharSet As Integer
		Dim objLegendFont As LNFont = Nothing
		Dim intTotalNumOfLegEnts As Integer
		Dim c As Integer
		Dim TypeArr() As MForm.LegendItem
		Dim lyrOld As Integer
		Dim lngUnderline As Integer
		Dim blnShown As Boolean
		Dim blnChanged As Boolean
		Dim objLegend As ILNLegend

		blnChanged = False

		If (gWhat And TextOptions.toLegend) <> TextOptions.toLegend Then
			Exit Sub
		End If

		If IsLegendPresentAndShown() = False Then
			Exit Sub
		End If

		objLegend = CType(gobjChart, ILNLegend)

		objLegend.GetProperties(lngFontFace, lngRGBColor, lngFontCharSet, lyrOld, lngUnderline, objLegendFont, blnShown)
		intTotalNumOfLegEnts = objLegend.ItemCount()

		ReDim TypeArr(intTotalNumOfLegEnts)
		For c = 0 To intTotalNumOfLegEnts - 1
			objLegend.GetItemProperties(c, TypeArr(c).itemType, TypeArr(c).strImagename, TypeArr(c).strText, TypeArr(c).font, TypeArr(c).width, TypeArr(c).dashStyle, TypeArr(c).colour, TypeArr(c).arrows, TypeArr(c).imageShadeColour)
		Next c

		For c = 0 To intTotalNumOfLegEnts - 1

			' Sets the type CreateDescription uses for the legend caption; it takes effect only
			' while mobjCurrItem and mobjCurrAttribute are Nothing.
			mintLegEntType = CShort(TypeArr(c).itemType)

			If CheckText(TypeArr(c).strText, TextOptions.toLegend) Then
				blnChanged = True
			End If

		Next c


		If blnChanged = True Then

			objLegend.Clear()
			objLegend.SetProperties(lngFontFace, lngRGBColor, lngFontCharSet, lyrOld, lngUnderline, objLegendFont, blnShown)

			For c = 0 To intTotalNumOfLegEnts - 1

				objLegend.AddItem(TypeArr(c).itemType, TypeArr(c).strImagename, TypeArr(c).strText, TypeArr(c).font, TypeArr(c).width, TypeArr(c).dashStyle, TypeArr(c).colour, TypeArr(c).arrows, TypeArr(c).imageShadeColour)

			Next c

		End If
	End Sub

#End Region

#Region "Registry Functions"

	''' <summary>
	''' Points the engine at the same registry path that FindAndSetOptions reads.
	''' </summary>
	Private Sub FindAndSetRegistryKey()

		SSCEVB.SSCEVB_SetRegTreeName(mUserRegKey)

	End Sub

	''' <summary>
	''' Reads run options from HKEY_CURRENT_USER\mUserRegKey. An i2Coverage value of 1 selects
	''' entities, 2 selects links, and anything else selects both. Each text option is on when its
	''' value is 1, and a missing value counts as 1. The enabled bits are added into gWhat: for
	''' example, only i2ItemLabel and i2Legend at 1 give toItemLabel + toLegend. If the key is
	''' missing, gWhat becomes 0 so no field is checked, and gWhere keeps its previous value.
	''' </summary>
	Private Sub FindAndSetOptions()
		Dim key As RegistryKey
		Dim lngValue As Integer = 0
		Dim lngTemp As Integer

		Dim objPermission As RegistryPermission
		objPermission = New RegistryPermission(RegistryPermissionAccess.Read, mUserRegKey)

		Dim userKey As RegistryKey = Registry.CurrentUser
		key = userKey.OpenSubKey(mUserRegKey)

		If (key Is Nothing) = False Then
			Select Case CInt(key.GetValue("i2Coverage"))
				Case 0
					gWhere = MForm.SearchArea.cwBoth
				Case 1
					gWhere = MForm.SearchArea.cwEntities
				Case 2
					gWhere = MForm.SearchArea.cwLinks
				Case Else
					gWhere = MForm.SearchArea.cwBoth
			End Select

			lngTemp = CInt(key.GetValue("i2CardDescriptionDT", 1))
			If lngTemp = 1 Then
				lngValue = lngValue + TextOptions.toCardDTDescription
			End If

			lngTemp = CInt(key.GetValue("i2CardSourceReference", 1))
			If lngTemp = 1 Then
				lngValue = lngValue + TextOptions.toCardSourceRef
			End If

			lngTemp = CInt(key.GetValue("i2CardSourceType", 1))
			If lngTemp = 1 Then
				lngValue = lngValue + TextOptions.toCardSourceType
			End If

			lngTemp = CInt(key.GetValue("i2CardSummary", 1))
			If lngTemp = 1 Then
				lngValue = lngValue + TextOptions.toCardSummary
			End If

			lngTemp = CInt(key.GetValue("i2CardText", 1))
			If lngTemp = 1 Then
				lngValue = lngValue + TextOptions.toCardDescription
			End If

			lngTemp = CInt(key.GetValue("i2ItemDescription", 1))
			If lngTemp = 1 Then
				lngValue = lngValue + TextOptions.toItemDescription
			End If

			lngTemp = CInt(key.GetValue("i2ItemDescriptionDT", 1))
			If lngTemp = 1 Then
				lngValue = lngValue + TextOptions.toItemDTDescription
			End If

			lngTemp = CInt(key.GetValue("i2ItemLabel", 1))
			If lngTemp = 1 Then
				lngValue = lngValue + TextOptions.toItemLabel
			End If

			lngTemp = CInt(key.GetValue("i2ItemSourceReference", 1))
			If lngTemp = 1 Then
				lngValue = lngValue + TextOptions.toItemSourceRef
			End If

			lngTemp = CInt(key.GetValue("i2ItemSourceType", 1))
			If lngTemp = 1 Then
				lngValue = lngValue + TextOptions.toItemSourceType
			End If

			lngTemp = CInt(key.GetValue("i2Legend", 1))
			If lngTemp = 1 Then
				lngValue = lngValue + TextOptions.toLegend
			End If

			lngTemp = CInt(key.GetValue("i2TextAttributes", 1))
			If lngTemp = 1 Then
				lngValue = lngValue + TextOptions.toTextAttributes
			End If

		Else
			MForm.OutputDebugString("Spelling: Couldn't open regkey for read" + vbCrLf)
		End If

		userKey = Nothing

		gWhat = CType(lngValue, TextOptions)

		' Writes the resulting option values to the debugger output.
		Dim txt As String = CStr(gWhat) + vbCrLf
		MForm.OutputDebugString(txt)
		txt = CStr(gWhere) + vbCrLf
		MForm.OutputDebugString(txt)
	End Sub

#End Region

#Region "String Processing Functions"

	''' <summary>
	''' Converts line endings: from = False inserts a CR before each LF, and from = True removes
	''' each CR, so "a" LF "b" becomes "a" CR LF "b" and back.
	''' </summary>
	Private Sub ConvertEditBoxString(ByRef strText As String, ByRef from As Boolean)
		Dim start As Integer = 1
		Dim after As Boolean = False

		ReplaceReturns(strText, start, from)

	End Sub

	''' <summary>
	''' Recursive scan from start. With from = True, the CR at lngPos is dropped and the scan
	''' resumes one past it. With from = False, a CR is inserted before the LF and the scan resumes
	''' just past the pair, so the same LF is not found again. Recursion depth equals the number of
	''' line breaks.
	''' </summary>
	Private Function ReplaceReturns(ByRef strText As String, ByRef start As Integer, ByRef from As Boolean)
		Dim lngPos As Integer
		Dim lngLen As Integer
		Dim strLeft As String
		Dim ind As String

		ReplaceReturns = Nothing
		If from Then
			ind = vbCr
		Else
			ind = vbLf
		End If

		lngPos = InStr(start, strText, ind, CompareMethod.Binary)

		If lngPos <> 0 Then
			lngLen = Len(strText)
			strLeft = Left(strText, lngPos - 1)

			If from Then
				strText = strLeft + Right(strText, lngLen - lngPos)
				start = lngPos + 1
			Else
				strText = strLeft + vbCr + Right(strText, lngLen - lngPos + 1)
				start = lngPos + 2
			End If

			ReplaceReturns(strText, start, from)
		End If

	End Function

	''' <summary>
	''' Replaces each LF with a space, recursing from start, so "a" LF "b" becomes "a b";
	''' GetItemLabel uses it to keep caption labels on one line.
	''' </summary>
	Private Function RemoveReturns(ByRef strText As String, ByRef start As Integer)
		Dim lngPos As Integer
		Dim lngLen As Integer
		Dim strLeft As String

		RemoveReturns = Nothing
		lngPos = InStr(start, strText, vbLf, CompareMethod.Binary)
		If lngPos <> 0 Then
			lngLen = Len(strText)
			strLeft = Left(strText, lngPos - 1)
			strText = strLeft + " " + Right(strText, lngLen - lngPos)
			start = lngPos + 1
			RemoveReturns(strText, start)
		End If
	End Function

	''' <summary>
	''' Looks the word up in the lexicon with an empty path name, into a 64-character buffer, and
	''' retries in lower case when the first lookup returns -3. The result is True only when the
	''' last lookup returns a positive value.
	''' </summary>
	Private Function InUserLex(ByRef word As String) As Boolean
		Dim strBuff As String = New String(ChrW(0), 64)
		Dim ch As Integer = SSCE.SSCE_FindLexWord(SSCEVB.SSCEVB_GetSid(), SSCEVB.SSCEVB_GetLexId(""), word, strBuff, CShort(Len(strBuff)))
		If ch = -3 Then
			ch = SSCE.SSCE_FindLexWord(SSCEVB.SSCEVB_GetSid(), SSCEVB.SSCEVB_GetLexId(""), LCase(word), strBuff, CShort(Len(strBuff)))
		End If

		InUserLex = (ch > 0)
	End Function

	''' <summary>
	''' Joins the user lexicon folder and file name as folder\file and returns the engine's lexicon
	''' id for that path.
	''' </summary>
	Private Function GetUserLex() As Integer
		Dim userLex As String = ""
		Dim userLexDir As String = ""
		SSCEVB.SSCEVB_GetSelUserLexFile(userLex)
		SSCEVB.SSCEVB_GetUserLexPath(userLexDir)
		GetUserLex = SSCEVB.SSCEVB_GetLexId(userLexDir + "\" + userLex)
	End Function

	''' <summary>
	''' Display name for captions: the label; failing that, for entities the identity and then the
	''' entity type name; for links with no label, the link type name. Line breaks become spaces.
	''' </summary>
	Private Function GetItemLabel(ByRef obj As Interop.cyriRo.LNChartItem) As String
		Dim strText As String
		Dim objEnt As Interop.cyriRo.LNEntity
		Dim objEntStyle As Interop.cyriRo.LNEntityStyle
		Dim objLink As Interop.cyriRo.LNLink = Nothing
		Dim objLinkStyle As Interop.cyriRo.LNLinkStyle
		strText = obj.Label

		If strText = "" Then
			If (obj.ItemType And Interop.cyriRo.ChartItemTypeMask.itEntityStyle And 3) <> 0 Then
				objEnt = CType(obj, Interop.cyriRo.LNEntity)
				strText = objEnt.Identity

				If strText = "" Then
					objEntStyle = CType(objEnt.Style(), Interop.cyriRo.LNEntityStyle)
					strText = objEntStyle.Type().Name()
				End If
			End If

			If (obj.ItemType And Interop.cyriRo.ChartItemTypeMask.itLinkStyle And 4) <> 0 Then
				objLink = CType(obj, Interop.cyriRo.LNLink)
				objLinkStyle = CType(objLink.Style(), Interop.cyriRo.LNLinkStyle)
				strText = objLinkStyle.Type().Name()

			End If

		End If

		RemoveReturns(strText, 1)
		GetItemLabel = strText

	End Function

#End Region

	''' <summary>
	''' True only when the legend has at least one item and its shown flag is set; an empty legend
	''' counts as absent, and its properties are not read.
	''' </summary>
	Private Function IsLegendPresentAndShown() As Boolean
		Dim lngFontFace As Integer
		Dim lngRGBColor As Integer
		Dim lngFontCharSet As Integer
		Dim objLegendFont As LNFont = Nothing
		Dim intNumOfLegEnts As Short
		Dim lngOverLayer As Integer
		Dim blnEnabled As Boolean
		Dim lngUnderline As Integer
		Dim blnShown As Boolean
		Dim objLegend As ILNLegend
		Dim result As Boolean

		blnEnabled = False
		result = False

		objLegend = CType(gobjChart, ILNLegend)
		intNumOfLegEnts = CShort(objLegend.ItemCount())

		If intNumOfLegEnts > 0 Then
			blnEnabled = True
		End If

		If blnEnabled = True Then

			objLegend.GetProperties(lngFontFace, lngRGBColor, lngFontCharSet, lngOverLayer, lngUnderline, objLegendFont, blnShown)

			result = blnShown
		End If

		IsLegendPresentAndShown = result

	End Function

	''' <summary>
	''' Shows the completion message with the host window as its owner.
	''' </summary>
	Private Sub DisplayFinishedMessage()
		Dim strMsg As String
		Dim frmHelperFinished As IWin32Window

		strMsg = gobjHelper.Translator.IntlFormat("The spelling check of the chart is complete.")

		frmHelperFinished = New MessageBoxHelper.Win32Window(New IntPtr(CInt(gobjHelper.Application.HWnd)))
		i2.Notebook.Internal.MessageBoxHelper.Show(frmHelperFinished, strMsg, gobjHelper.Application.Caption, MessageBoxButtons.OK)

	End Sub

#Region "MaskNonLatinText"

	'To replace all Non-Latin-1 Characters with '*'
	Private Function MaskNonLatinText(ByRef str As String) As TextType
		' Replaces each character above code 255 with maskChar and classifies the text. Examples:
		' "abc" followed by one character above 255 becomes "abc*" and is Mixed; "abc" is
		' AllLatin1; "" is AllNonLatin1, since no Latin-1 character was seen.
		Dim strBuilder As New StringBuilder(str)
		Dim hasLatin, hasNonLatin As Boolean
		Dim index As Integer = 0

		hasLatin = False
		hasNonLatin = False

		Dim [type] As TextType = TextType.Mixed

		While index < strBuilder.Length

			If AscW(strBuilder.Chars(index)) > 255 Then
				strBuilder.Chars(index) = maskChar
				hasNonLatin = True
			Else
				hasLatin = True
			End If

			index = index + 1
		End While

		str = strBuilder.ToString()

		If Not hasLatin Then
			[type] = TextType.AllNonLatin1
		ElseIf Not hasNonLatin Then
			[type] = TextType.AllLatin1
		End If

		Return [type]
	End Function

	''' <summary>
	''' Restores the masked characters after checking: each maskChar in the checked text, in order,
	''' takes the original character from the next maskChar position in the masked text. Example:
	''' original "ab" + X + "c", masked "ab*c", checked "Ab*c" gives X back at index 2. A '*'
	''' already in the original sits at a masked position too and maps back to itself. The mapping
	''' depends on the checked text keeping the same number and order of markers.
	''' </summary>
	Private Sub ReplaceOriginalNonLatinText(strOriginal As String, strOriginalMasked As String, ByRef strChecked As String)
		Dim strBuilder As New StringBuilder(strChecked)
		Dim index As Integer = 0
		' Starts at -1 so the first FindNextReplaceIndex call begins scanning at index 0.
		Dim originalIndex As Integer = -1

		While index < strBuilder.Length

			If strBuilder.Chars(index) = maskChar Then
				strBuilder.Chars(index) = strOriginal.Chars(FindNextReplaceIndex(strOriginalMasked, originalIndex))
			End If

			index = index + 1
		End While

		strChecked = strBuilder.ToString()

	End Sub

	''' <summary>
	''' Moves index past the previous match and returns the next position holding maskChar. Because
	''' index is ByRef, successive calls walk the string from left to right.
	''' </summary>
	Private Function FindNextReplaceIndex(str As String, ByRef index As Integer) As Integer
		index = index + 1

		While str.Chars(index) <> maskChar
			index = index + 1
		End While

		FindNextReplaceIndex = index
	End Function

#End Region

End Class

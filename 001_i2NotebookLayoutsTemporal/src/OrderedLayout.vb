' Exposes an ordered chart layout to a COM host as a command plugin. The plugin's settings (item
' separation, apply-to period, ambiguous date actions, animation and incremental-layout state)
' live in private fields. They are saved and restored through .NET serialization or a host
' property bag, and callers change them through public properties and a property page. When the
' host runs the command, DoCommand copies the settings into a new property bag and runs a common
' layout manager on the current chart with an ordered layout manager. It then clears the
' incremental state. COM registration writes the class's registry entries, and SetLocale prepares
' the translator behind the menu, tooltip, status and layout name texts.
Imports i2.Notebook.Internal.AxHostHelper
Imports LayoutEnums = i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums
Imports Microsoft.Win32
Imports Resources = i2.Notebook.Layouts.Temporal.My.Resources.TemporalLayoutStrings

<Serializable(), _
 System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None), _
 System.Runtime.InteropServices.ProgId("Temporal.OrderedLayout.7"), _
 System.Runtime.InteropServices.Guid("29C4FFCE-28D6-4C95-8DEF-A666763F5B70"), _
 System.Runtime.InteropServices.ComVisible(True)> _
Partial Public Class OrderedLayout
    Inherits i2.Notebook.Support.Plugin
    Implements IOrderedLayout, Interop.cyriRo.Ii2Component, Interop.cyriRo.Ii2AuthorDescription, Interop.cyriRo.Ii2CommandUI
    Implements Interop.cyriRo.Ii2ApplicationScope, Interop.cyriRo.Ii2ChartScope, Interop.cyriRo.Ii2Options
    Implements Interop.cyriRo.Ii2SyncCommand, Interop.cyriRo.Ii2IncrementalLayout, Interop.cyriRo.Ii2SpecifyPropertyPages
    Implements Interop.cyriRo.Ii2LocaleScope

#Region "Constants"
    '  ---------------
    '  Implementation of the Ii2CommandUI interface
    '  ---------------
    Private Const FS_PLUGIN_TITLE As String = "Ordered Layout"
    ''' <summary>
    ''' Help context number that PropertySheetHelp passes to the host's Help call after widening it
    ''' with CInt.
    ''' </summary>
    Private Const FL_HELP_CONTEXT_ID As Short = 2100

    ''' <summary>
    ''' Topic number that CallHelpOn opens in the help file.
    ''' </summary>
    Private Const TOOLBAR_BUTTON_HELP_ID As Short = 7005
#End Region

#Region "Component Registration" 'Private helper methods

    ' ------------------------------------------------------------
    ' Name:       RegisterFunction
    ' Purpose:    Add class categories to Windows Registry
    ' Parameters: [t] - type of class declaring attribute
    ' Returns:    None
    ' ------------------------------------------------------------
    <System.Runtime.InteropServices.ComRegisterFunction()> _
    Private Shared Sub RegisterFunction(ByVal [t] As Type)
        ' Runs during COM registration because of the ComRegisterFunction attribute. It opens the
        ' CLSID key for the class GUID, formatted with braces by ToString("B"), and writes the
        ' untranslated component name into that key. It then adds five category subkeys under
        ' Implemented Categories. If the CLSID key is absent it returns before writing anything.
        Dim k As RegistryKey
        Dim c As RegistryKey
        Dim subKey As RegistryKey

        ' Open the CLSID\{guid} key for write access
        k = Registry.ClassesRoot.OpenSubKey("CLSID\" + [t].GUID.ToString("B"), True)
        ' Cleared before the Try so the Finally block can tell whether the categories key was ever
        ' opened.
        c = Nothing

        ' Without the CLSID key there is nothing to annotate, so registration silently does
        ' nothing.
        If k Is Nothing Then Return

        k.SetValue("", Resources.UntranslatedOrderedLayoutComponentName)

        Try
            ' Opened writable because the category subkeys are created beneath it.
            c = k.OpenSubKey("Implemented Categories", True)

            ' CreateSubKey opens a key that already exists, so repeating registration leaves the
            ' same five subkeys. Each handle is closed at once because only the key's presence
            ' matters.
            subKey = c.CreateSubKey("{29C44DB4-28D6-4C95-8DEF-A666763F5B70}")
            subKey.Close()
            subKey = c.CreateSubKey("{29C44DBB-28D6-4C95-8DEF-A666763F5B70}")
            subKey.Close()
            subKey = c.CreateSubKey("{29C44DBC-28D6-4C95-8DEF-A666763F5B70}")
            subKey.Close()
            subKey = c.CreateSubKey("{29C44DBD-28D6-4C95-8DEF-A666763F5B70}")
            subKey.Close()
            subKey = c.CreateSubKey("{29C44DBE-28D6-4C95-8DEF-A666763F5B70}")
            subKey.Close()

        Finally
            ' Closes the child before the parent. It runs on both success and exception, and any
            ' exception still propagates to the registration caller.
            If c IsNot Nothing Then c.Close()
            If k IsNot Nothing Then k.Close()
        End Try
    End Sub

    ' ------------------------------------------------------------
    ' Name:       UnregisterFunction
    ' Purpose:    Remove class from Windows Registry
    ' Parameters: [t] - type of class declaring attribute
    ' Returns:    None
    ' ------------------------------------------------------------
    <System.Runtime.InteropServices.ComUnregisterFunction()> _
    Private Shared Sub UnregisterFunction(ByVal [t] As Type)

        ' Deletes the whole CLSID subtree, including the category subkeys. When the key does not
        ' exist, DeleteSubKeyTree raises ArgumentException, which is swallowed so unregistering
        ' twice does not fail.
        Try
            Registry.ClassesRoot.DeleteSubKeyTree("CLSID\" + [t].GUID.ToString("B"))

        Catch e As ArgumentException
            '  Do Nothing

        End Try
    End Sub
#End Region

#Region "Variable Declarations"
    ''' <summary>
    ''' Host application object; CallHelpOn calls its Help method with the help file path.
    ''' </summary>
    Private m_App As Interop.cyriRo.LNApplication
    ''' <summary>
    ''' Chart the layout acts on. It is exposed read-only through Chart and handed to the common
    ''' layout manager in DoCommand.
    ''' </summary>
    Private foCurrentChart As Interop.cyriRo.LNChart

    Private foi2OrderedLayoutPlugIn As i2OrderedLayoutManager

    ''' <summary>
    ''' Spacing value that is written to the property bag as ItemSeparation for each layout run.
    ''' </summary>
    Private fdItemSeparation As Double = 0.2

    Private feApplyTo As LayoutEnums.i2tlApplyToOptionsEnum = GE_I2TL_DEFAULT_APPLY_TO
    ''' <summary>
    ''' Now is taken at construction, so both period bounds start as the same moment until they are
    ''' set or restored.
    ''' </summary>
    Private faApplyToSpecifiedPeriodFrom As Date = Now
    Private faApplyToSpecifiedPeriodTo As Date = Now
    Private feAmbiguousFromDateAction As LayoutEnums.i2tlAmbiguousDateActionsEnum = GE_I2TL_DEFAULT_AMBIGUOUS_FROM_DATE_ACTION
    Private feAmbiguousToDateAction As LayoutEnums.i2tlAmbiguousDateActionsEnum = GE_I2TL_DEFAULT_AMBIGUOUS_TO_DATE_ACTION
    Private fbAnimate As Boolean = False
    ''' <summary>
    ''' Incremental-layout state, set by the host through Ii2IncrementalLayout. DoCommand clears
    ''' both fields after a run that completes, so they apply to one run only.
    ''' </summary>
    Private fbLayoutIncrementally As Boolean = False
    Private flFirstImportedItemId As Integer = -1
#End Region

#Region "UserControl Events"
    ''' <summary>
    ''' Restores the fields from SerializationInfo using the same key names WriteProperties stores.
    ''' The enums are read back as Int32. A missing key or a type mismatch jumps to the handler, and
    ''' any fields assigned before the failure keep their new values.
    ''' </summary>
    Protected Overrides Sub ReadProperties(ByVal info As System.Runtime.Serialization.SerializationInfo)

        On Error GoTo ErrorHandler

        fdItemSeparation = info.GetDouble("ItemSeparation")
        feApplyTo = CType(info.GetInt32("ApplyTo"), LayoutEnums.i2tlApplyToOptionsEnum)
        faApplyToSpecifiedPeriodFrom = info.GetDateTime("SpecifiedPeriodFrom")
        faApplyToSpecifiedPeriodTo = info.GetDateTime("SpecifiedPeriodTo")
        feAmbiguousFromDateAction = CType(info.GetInt32("AmbiguousFromDateAction"), LayoutEnums.i2tlAmbiguousDateActionsEnum)
        feAmbiguousToDateAction = CType(info.GetInt32("AmbiguousToDateAction"), LayoutEnums.i2tlAmbiguousDateActionsEnum)

        fbAnimate = info.GetBoolean("Animate")
        fbLayoutIncrementally = info.GetBoolean("LayoutIncrementally")
        flFirstImportedItemId = info.GetInt32("FirstImportedItemId")

        Exit Sub

ErrorHandler:
        ErrorManager.Append(Err, "OrderedLayout.UserControl_ReadProperties")
        ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
    End Sub

    ''' <summary>
    ''' Enums are stored as Integer so that ReadProperties can read them back with GetInt32. The key
    ''' set must stay in step with ReadProperties.
    ''' </summary>
    Protected Overrides Sub WriteProperties(ByVal info As System.Runtime.Serialization.SerializationInfo)

        On Error GoTo ErrorHandler

        info.AddValue("ItemSeparation", fdItemSeparation)
        info.AddValue("ApplyTo", CInt(feApplyTo))
        info.AddValue("SpecifiedPeriodFrom", faApplyToSpecifiedPeriodFrom)
        info.AddValue("SpecifiedPeriodTo", faApplyToSpecifiedPeriodTo)
        info.AddValue("AmbiguousFromDateAction", CInt(feAmbiguousFromDateAction))
        info.AddValue("AmbiguousToDateAction", CInt(feAmbiguousToDateAction))
        info.AddValue("Animate", fbAnimate)
        info.AddValue("LayoutIncrementally", fbLayoutIncrementally)
        info.AddValue("FirstImportedItemId", flFirstImportedItemId)

        Exit Sub

ErrorHandler:
        ErrorManager.Append(Err, "OrderedLayout.UserControl_WriteProperties")
        ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
    End Sub

    ''' <summary>
    ''' Reads each setting from a host property bag, passing a default for each key. CDbl, CType,
    ''' CDate, CBool and CInt convert the returned values. A failed conversion goes to the handler
    ''' and leaves the earlier fields already updated.
    ''' </summary>
    Private Sub ReadPropertiesFromPropertyBag(ByRef PropBag As Interop.cyriRo.LNPropertyBag)

        On Error GoTo ErrorHandler

        fdItemSeparation = CDbl(PropBag.ReadProperty("ItemSeparation", GD_I2TL_DEFAULT_ITEM_SEPARATION))
        feApplyTo = CType(PropBag.ReadProperty("ApplyTo", GE_I2TL_DEFAULT_APPLY_TO), LayoutEnums.i2tlApplyToOptionsEnum)
        faApplyToSpecifiedPeriodFrom = CDate(PropBag.ReadProperty("SpecifiedPeriodFrom", Now))
        faApplyToSpecifiedPeriodTo = CDate(PropBag.ReadProperty("SpecifiedPeriodTo", Now))
        feAmbiguousFromDateAction = CType(PropBag.ReadProperty("AmbiguousFromDateAction", GE_I2TL_DEFAULT_AMBIGUOUS_FROM_DATE_ACTION), LayoutEnums.i2tlAmbiguousDateActionsEnum)
        feAmbiguousToDateAction = CType(PropBag.ReadProperty("AmbiguousToDateAction", GE_I2TL_DEFAULT_AMBIGUOUS_TO_DATE_ACTION), LayoutEnums.i2tlAmbiguousDateActionsEnum)

        fbAnimate = CBool(PropBag.ReadProperty("Animate", False))
        fbLayoutIncrementally = CBool(PropBag.ReadProperty("LayoutIncrementally", False))
        flFirstImportedItemId = CInt(PropBag.ReadProperty("FirstImportedItemId", GL_I2TL_DEFAULT_FIRST_IMPORTED_ITEM_ID))

        Exit Sub

ErrorHandler:
        ErrorManager.Append(Err, "OrderedLayout.UserControl_ReadProperties")
        ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
    End Sub

    ''' <summary>
    ''' Writes each setting with a default value as the third argument. DoCommand hands this bag to
    ''' the layout run, so these key names form the layout's input. The names match those read by
    ''' ReadPropertiesFromPropertyBag.
    ''' </summary>
    Private Sub WritePropertiesToPropertyBag(ByRef PropBag As Interop.i2PropertyBags.LNPropertyBag)

        On Error GoTo ErrorHandler

        PropBag.WriteProperty("ItemSeparation", fdItemSeparation, GD_I2TL_DEFAULT_ITEM_SEPARATION)
        PropBag.WriteProperty("ApplyTo", feApplyTo, GE_I2TL_DEFAULT_APPLY_TO)
        PropBag.WriteProperty("SpecifiedPeriodFrom", faApplyToSpecifiedPeriodFrom, Now)
        PropBag.WriteProperty("SpecifiedPeriodTo", faApplyToSpecifiedPeriodTo, Now)
        PropBag.WriteProperty("AmbiguousFromDateAction", feAmbiguousFromDateAction, GE_I2TL_DEFAULT_AMBIGUOUS_FROM_DATE_ACTION)
        PropBag.WriteProperty("AmbiguousToDateAction", feAmbiguousToDateAction, GE_I2TL_DEFAULT_AMBIGUOUS_TO_DATE_ACTION)

        PropBag.WriteProperty("Animate", fbAnimate, False)
        PropBag.WriteProperty("LayoutIncrementally", fbLayoutIncrementally, False)
        PropBag.WriteProperty("FirstImportedItemId", flFirstImportedItemId, GL_I2TL_DEFAULT_FIRST_IMPORTED_ITEM_ID)

        Exit Sub

ErrorHandler:
        ErrorManager.Append(Err, "OrderedLayout.UserControl_WriteProperties")
        ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
    End Sub
#End Region


#Region "Author Description"
    ''' <summary>
    ''' Converts each integer in RawCodes to a character with Convert.ToChar and returns the joined
    ''' string through Encrypted. The StringBuilder is sized to the number of codes. Description is
    ''' fixed text, and the function always returns True.
    ''' </summary>
    Private Function Ii2AuthorDescription_GetAuthorDescription(ByRef Description As String, ByRef Encrypted As String) As Boolean Implements Interop.cyriRo.Ii2AuthorDescription.GetAuthorDescription

        Dim RawCodes As Integer()
        Dim CharBuilder As System.Text.StringBuilder
        Dim i As Integer

        ' Author signature codes
        RawCodes = New Integer() {0}

        CharBuilder = New System.Text.StringBuilder(RawCodes.Length)
        For i = 0 To RawCodes.Length - 1
            CharBuilder.Append(Convert.ToChar(RawCodes(i)))
        Next
        Encrypted = CharBuilder.ToString()

        Description = "Component authored by i2"
        Return True
    End Function
#End Region

#Region "Ii2CommandUI"

    Private Sub Ii2CommandUI_CallHelpOn() Implements Interop.cyriRo.Ii2CommandUI.CallHelpOn
        ' ---------------------
        ' i2 Add-On SDK Help
        ' ---------------------
        On Error GoTo ErrorHandler

        ' Trailing backslashes are trimmed from the base folder before "\anbcs.hlp" is appended. A
        ' folder given as "C:\Base\" or as "C:\Base" therefore yields the same path with one
        ' separator.
        m_App.Help(PlugInLibHelper.Options.BaseFolder.TrimEnd(CChar("\")) + "\anbcs.hlp", TOOLBAR_BUTTON_HELP_ID)
        Exit Sub

ErrorHandler:
        ErrorManager.Append(Err, "OrderedLayout.Ii2CommandUI_CallHelpOn")
        ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
    End Sub

    Private ReadOnly Property Ii2CommandUI_TooltipText() As String Implements Interop.cyriRo.Ii2CommandUI.TooltipText
        Get
            On Error GoTo ErrorHandler


            ' When PlugInLibHelper is Nothing, the tooltip is an empty string instead of an error.
            ' If the translation fails, the handler shows the error and the getter returns
            ' Nothing.
            Ii2CommandUI_TooltipText = If(PlugInLibHelper IsNot Nothing, PlugInLibHelper.Translator.Translate("Ordered Chart Layout"), String.Empty)


            Exit Property

ErrorHandler:
            ErrorManager.Append(Err, "OrderedLayout.Ii2CommandUI_TooltipText (Get)")
            ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
        End Get


    End Property
    Private ReadOnly Property Ii2CommandUI_StatusText() As String Implements Interop.cyriRo.Ii2CommandUI.StatusText
        Get
            On Error GoTo ErrorHandler


            ' Follows the same rule as the tooltip: translated text when the helper exists, and an
            ' empty string otherwise.
            Ii2CommandUI_StatusText = If(PlugInLibHelper IsNot Nothing, PlugInLibHelper.Translator.Translate("Rearrange the Chart Using Ordered Layout"), String.Empty)

            Exit Property

ErrorHandler:
            ErrorManager.Append(Err, "OrderedLayout.Ii2CommandUI_StatusText (Get)")
            ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
        End Get


    End Property

    Private ReadOnly Property Ii2CommandUI_PictureDisp() As stdole.StdPicture Implements Interop.cyriRo.Ii2CommandUI.PictureDisp


        Get
            ' No picture is supplied here; the toolbar image comes from the Picture property.
            Return Nothing

        End Get


    End Property

    Private ReadOnly Property Ii2CommandUI_Picture() As stdole.IPicture Implements Interop.cyriRo.Ii2CommandUI.Picture
        Get
            On Error GoTo ErrorHandler
            On Error GoTo ErrorHandler

            ' Loads the "OrderedLayout" resource set from this assembly, reads the
            ' "pctIconImage.Image" entry and converts it with GetIPicture into the OLE picture the
            ' host expects. Failures are reported through the handler.
            Dim iconResources As New System.Resources.ResourceManager("OrderedLayout", [GetType]().Assembly)
            Dim img As System.Drawing.Image = CType(iconResources.GetObject("pctIconImage.Image"), System.Drawing.Image)
            Ii2CommandUI_Picture = GetIPicture(img)

            Exit Property

ErrorHandler:
            ErrorManager.Append(Err, "OrderedLayout.Ii2CommandUI_Picture (Get)")
            ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
        End Get

    End Property

    Private ReadOnly Property Ii2CommandUI_MenuText() As String Implements Interop.cyriRo.Ii2CommandUI.MenuText
        Get
            On Error GoTo ErrorHandler


            ' Uses the same translated title as LayoutName, so the menu entry and the layout name
            ' passed to Run match.
            Ii2CommandUI_MenuText = If(PlugInLibHelper IsNot Nothing, PlugInLibHelper.Translator.Translate(FS_PLUGIN_TITLE), String.Empty)


            Exit Property

ErrorHandler:
            ErrorManager.Append(Err, "OrderedLayout.Ii2CommandUI_MenuText (Get)")
            ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
        End Get

    End Property

#End Region

#Region "Ii2ApplicationScope"

    ''' <summary>
    ''' Unlike the command UI getters, the public properties pass errors to ErrorManager.ReRaise
    ''' instead of showing a message box.
    ''' </summary>
    Public ReadOnly Property Chart() As Interop.cyriRo.LNChart Implements IOrderedLayout.Chart
        Get
            On Error GoTo ErrorHandler

            Chart = foCurrentChart

            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "OrderedLayout.Chart (Get)")
        End Get


    End Property
#End Region

#Region "Properties"

    ''' <summary>
    ''' Stored as given. The value reaches the layout only through the property bag that DoCommand
    ''' builds.
    ''' </summary>
    Public Property ItemSeparation() As Double Implements IOrderedLayout.ItemSeparation
        Get
            On Error GoTo ErrorHandler

            ItemSeparation = fdItemSeparation

            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "OrderedLayout.ItemSeparation (Get)")
        End Get

        Set(ByVal Value As Double)

            On Error GoTo ErrorHandler

            fdItemSeparation = Value

            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "OrderedLayout.ItemSeparation (Let)")
        End Set


    End Property

    ''' <summary>
    ''' Persisted under the "ApplyTo" key as an Integer in serialization and as the enum in the
    ''' property bag.
    ''' </summary>
    Public Property ApplyTo() As LayoutEnums.i2tlApplyToOptionsEnum Implements IOrderedLayout.ApplyTo
        Get
            On Error GoTo ErrorHandler


            ApplyTo = feApplyTo


            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "OrderedLayout.ApplyTo (Get)")
        End Get

        Set(ByVal Value As LayoutEnums.i2tlApplyToOptionsEnum)
            On Error GoTo ErrorHandler


            feApplyTo = Value


            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "OrderedLayout.ApplyTo (Let)")
        End Set


    End Property

    ''' <summary>
    ''' The From and To setters store their dates independently of each other.
    ''' </summary>
    Public Property SpecifiedPeriodFrom() As Date Implements IOrderedLayout.SpecifiedPeriodFrom
        Get
            On Error GoTo ErrorHandler


            SpecifiedPeriodFrom = faApplyToSpecifiedPeriodFrom


            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "OrderedLayout.SpecifiedPeriodFrom (Get)")
        End Get

        Set(ByVal Value As Date)
            On Error GoTo ErrorHandler


            faApplyToSpecifiedPeriodFrom = Value


            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "OrderedLayout.SpecifiedPeriodFrom (Let)")
        End Set


    End Property

    Public Property SpecifiedPeriodTo() As Date Implements IOrderedLayout.SpecifiedPeriodTo
        Get
            On Error GoTo ErrorHandler


            SpecifiedPeriodTo = faApplyToSpecifiedPeriodTo


            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "OrderedLayout.SpecifiedPeriodTo (Get)")
        End Get

        Set(ByVal Value As Date)
            On Error GoTo ErrorHandler


            faApplyToSpecifiedPeriodTo = Value


            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "OrderedLayout.SpecifiedPeriodTo (Let)")
        End Set


    End Property

    ''' <summary>
    ''' The From and To ambiguity actions are separate settings, each with its own default constant.
    ''' </summary>
    Public Property AmbiguousFromDateAction() As LayoutEnums.i2tlAmbiguousDateActionsEnum Implements IOrderedLayout.AmbiguousFromDateAction
        Get
            On Error GoTo ErrorHandler


            AmbiguousFromDateAction = feAmbiguousFromDateAction


            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "OrderedLayout.AmbiguousFromDateAction (Get)")
        End Get

        Set(ByVal Value As LayoutEnums.i2tlAmbiguousDateActionsEnum)
            On Error GoTo ErrorHandler


            feAmbiguousFromDateAction = Value


            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "OrderedLayout.AmbiguousFromDateAction (Let)")
        End Set


    End Property

    Public Property AmbiguousToDateAction() As LayoutEnums.i2tlAmbiguousDateActionsEnum Implements IOrderedLayout.AmbiguousToDateAction
        Get
            On Error GoTo ErrorHandler


            AmbiguousToDateAction = feAmbiguousToDateAction


            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "OrderedLayout.AmbiguousToDateAction (Get)")
        End Get

        Set(ByVal Value As LayoutEnums.i2tlAmbiguousDateActionsEnum)
            On Error GoTo ErrorHandler


            feAmbiguousToDateAction = Value


            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "OrderedLayout.AmbiguousToDateAction (Let)")
        End Set


    End Property

    ''' <summary>
    ''' Display name passed to the layout run. When the helper is Nothing it is empty, and on
    ''' failure the handler leaves it Nothing.
    ''' </summary>
    Private ReadOnly Property LayoutName() As String
        Get
            On Error GoTo ErrorHandler


            LayoutName = If(PlugInLibHelper IsNot Nothing, PlugInLibHelper.Translator.Translate(FS_PLUGIN_TITLE), String.Empty)


            Exit Property

ErrorHandler:
            ErrorManager.Append(Err, "OrderedLayout.LayoutName (Get)")
            ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
        End Get


    End Property
#End Region

#Region "Ii2Component Interface"

    Private ReadOnly Property Ii2Component_Name() As String Implements Interop.cyriRo.Ii2Component.Name
        Get
            ' Not translated, so the component name stays the same across locales and matches the
            ' value RegisterFunction writes to the registry.
            Ii2Component_Name = Resources.UntranslatedOrderedLayoutComponentName
        End Get
    End Property

#End Region


#Region "Ii2IncrementalLayout"
    ''' <summary>
    ''' The host sets this before a run. DoCommand resets it to -1 once the layout finishes.
    ''' </summary>
    Private Property FirstChartItemId() As Integer Implements Interop.cyriRo.Ii2IncrementalLayout.FirstChartItemId
        Get
            Return flFirstImportedItemId
        End Get
        Set(ByVal Value As Integer)
            flFirstImportedItemId = Value
        End Set
    End Property
    Private Property LayoutIncrementally() As Boolean Implements Interop.cyriRo.Ii2IncrementalLayout.LayoutIncrementally
        Get
            Return fbLayoutIncrementally
        End Get
        Set(ByVal Value As Boolean)
            fbLayoutIncrementally = Value
        End Set
    End Property
#End Region


    ' -----------------------------------------------------------------------------
    ' Name:       Ii2SyncCommand_DoCommand
    ' Purpose:    Executes the Rearrange command (Layout)
    ' -----------------------------------------------------------------------------
    Private Sub Ii2SyncCommand_DoCommand() Implements Interop.cyriRo.Ii2SyncCommand.DoCommand
        ' Builds a fresh property bag from the current settings and creates a new ordered layout
        ' manager for each run, so no layout state carries over between commands. The common
        ' layout manager is pointed at foCurrentChart and then runs with the manager, the bag and
        ' the translated layout name.
        On Error GoTo ErrorHandler
        Dim PropBag As Interop.i2PropertyBags.LNPropertyBag = New Interop.i2PropertyBags.CPropertyBag

        WritePropertiesToPropertyBag(PropBag)
        ' Added after the persisted settings, so it goes to every run but is never part of the
        ' plugin's saved state.
        PropBag.WriteProperty("ExcludeEndThemes", "Yes", "No")  'manually add this readproperty, instead of (none) as that is deprecated.

        Dim poChartLayouts As _Ii2LayoutManager = New i2OrderedLayoutManager
        Dim layout As New i2CommonLayoutManager
        layout.Chart = foCurrentChart
        layout.Run(poChartLayouts, PropBag, LayoutName)
        ' These resets are reached only when Run returns normally. An error jumps to the handler
        ' first, so the incremental settings remain for the next attempt.
        fbLayoutIncrementally = False
        flFirstImportedItemId = -1
        Exit Sub
ErrorHandler:
        ErrorManager.Append(Err, "OrderedLayout.Ii2SyncCommand_DoCommand")
        ' The error is appended before the check. When the last error equals the user-cancel code,
        ' the command ends quietly; any other error is shown.
        Const userCancel = -2147220892
        Dim lError As Integer = ErrorManager.LastError()
        If lError = userCancel Then
            Exit Sub
        End If
        ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
    End Sub

#Region "Ii2SpecifyPropertyPages"

    ''' <summary>
    ''' Adds a single property page GUID to the collection the host supplies.
    ''' </summary>
    Public Overloads Sub GetPages(ByVal pages As Interop.cyriRo.LNGuidCollection) Implements Interop.cyriRo.Ii2SpecifyPropertyPages.GetPages
        Dim lsPageGuid As String

        lsPageGuid = "{29C4FFCD-28D6-4C95-8DEF-A666763F5B70}"

        pages.Add(lsPageGuid)

    End Sub

    Public Sub PropertySheetHelp() Implements IOrderedLayout.PropertySheetHelp
        ' Calls Help on PlugInLibHelper.Application rather than on m_App, using the property
        ' sheet's help context.
        PlugInLibHelper.Application.Help(CInt(FL_HELP_CONTEXT_ID))
    End Sub

#End Region

#Region "Ii2_LocaleScope"
    ''' <summary>
    ''' Hands the host's locale to InitialisePlugInLibHelper, which is used for the translated
    ''' texts. Errors are re-raised to the host rather than shown.
    ''' </summary>
    Private Sub Ii2LocaleScope_SetLocale(ByVal plLocale As Integer) Implements Interop.cyriRo.Ii2LocaleScope.SetLocale
        On Error GoTo ErrorHandler
        InitialisePlugInLibHelper(plLocale) ' Translation
        Exit Sub

ErrorHandler:
        ErrorManager.ReRaise(Err, "OrderedLayout.Ii2LocaleScope_SetLocale")
    End Sub

    Private Sub Ii2Options_OnOptionsChanged() Implements Interop.cyriRo.Ii2Options.OnOptionsChanged
        On Error GoTo ErrorHandler

        Exit Sub

ErrorHandler:
        ErrorManager.Append(Err, "OrderedLayout.Ii2Options_OnOptionsChanged")
        ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
    End Sub

#End Region

End Class

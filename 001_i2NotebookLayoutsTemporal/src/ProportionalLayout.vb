' Exposes a COM-registered command plug-in that, when run, packs its layout settings into a fresh
' property bag and hands them, with the chart held in foCurrentChart, to a proportional layout
' manager. The settings live in private fields behind public properties. They round-trip through
' SerializationInfo under fixed key names, and a pair of property-bag routines use the same keys
' together with default values. Registration writes a display name and several
' implemented-category keys under the class's CLSID key, and unregistration removes that whole
' key. The command texts are translated only after SetLocale has passed a locale to
' InitialisePlugInLibHelper; until then they come back empty.
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization
Imports Microsoft.Win32
Imports Interop
Imports i2.Notebook
Imports i2.Notebook.Layouts
Imports i2.Notebook.Internal

''' <summary>
''' COM clients and RegisterFunction (through t.GUID) key on the fixed GUID and ProgId, so changing
''' either one breaks existing registrations and any stored references to this class.
''' </summary>
<Serializable()> _
    <ClassInterface(ClassInterfaceType.None)> _
    <ComVisible(True)> _
    <Guid("29C4FFD7-28D6-4C95-8DEF-A666763F5B70")> _
    <ProgId("Temporal.ProportionalLayout.7")> _
Public Class ProportionalLayout
    Inherits i2.Notebook.Support.Plugin
    Implements IProportionalLayout, cyriRo.Ii2Component, cyriRo.Ii2Options, cyriRo.Ii2SyncCommand, cyriRo.Ii2ApplicationScope, cyriRo.Ii2AuthorDescription, cyriRo.Ii2ChartScope, cyriRo.Ii2CommandUI, cyriRo.Ii2LocaleScope, cyriRo.Ii2IncrementalLayout, cyriRo.Ii2SpecifyPropertyPages

    ''' <summary>
    ''' MenuText and LayoutName both translate this one title, so the menu entry and the name passed
    ''' to the layout run stay the same.
    ''' </summary>
    Private Const FS_PLUGIN_TITLE As String = "Proportional Layout"
    ''' <summary>
    ''' Help context passed by PropertySheetHelp.
    ''' </summary>
    Private Const FL_HELP_CONTEXT_ID As Short = 2200
    ''' <summary>
    ''' Help context passed by CallHelpOn along with the help file path.
    ''' </summary>
    Private Const TOOLBAR_BUTTON_HELP_ID As Short = 7006

    ''' <summary>
    ''' Host application object; CallHelpOn uses it to open help.
    ''' </summary>
    Private m_App As cyriRo.LNApplication
    ''' <summary>
    ''' Returned by the Chart property and assigned to the layout manager's Chart in DoCommand.
    ''' </summary>
    Private foCurrentChart As cyriRo.LNChart

    Private foi2ProportionalLayoutPlugIn As _Ii2LayoutManager

    ''' <summary>
    ''' Each setting starts from a shared global default; the public properties below read and write
    ''' these fields directly, without validation.
    ''' </summary>
    Private feWidthSetting As i2TemporalLayoutsEnums.i2tlWidthOptionsEnum = i2TemporalLayoutsGlobals.GE_I2TL_DEFAULT_WIDTH_SETTING
    Private flSpecifiedWidth As Double = 1
    Private feSpecifiedTimescale As i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum = i2TemporalLayoutsGlobals.GE_I2TL_DEFAULT_SPECIFIED_TIMESCALE
    Private feApplyTo As i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum = i2TemporalLayoutsGlobals.GE_I2TL_DEFAULT_APPLY_TO
    ''' <summary>
    ''' Both period bounds take Now when the object is constructed, so a fresh instance has a zero
    ''' or near-zero period until a caller sets the bounds.
    ''' </summary>
    Private faApplyToSpecifiedPeriodFrom As DateTime = Now
    Private faApplyToSpecifiedPeriodTo As DateTime = Now
    Private feAmbiguousFromDateAction As i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum = i2TemporalLayoutsGlobals.GE_I2TL_DEFAULT_AMBIGUOUS_FROM_DATE_ACTION
    Private feAmbiguousToDateAction As i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum = i2TemporalLayoutsGlobals.GE_I2TL_DEFAULT_AMBIGUOUS_TO_DATE_ACTION
    Private fbAnimate As Boolean = False

    ''' <summary>
    ''' Incremental-layout state set through Ii2IncrementalLayout; -1 is the value DoCommand
    ''' restores after each successful run.
    ''' </summary>
    Private fbLayoutIncrementally As Boolean = False
    Private flFirstImportedItemId As Integer = -1

#Region " Register methods "

    <ComRegisterFunction()> _
    Private Shared Sub RegisterFunction(ByVal t As Type)
        ' The "B" format gives the braced GUID form used for CLSID key names; if the key does not
        ' exist, nothing is written and the method returns quietly.
        Dim keyAll As RegistryKey = Registry.ClassesRoot.OpenSubKey("CLSID\" + t.GUID.ToString("B"), True)
        Dim key As RegistryKey = Nothing
        If Not (keyAll Is Nothing) Then
            ' The key's default value becomes the untranslated component name, the same string the
            ' Name property returns.
            keyAll.SetValue(String.Empty, My.Resources.TemporalLayoutStrings.UntranslatedProportionalLayoutComponentName)
            Try
                ' If "Implemented Categories" is absent, key stays Nothing and the next
                ' CreateSubKey call throws; the Finally block still closes keyAll before the
                ' exception leaves.
                key = keyAll.OpenSubKey("Implemented Categories", True)
                Dim sub_key As RegistryKey
                ' Each category key is created and closed at once; CreateSubKey opens a key that
                ' already exists, so registering again leaves the same result.
                sub_key = key.CreateSubKey("{29C44DB4-28D6-4C95-8DEF-A666763F5B70}") 'IID_Ii2LayoutPlugIn
                sub_key.Close()
                sub_key = key.CreateSubKey("{29C44DBB-28D6-4C95-8DEF-A666763F5B70}") 'IID_Ii2AuthorDescription
                sub_key.Close()
                sub_key = key.CreateSubKey("{29C44DBC-28D6-4C95-8DEF-A666763F5B70}") 'IID_Ii2ApplicationScope
                sub_key.Close()
                sub_key = key.CreateSubKey("{29C44DBD-28D6-4C95-8DEF-A666763F5B70}") 'IID_Ii2ChartScope
                sub_key.Close()
                sub_key = key.CreateSubKey("{29C44DBE-28D6-4C95-8DEF-A666763F5B70}") 'IID_Ii2CmdTarget
                sub_key.Close()
            Finally
                ' key is Nothing whenever OpenSubKey failed or threw, so it is closed only when it
                ' was actually opened.
                If Not (key Is Nothing) Then
                    key.Close()
                End If
                keyAll.Close()
            End Try
        End If
    End Sub

    <ComUnregisterFunction()> _
    Private Shared Sub UnregisterFunction(ByVal t As Type)
        Try
            ' DeleteSubKeyTree throws ArgumentException when the key is missing; swallowing it
            ' lets unregistration run twice without error.
            Registry.ClassesRoot.DeleteSubKeyTree("CLSID\" + t.GUID.ToString("B"))
        Catch e As ArgumentException
        End Try
    End Sub

#End Region

#Region "Public Properties"
    Public ReadOnly Property Chart() As cyriRo.LNChart Implements IProportionalLayout.Chart
        Get
            ' Every public property follows this pattern: any runtime error jumps to ErrorHandler,
            ' which re-raises it to the caller tagged with the property name and accessor.
            On Error GoTo ErrorHandler

            Chart = foCurrentChart

            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "ProportionalLayout.Chart (Get)")

        End Get
    End Property

    ''' <summary>
    ''' The i2tlWidSpecifyTimescale value also makes DoCommand add a MinNumControllingItems entry to
    ''' the layout's property bag.
    ''' </summary>
    Public Property WidthSetting() As i2TemporalLayoutsEnums.i2tlWidthOptionsEnum Implements IProportionalLayout.WidthSetting
        Get
            On Error GoTo ErrorHandler

            WidthSetting = feWidthSetting

            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "ProportionalLayout.WidthSetting (Get)")

        End Get

        Set(ByVal Value As i2TemporalLayoutsEnums.i2tlWidthOptionsEnum)
            On Error GoTo ErrorHandler

            feWidthSetting = Value

            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "ProportionalLayout.WidthSetting (Let)")

        End Set
    End Property

    ''' <summary>
    ''' Stored as given; no range check is made here.
    ''' </summary>
    Public Property SpecifiedWidth() As Double Implements IProportionalLayout.SpecifiedWidth
        Get
            On Error GoTo ErrorHandler

            SpecifiedWidth = flSpecifiedWidth

            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "ProportionalLayout.SpecifiedWidth (Get)")

        End Get

        Set(ByVal Value As Double)
            On Error GoTo ErrorHandler

            flSpecifiedWidth = Value

            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "ProportionalLayout.SpecifiedWidth (Let)")

        End Set
    End Property

    Public Property SpecifiedTimescale() As i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum Implements IProportionalLayout.SpecifiedTimescale
        Get
            On Error GoTo ErrorHandler

            SpecifiedTimescale = feSpecifiedTimescale

            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "ProportionalLayout.SpecifiedTimescale (Get)")

        End Get

        Set(ByVal Value As i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum)
            On Error GoTo ErrorHandler

            feSpecifiedTimescale = Value

            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "ProportionalLayout.SpecifiedTimescale (Let)")

        End Set
    End Property

    Public Property ApplyTo() As i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum Implements IProportionalLayout.ApplyTo
        Get
            On Error GoTo ErrorHandler

            ApplyTo = feApplyTo

            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "ProportionalLayout.ApplyTo (Get)")

        End Get

        Set(ByVal Value As i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum)
            On Error GoTo ErrorHandler

            feApplyTo = Value

            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "ProportionalLayout.ApplyTo (Let)")

        End Set
    End Property

    ''' <summary>
    ''' No check ties this bound to SpecifiedPeriodTo, so From can be set later than To.
    ''' </summary>
    Public Property SpecifiedPeriodFrom() As DateTime Implements IProportionalLayout.SpecifiedPeriodFrom
        Get
            On Error GoTo ErrorHandler

            SpecifiedPeriodFrom = faApplyToSpecifiedPeriodFrom

            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "ProportionalLayout.SpecifiedPeriodFrom (Get)")

        End Get

        Set(ByVal Value As DateTime)
            On Error GoTo ErrorHandler

            faApplyToSpecifiedPeriodFrom = Value

            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "ProportionalLayout.SpecifiedPeriodFrom (Let)")

        End Set
    End Property

    Public Property SpecifiedPeriodTo() As DateTime Implements IProportionalLayout.SpecifiedPeriodTo
        Get
            On Error GoTo ErrorHandler

            SpecifiedPeriodTo = faApplyToSpecifiedPeriodTo

            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "ProportionalLayout.SpecifiedPeriodTo (Get)")

        End Get

        Set(ByVal Value As DateTime)
            On Error GoTo ErrorHandler

            faApplyToSpecifiedPeriodTo = Value

            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "ProportionalLayout.SpecifiedPeriodTo (Let)")

        End Set
    End Property

    Public Property AmbiguousFromDateAction() As i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum Implements IProportionalLayout.AmbiguousFromDateAction
        Get
            On Error GoTo ErrorHandler

            AmbiguousFromDateAction = feAmbiguousFromDateAction

            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "ProportionalLayout.AmbiguousFromDateAction (Get)")

        End Get

        Set(ByVal Value As i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum)
            On Error GoTo ErrorHandler

            feAmbiguousFromDateAction = Value

            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "ProportionalLayout.AmbiguousFromDateAction (Let)")

        End Set
    End Property

    Public Property AmbiguousToDateAction() As i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum Implements IProportionalLayout.AmbiguousToDateAction
        Get
            On Error GoTo ErrorHandler

            AmbiguousToDateAction = feAmbiguousToDateAction

            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "ProportionalLayout.AmbiguousToDateAction (Get)")

        End Get

        Set(ByVal Value As i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum)
            On Error GoTo ErrorHandler

            feAmbiguousToDateAction = Value

            Exit Property

ErrorHandler:
            ErrorManager.ReRaise(Err, "ProportionalLayout.AmbiguousToDateAction (Let)")

        End Set
    End Property

#End Region 'Public Properties

#Region "cyriro Interfaces"

#Region "Ii2CommandUI"

    ''' <summary>
    ''' Unlike the public properties, the Ii2CommandUI members show errors to the user instead of
    ''' re-raising them to the host.
    ''' </summary>
    Private ReadOnly Property MenuText() As String Implements cyriRo.Ii2CommandUI.MenuText
        Get
            On Error GoTo ErrorHandler

            If Not PlugInLibHelper Is Nothing Then
                Return PlugInLibHelper.Translator.Translate(FS_PLUGIN_TITLE)
            End If

            Return String.Empty

ErrorHandler:
            ErrorManager.Append(Err, "ProportionalLayout.Ii2CommandUI_MenuText (Get)")
            ErrorManager.Show()

        End Get
    End Property

    ''' <summary>
    ''' Loads the toolbar image by name from the "ProportionalLayout" resource set in this assembly
    ''' and converts it to a COM picture; if the resource is missing or is not an Image, the error
    ''' is shown and Nothing is returned.
    ''' </summary>
    Private ReadOnly Property Picture() As stdole.IPicture Implements cyriRo.Ii2CommandUI.Picture
        Get
            On Error GoTo ErrorHandler
            On Error GoTo ErrorHandler

            Dim loImage As Image
            Dim loMsg As Resources.ResourceManager

            loMsg = New Resources.ResourceManager("ProportionalLayout", Me.GetType().Assembly)
            loImage = DirectCast(loMsg.GetObject("pctIconImage.Image"), Image)

            Return AxHostHelper.GetIPicture(loImage)

ErrorHandler:
            ErrorManager.Append(Err, "ProportionalLayout.Ii2CommandUI_Picture (Get)")
            ErrorManager.Show()

        End Get
    End Property

    ''' <summary>
    ''' Always Nothing; the icon reaches the host through Picture.
    ''' </summary>
    Private ReadOnly Property PictureDisp() As stdole.StdPicture Implements cyriRo.Ii2CommandUI.PictureDisp
        Get
            Return Nothing
        End Get
    End Property

    Private ReadOnly Property StatusText() As String Implements cyriRo.Ii2CommandUI.StatusText
        Get
            On Error GoTo ErrorHandler

            If Not PlugInLibHelper Is Nothing Then
                Return PlugInLibHelper.Translator.Translate("Rearrange the Chart Using Proportional Layout")
            End If
            Return String.Empty

ErrorHandler:
            ErrorManager.Append(Err, "ProportionalLayout.Ii2CommandUI_StatusText (Get)")
            ErrorManager.Show()

        End Get
    End Property

    Private ReadOnly Property TooltipText() As String Implements cyriRo.Ii2CommandUI.TooltipText
        Get
            On Error GoTo ErrorHandler

            If Not PlugInLibHelper Is Nothing Then
                Return PlugInLibHelper.Translator.Translate("Proportional Chart Layout")
            End If
            Return String.Empty

ErrorHandler:
            ErrorManager.Append(Err, "ProportionalLayout.Ii2CommandUI_TooltipText (Get)")
            ErrorManager.Show()

        End Get
    End Property

    ''' <summary>
    ''' TrimEnd removes any trailing backslash before one is added, so a BaseFolder of "C:\App\" and
    ''' one of "C:\App" both give "C:\App\anbcs.hlp".
    ''' </summary>
    Private Sub CallHelpOn() Implements cyriRo.Ii2CommandUI.CallHelpOn
        On Error GoTo ErrorHandler

        m_App.Help(PlugInLibHelper.Options.BaseFolder.TrimEnd("\"c) + "\anbcs.hlp", TOOLBAR_BUTTON_HELP_ID)

        Exit Sub

ErrorHandler:
        ErrorManager.Append(Err, "ProportionalLayout.Ii2CommandUI_CallHelpOn")
        ErrorManager.Show()
    End Sub

#End Region 'Ii2CommandUI

#Region "Ii2LocaleScope"

    ''' <summary>
    ''' The locale from the host is the only input to helper initialisation, so the translated texts
    ''' depend on this call having been made first.
    ''' </summary>
    Private Sub SetLocale(ByVal plLocale As Integer) Implements cyriRo.Ii2LocaleScope.SetLocale
        On Error GoTo ErrorHandler

        InitialisePlugInLibHelper(plLocale)

        Exit Sub

ErrorHandler:
        ErrorManager.Append(Err, "ProportionalLayout.Ii2LocaleScope_SetLocale")
        ErrorManager.Show()
    End Sub

#End Region 'Ii2LocaleScope

#Region "Ii2AuthorDescription"

    ''' <summary>
    ''' Each integer in the array becomes one character of Encrypted, in order; Description is a
    ''' fixed string and the function returns True unconditionally.
    ''' </summary>
    Private Function GetAuthorDescription(ByRef Description As String, ByRef Encrypted As String) As Boolean Implements cyriRo.Ii2AuthorDescription.GetAuthorDescription
        Dim laEncrypted As Integer()
        Dim loEncrypted As System.Text.StringBuilder
        Dim llIndex As Integer

        laEncrypted = New Integer() {0}
        loEncrypted = New System.Text.StringBuilder(laEncrypted.Length)
        For llIndex = 0 To laEncrypted.Length - 1
            loEncrypted.Append(Convert.ToChar(laEncrypted(llIndex)))
        Next
        Encrypted = loEncrypted.ToString()
        Description = "Component authored by i2"
        Return True
    End Function

#End Region 'Ii2AuthorDescription

#Region "General Temporal Layout"

    Private Sub OnOptionsChanged() Implements cyriRo.Ii2Options.OnOptionsChanged
        'Catch any re-configurations etc here
        'e.g. , if colors have changed when using current
        'themeset
        On Error GoTo ErrorHandler

        Exit Sub

ErrorHandler:
        ErrorManager.Append(Err, "ProportionalLayout.Ii2Options_OnOptionsChanged")
        ErrorManager.Show()
    End Sub

    ''' <summary>
    ''' Not translated, so it matches the default value written under the CLSID key at registration.
    ''' </summary>
    Private ReadOnly Property Name() As String Implements cyriRo.Ii2Component.Name
        Get
            Return My.Resources.TemporalLayoutStrings.UntranslatedProportionalLayoutComponentName
        End Get
    End Property

#End Region 'General Temporal Layout

#Region " Ii2SyncCommand "

    ''' <summary>
    ''' Not part of any interface; DoCommand passes it as the name for the layout run, and it is
    ''' empty if the helper has not been set up.
    ''' </summary>
    Private ReadOnly Property LayoutName() As String
        Get
            On Error GoTo ErrorHandler

            If Not PlugInLibHelper Is Nothing Then
                Return PlugInLibHelper.Translator.Translate(FS_PLUGIN_TITLE)
            End If
            Return String.Empty

ErrorHandler:
            ErrorManager.Append(Err, "ProportionalLayout.LayoutName (Get)")
            ErrorManager.Show()

        End Get
    End Property

    ''' <summary>
    ''' Runs the layout synchronously on foCurrentChart with the current settings, then clears the
    ''' incremental-layout state.
    ''' </summary>
    Private Sub DoCommand() Implements cyriRo.Ii2SyncCommand.DoCommand
        On Error GoTo ErrorHandler

        ' Refreshes the plug-in helper before the property bag is built.
        PlugInLibHelper.Refresh()

        Dim MyLayoutManager As i2CommonLayoutManager
        Dim loi2CtrlLayout As _Ii2LayoutManager
        ' A new bag is built for each run, so entries added for one run never carry over into the
        ' next.
        Dim loLayoutPropBag As i2PropertyBags.LNPropertyBag = New i2PropertyBags.CPropertyBag
        ' All stored settings go in first; the entries after this are for the run only and are not
        ' serialized.
        WritePropertiesToPropertyBag(loLayoutPropBag)
        ' When the width is tied to a timescale, the bag asks for at least 2 controlling items
        ' (default 0); with any other width setting the key is not written at all.
        If Me.feWidthSetting = i2TemporalLayoutsEnums.i2tlWidthOptionsEnum.i2tlWidSpecifyTimescale Then
            loLayoutPropBag.WriteProperty("MinNumControllingItems", CShort(2), CShort(0))
        End If
        ' Written on every run as "Yes", against a default of "No".
        loLayoutPropBag.WriteProperty("ExcludeEndThemes", "Yes", "No")

        ' A new layout manager and a new common manager are created for each run, so no layout
        ' state survives between commands.
        loi2CtrlLayout = New i2PropLayoutManager()
        MyLayoutManager = New i2CommonLayoutManager
        MyLayoutManager.Chart = Me.foCurrentChart
        ' If Run raises an error, control jumps to ErrorHandler and the two reset lines below are
        ' skipped, so the incremental state survives a failed or cancelled run.
        MyLayoutManager.Run(loi2CtrlLayout, loLayoutPropBag, LayoutName)
        ' After a successful run the next one is a full layout unless the host sets
        ' LayoutIncrementally and FirstChartItemId again.
        fbLayoutIncrementally = False
        flFirstImportedItemId = -1

        Exit Sub

ErrorHandler:
        ErrorManager.Append(Err, "i2ProportionalLayoutControl.Ii2SyncCommand_DoCommand")
        ' The error code is read back from ErrorManager after Append; a cancelled layout is
        ' treated as a normal outcome and shows nothing, while every other error is shown.
        Dim loExceptID As Integer = ErrorManager.LastError
        Select Case loExceptID
            Case i2ErrorCodes.i2ErrLayoutCancelled
                'User chooses to cancel processing.
            Case Else
                ErrorManager.Show()
        End Select

    End Sub

#End Region

#End Region 'cyriro Interfaces

#Region "Ii2SpecifyPropertyPages"
    ''' <summary>
    ''' Supplies a single property page, identified by its class GUID; that GUID must match the page
    ''' component's registered class.
    ''' </summary>
    Public Sub GetPages(ByVal pages As cyriRo.LNGuidCollection) Implements cyriRo.Ii2SpecifyPropertyPages.GetPages
        pages.Add("{29C4FFD6-28D6-4C95-8DEF-A666763F5B70}")
    End Sub

    ''' <summary>
    ''' Passes only the context ID, unlike CallHelpOn, which also builds a help file path from
    ''' BaseFolder.
    ''' </summary>
    Public Sub PropertySheetHelp() Implements IProportionalLayout.PropertySheetHelp
        PlugInLibHelper.Application.Help(ProportionalLayout.FL_HELP_CONTEXT_ID)
    End Sub

#End Region ' "Ii2SpecifyPropertyPages

#Region "Serialization"

    ''' <summary>
    ''' Key names must match WriteProperties exactly. A missing key makes the Get call throw,
    ''' control jumps to the handler, and the fields after it keep their current values.
    ''' </summary>
    Protected Overrides Sub ReadProperties(ByVal info As SerializationInfo)

        On Error GoTo ErrorHandler

        ' Enums are stored as Int32 and cast back with CType, which does not check that the number
        ' is a defined member.
        feWidthSetting = CType(info.GetInt32("WidthSetting"), i2TemporalLayoutsEnums.i2tlWidthOptionsEnum)
        flSpecifiedWidth = info.GetDouble("SpecifiedWidth")
        feSpecifiedTimescale = CType(info.GetInt32("SpecifiedTimescale"), i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum)
        feApplyTo = CType(info.GetInt32("ApplyTo"), i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum)
        faApplyToSpecifiedPeriodFrom = info.GetDateTime("SpecifiedPeriodFrom")
        faApplyToSpecifiedPeriodTo = info.GetDateTime("SpecifiedPeriodTo")
        feAmbiguousFromDateAction = CType(info.GetInt32("AmbiguousFromDateAction"), i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum)
        feAmbiguousToDateAction = CType(info.GetInt32("AmbiguousToDateAction"), i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum)
        fbAnimate = info.GetBoolean("Animate")
        fbLayoutIncrementally = info.GetBoolean("LayoutIncrementally")
        flFirstImportedItemId = info.GetInt32("FirstImportedItemId")

        Exit Sub

ErrorHandler:

        ErrorManager.Append(Err, "ProportionalLayout.UserControl_ReadProperties")
        ErrorManager.Show()

    End Sub

    ''' <summary>
    ''' Writes every setting, including the incremental-layout state, so a restored instance resumes
    ''' with the same pending incremental run.
    ''' </summary>
    Protected Overrides Sub WriteProperties(ByVal info As SerializationInfo)

        On Error GoTo ErrorHandler

        ' Enums are converted to Int32 so that ReadProperties can read them back with GetInt32.
        info.AddValue("WidthSetting", CInt(feWidthSetting))
        info.AddValue("SpecifiedWidth", flSpecifiedWidth)
        info.AddValue("SpecifiedTimescale", CInt(feSpecifiedTimescale))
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

        ErrorManager.Append(Err, "ProportionalLayout.UserControl_WriteProperties")
        ErrorManager.Show()

    End Sub

#End Region 'Serialization

#Region "cyriro private functions"

    ''' <summary>
    ''' Uses the same key names and default values as WritePropertiesToPropertyBag, with one default
    ''' supplied for each key read.
    ''' </summary>
    Private Sub ReadPropertiesFromPropertyBag(ByRef PropBag As cyriRo.LNPropertyBag)

        On Error GoTo ErrorHandler

        Me.feWidthSetting = PropBag.ReadProperty("WidthSetting", i2TemporalLayoutsGlobals.GE_I2TL_DEFAULT_WIDTH_SETTING)
        Me.flSpecifiedWidth = PropBag.ReadProperty("SpecifiedWidth", i2TemporalLayoutsGlobals.GL_I2TL_DEFAULT_SPECIFIED_WIDTH)
        Me.feSpecifiedTimescale = PropBag.ReadProperty("SpecifiedTimescale", i2TemporalLayoutsGlobals.GE_I2TL_DEFAULT_SPECIFIED_TIMESCALE)
        Me.feApplyTo = PropBag.ReadProperty("ApplyTo", i2TemporalLayoutsGlobals.GE_I2TL_DEFAULT_APPLY_TO)
        ' A date default is evaluated at the moment of the call, so it is the current time, not
        ' the time the object was created.
        Me.faApplyToSpecifiedPeriodFrom = PropBag.ReadProperty("SpecifiedPeriodFrom", DateAndTime.Now)
        Me.faApplyToSpecifiedPeriodTo = PropBag.ReadProperty("SpecifiedPeriodTo", DateAndTime.Now)
        Me.feAmbiguousFromDateAction = PropBag.ReadProperty("AmbiguousFromDateAction", i2TemporalLayoutsGlobals.GE_I2TL_DEFAULT_AMBIGUOUS_FROM_DATE_ACTION)
        Me.feAmbiguousToDateAction = PropBag.ReadProperty("AmbiguousToDateAction", i2TemporalLayoutsGlobals.GE_I2TL_DEFAULT_AMBIGUOUS_TO_DATE_ACTION)
        Me.fbAnimate = PropBag.ReadProperty("Animate", False)
        Me.fbLayoutIncrementally = PropBag.ReadProperty("LayoutIncrementally", False)
        Me.flFirstImportedItemId = PropBag.ReadProperty("FirstImportedItemId", i2TemporalLayoutsGlobals.GL_I2TL_DEFAULT_FIRST_IMPORTED_ITEM_ID)

        Exit Sub

ErrorHandler:

        ErrorManager.Append(Err, "ProportionalLayout.UserControl_ReadProperties")
        ErrorManager.Show()

    End Sub

    ''' <summary>
    ''' Called by DoCommand to pass the settings to the layout manager; each entry carries the value
    ''' together with its default as the third argument.
    ''' </summary>
    Private Sub WritePropertiesToPropertyBag(ByRef PropBag As i2PropertyBags.LNPropertyBag)

        On Error GoTo ErrorHandler

        PropBag.WriteProperty("WidthSetting", Me.feWidthSetting, i2TemporalLayoutsGlobals.GE_I2TL_DEFAULT_WIDTH_SETTING)
        PropBag.WriteProperty("SpecifiedWidth", Me.flSpecifiedWidth, i2TemporalLayoutsGlobals.GL_I2TL_DEFAULT_SPECIFIED_WIDTH)
        PropBag.WriteProperty("SpecifiedTimescale", Me.feSpecifiedTimescale, i2TemporalLayoutsGlobals.GE_I2TL_DEFAULT_SPECIFIED_TIMESCALE)
        PropBag.WriteProperty("ApplyTo", Me.feApplyTo, i2TemporalLayoutsGlobals.GE_I2TL_DEFAULT_APPLY_TO)
        ' The default is Now at the time of the call, so a stored date almost never equals its
        ' default.
        PropBag.WriteProperty("SpecifiedPeriodFrom", Me.faApplyToSpecifiedPeriodFrom, DateAndTime.Now)
        PropBag.WriteProperty("SpecifiedPeriodTo", Me.faApplyToSpecifiedPeriodTo, DateAndTime.Now)
        PropBag.WriteProperty("AmbiguousFromDateAction", Me.feAmbiguousFromDateAction, i2TemporalLayoutsGlobals.GE_I2TL_DEFAULT_AMBIGUOUS_FROM_DATE_ACTION)
        PropBag.WriteProperty("AmbiguousToDateAction", Me.feAmbiguousToDateAction, i2TemporalLayoutsGlobals.GE_I2TL_DEFAULT_AMBIGUOUS_TO_DATE_ACTION)
        PropBag.WriteProperty("Animate", Me.fbAnimate, False)
        PropBag.WriteProperty("LayoutIncrementally", Me.fbLayoutIncrementally, False)
        PropBag.WriteProperty("FirstImportedItemId", Me.flFirstImportedItemId, i2TemporalLayoutsGlobals.GL_I2TL_DEFAULT_FIRST_IMPORTED_ITEM_ID)

        Exit Sub

ErrorHandler:

        ErrorManager.Append(Err, "ProportionalLayout.UserControl_WriteProperties")
        ErrorManager.Show()

    End Sub

#End Region 'cyriro private functions

#Region "cyriro Properties"

    ''' <summary>
    ''' Backed by flFirstImportedItemId; the host sets it before DoCommand, and it returns to -1
    ''' after a successful run.
    ''' </summary>
    Private Property FirstChartItemId() As Integer Implements cyriRo.Ii2IncrementalLayout.FirstChartItemId
        Get
            Return flFirstImportedItemId
        End Get
        Set(ByVal Value As Integer)
            flFirstImportedItemId = Value
        End Set
    End Property

    ''' <summary>
    ''' Backed by fbLayoutIncrementally; it is serialized with the other settings and cleared by
    ''' DoCommand after a successful run.
    ''' </summary>
    Private Property LayoutIncrementally() As Boolean Implements cyriRo.Ii2IncrementalLayout.LayoutIncrementally
        Get
            Return fbLayoutIncrementally
        End Get
        Set(ByVal Value As Boolean)
            fbLayoutIncrementally = Value
        End Set
    End Property

#End Region 'cyriro Properties

End Class

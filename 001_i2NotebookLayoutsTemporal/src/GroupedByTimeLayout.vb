Imports i2.Notebook.Internal.AxHostHelper
Imports LayoutEnums = i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums
Imports Microsoft.Win32
Imports Resources = i2.Notebook.Layouts.Temporal.My.Resources.TemporalLayoutStrings

''' <summary>
''' The grouped-by-time layout plug-in: items whose dates lie within the group interval of each
''' other share a group, each group is laid out in columns, and groups are spaced apart.
''' </summary>
<Serializable(), _
 System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None), _
 System.Runtime.InteropServices.ProgId("Temporal.GroupedByTimeLayout.7"), _
 System.Runtime.InteropServices.Guid("29C4FFD4-28D6-4C95-8DEF-A666763F5B70"), _
 System.Runtime.InteropServices.ComVisible(True)> _
Public Class GroupedByTimeLayout
    Inherits i2.Notebook.Support.Plugin
    Implements IGroupedByTimeLayout, Interop.cyriRo.Ii2Component, Interop.cyriRo.Ii2AuthorDescription, Interop.cyriRo.Ii2CommandUI
    Implements Interop.cyriRo.Ii2ApplicationScope, Interop.cyriRo.Ii2ChartScope, Interop.cyriRo.Ii2Options
    Implements Interop.cyriRo.Ii2SyncCommand, Interop.cyriRo.Ii2IncrementalLayout, Interop.cyriRo.Ii2SpecifyPropertyPages
    Implements Interop.cyriRo.Ii2LocaleScope

    ''' <summary>
    ''' Kept untranslated here; only LayoutName passes it through the translator.
    ''' </summary>
    Private Const FS_PLUGIN_TITLE As String = "Grouped by Time Layout"
    ''' <summary>
    ''' Help context for the property sheet, which PropertySheetHelp passes through
    ''' PlugInLibHelper.Application without a help file name.
    ''' </summary>
    Private Const FL_HELP_CONTEXT_ID As Short = 2400
    ''' <summary>
    ''' Help context for the toolbar button, which CallHelpOn passes together with the anbcs.hlp
    ''' path built from the base folder.
    ''' </summary>
    Private Const TOOLBAR_BUTTON_HELP_ID As Short = 7008

#Region "Component Registration"
    ''' <summary>
    ''' Runs when the assembly is registered for COM. RegisterLayoutClass sets the CLSID key's
    ''' default value to the untranslated component name and adds the layout plug-in categories. It
    ''' does nothing when the CLSID key does not exist.
    ''' </summary>
    <System.Runtime.InteropServices.ComRegisterFunction()> _
    Private Shared Sub RegisterFunction(ByVal [t] As Type)
        RegisterLayoutClass([t], Resources.UntranslatedGroupedByTimeLayoutComponentName)
    End Sub

    <System.Runtime.InteropServices.ComUnregisterFunction()> _
    Private Shared Sub UnregisterFunction(ByVal [t] As Type)
        ' Deletes this class's whole CLSID key tree. An ArgumentException for an absent key is
        ' swallowed, so unregistering twice does not fail.
        UnregisterLayoutClass([t])
    End Sub
#End Region

#Region "Variable Declarations"
    ''' <summary>
    ''' Application object through which CallHelpOn opens the help file.
    ''' </summary>
    Private m_App As Interop.cyriRo.LNApplication
    ''' <summary>
    ''' The chart the layout runs on: DoCommand hands it to i2CommonLayoutManager, and Chart returns
    ''' it.
    ''' </summary>
    Private foCurrentChart As Interop.cyriRo.LNChart

    ''' <summary>
    ''' Grouping threshold, counted in units of feGroupIntervalTimescale. Both values travel to the
    ''' layout manager together through the property bag.
    ''' </summary>
    Private fdGroupItemsWithin As Double = GL_I2TL_DEFAULT_GROUP_ITEMS_WITHIN
    Private feGroupIntervalTimescale As LayoutEnums.i2tlTimescaleOptionsEnum = GE_I2TL_DEFAULT_GROUP_INTERVAL_TIMESCALE
    ''' <summary>
    ''' Spacing between columns within a group; like the group spacing below, its setter stores it
    ''' with no range check.
    ''' </summary>
    Private fdGroupedItemsSeparation As Double = GD_I2TL_DEFAULT_GROUPED_ITEMS_SEPARATION
    Private fdGroupSeparation As Double = GL_I2TL_DEFAULT_GROUP_SEPARATION
    ''' <summary>
    ''' Scope of the layout. The two period dates below are written to the bag alongside it whatever
    ''' its value.
    ''' </summary>
    Private feApplyTo As LayoutEnums.i2tlApplyToOptionsEnum = GE_I2TL_DEFAULT_APPLY_TO
    ''' <summary>
    ''' Both period bounds start as the time the instance is created, until a setter or
    ''' ReadProperties replaces them.
    ''' </summary>
    Private faApplyToSpecifiedPeriodFrom As Date = Now
    Private faApplyToSpecifiedPeriodTo As Date = Now
    ''' <summary>
    ''' Stored as the enum and persisted as Int32, as is the matching to-date action.
    ''' </summary>
    Private feAmbiguousFromDateAction As LayoutEnums.i2tlAmbiguousDateActionsEnum = GE_I2TL_DEFAULT_AMBIGUOUS_FROM_DATE_ACTION
    Private feAmbiguousToDateAction As LayoutEnums.i2tlAmbiguousDateActionsEnum = GE_I2TL_DEFAULT_AMBIGUOUS_TO_DATE_ACTION
    ''' <summary>
    ''' No public property sets this; it changes only through ReadProperties and reaches the run
    ''' under the key Animate.
    ''' </summary>
    Private fbAnimate As Boolean = False
    ''' <summary>
    ''' Set by the host through Ii2IncrementalLayout and cleared by DoCommand after a run that
    ''' completes.
    ''' </summary>
    Private fbLayoutIncrementally As Boolean = False
    ''' <summary>
    ''' -1 means no first imported item. DoCommand restores -1 after each completed layout.
    ''' </summary>
    Private flFirstImportedItemId As Integer = -1
#End Region

#Region "Persistence"
    ''' <summary>
    ''' Enums come back as Int32 values and are cast to their enum types, matching how
    ''' WriteProperties stores them.
    ''' </summary>
    Protected Overrides Sub ReadProperties(ByVal info As System.Runtime.Serialization.SerializationInfo)
        ' A missing or mistyped key jumps to the handler, so every field after the failing one
        ' keeps the value it had.
        On Error GoTo ErrorHandler

        ' Keys must match those in WriteProperties.
        fdGroupItemsWithin = info.GetDouble("GroupItemsWithin")
        feGroupIntervalTimescale = CType(info.GetInt32("GroupIntervalTimescale"), LayoutEnums.i2tlTimescaleOptionsEnum)
        fdGroupedItemsSeparation = info.GetDouble("GroupedItemsSeparation")
        fdGroupSeparation = info.GetDouble("GroupSeparation")
        feApplyTo = CType(info.GetInt32("ApplyTo"), LayoutEnums.i2tlApplyToOptionsEnum)
        faApplyToSpecifiedPeriodFrom = info.GetDateTime("SpecifiedPeriodFrom")
        faApplyToSpecifiedPeriodTo = info.GetDateTime("SpecifiedPeriodTo")
        feAmbiguousFromDateAction = CType(info.GetInt32("AmbiguousFromDateAction"), LayoutEnums.i2tlAmbiguousDateActionsEnum)
        feAmbiguousToDateAction = CType(info.GetInt32("AmbiguousToDateAction"), LayoutEnums.i2tlAmbiguousDateActionsEnum)
        fbAnimate = info.GetBoolean("Animate")
        fbLayoutIncrementally = info.GetBoolean("LayoutIncrementally")
        ' Restoring this keeps a pending incremental layout across persistence, because DoCommand
        ' sends it to the run through the bag.
        flFirstImportedItemId = info.GetInt32("FirstImportedItemId")
        Exit Sub

' The error is appended and shown but not rethrown, so the caller cannot tell a partial read from
' a full one.
ErrorHandler:
        ErrorManager.Append(Err, "GroupedByTimeLayout.UserControl_ReadProperties")
        ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
    End Sub

    ''' <summary>
    ''' Mirror of ReadProperties: each enum is written as Int32 so that the read side can use
    ''' GetInt32.
    ''' </summary>
    Protected Overrides Sub WriteProperties(ByVal info As System.Runtime.Serialization.SerializationInfo)
        On Error GoTo ErrorHandler

        info.AddValue("GroupItemsWithin", fdGroupItemsWithin)
        info.AddValue("GroupIntervalTimescale", CInt(feGroupIntervalTimescale))
        info.AddValue("GroupedItemsSeparation", fdGroupedItemsSeparation)
        info.AddValue("GroupSeparation", fdGroupSeparation)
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
        ErrorManager.Append(Err, "GroupedByTimeLayout.UserControl_WriteProperties")
        ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
    End Sub

    ''' <summary>
    ''' Called only from DoCommand, which adds two fixed keys to the same bag after this returns.
    ''' </summary>
    Private Sub WritePropertiesToPropertyBag(ByRef PropBag As Interop.i2PropertyBags.LNPropertyBag)
        On Error GoTo ErrorHandler

        ' The third argument of each call is the default that i2GrpByTmLayoutManager and
        ' i2GroupedByTimeLayout read back when the key is absent.
        PropBag.WriteProperty("GroupItemsWithin", fdGroupItemsWithin, GL_I2TL_DEFAULT_GROUP_ITEMS_WITHIN)
        PropBag.WriteProperty("GroupIntervalTimescale", feGroupIntervalTimescale, GE_I2TL_DEFAULT_GROUP_INTERVAL_TIMESCALE)
        PropBag.WriteProperty("GroupedItemsSeparation", fdGroupedItemsSeparation, GD_I2TL_DEFAULT_GROUPED_ITEMS_SEPARATION)
        PropBag.WriteProperty("GroupSeparation", fdGroupSeparation, GL_I2TL_DEFAULT_GROUP_SEPARATION)
        PropBag.WriteProperty("ApplyTo", feApplyTo, GE_I2TL_DEFAULT_APPLY_TO)
        ' Unlike the other keys' fixed defaults, the two dates use the current time at the moment
        ' of the call as their default.
        PropBag.WriteProperty("SpecifiedPeriodFrom", faApplyToSpecifiedPeriodFrom, Now)
        PropBag.WriteProperty("SpecifiedPeriodTo", faApplyToSpecifiedPeriodTo, Now)
        PropBag.WriteProperty("AmbiguousFromDateAction", feAmbiguousFromDateAction, GE_I2TL_DEFAULT_AMBIGUOUS_FROM_DATE_ACTION)
        PropBag.WriteProperty("AmbiguousToDateAction", feAmbiguousToDateAction, GE_I2TL_DEFAULT_AMBIGUOUS_TO_DATE_ACTION)
        PropBag.WriteProperty("Animate", fbAnimate, False)
        PropBag.WriteProperty("LayoutIncrementally", fbLayoutIncrementally, False)
        PropBag.WriteProperty("FirstImportedItemId", flFirstImportedItemId, GL_I2TL_DEFAULT_FIRST_IMPORTED_ITEM_ID)
        Exit Sub

ErrorHandler:
        ErrorManager.Append(Err, "GroupedByTimeLayout.UserControl_WriteProperties")
        ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
    End Sub
#End Region

#Region "Author Description"
    Private Function Ii2AuthorDescription_GetAuthorDescription(ByRef Description As String, ByRef Encrypted As String) As Boolean Implements Interop.cyriRo.Ii2AuthorDescription.GetAuthorDescription
        ' Both out arguments are always filled with fixed values, and the call never reports
        ' failure.
        Encrypted = Chr(0)
        Description = "Component authored by i2"
        Return True
    End Function
#End Region

#Region "Ii2CommandUI"
    Private Sub Ii2CommandUI_CallHelpOn() Implements Interop.cyriRo.Ii2CommandUI.CallHelpOn
        On Error GoTo ErrorHandler
        ' Trailing backslashes are trimmed from the base folder before "\anbcs.hlp" is appended.
        ' The path therefore has exactly one separator whether the folder ends in none, one or
        ' several.
        m_App.Help(PlugInLibHelper.Options.BaseFolder.TrimEnd(CChar("\")) + "\anbcs.hlp", TOOLBAR_BUTTON_HELP_ID)
        Exit Sub

ErrorHandler:
        ErrorManager.Append(Err, "GroupedByTimeLayout.Ii2CommandUI_CallHelpOn")
        ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
    End Sub

    Private ReadOnly Property Ii2CommandUI_TooltipText() As String Implements Interop.cyriRo.Ii2CommandUI.TooltipText
        Get
            ' Returns an empty string instead of failing while PlugInLibHelper is Nothing;
            ' StatusText and LayoutName use the same guard.
            Return If(PlugInLibHelper IsNot Nothing, PlugInLibHelper.Translator.Translate("Grouped by Time Chart Layout"), String.Empty)
        End Get
    End Property

    Private ReadOnly Property Ii2CommandUI_StatusText() As String Implements Interop.cyriRo.Ii2CommandUI.StatusText
        Get
            Return If(PlugInLibHelper IsNot Nothing, PlugInLibHelper.Translator.Translate("Rearrange the Chart Using Grouped by Time Layout"), String.Empty)
        End Get
    End Property

    Private ReadOnly Property Ii2CommandUI_PictureDisp() As stdole.StdPicture Implements Interop.cyriRo.Ii2CommandUI.PictureDisp
        Get
            ' The icon is supplied only through Picture.
            Return Nothing
        End Get
    End Property

    Private ReadOnly Property Ii2CommandUI_Picture() As stdole.IPicture Implements Interop.cyriRo.Ii2CommandUI.Picture
        Get
            On Error GoTo ErrorHandler
            ' The icon comes from the resource set named GroupedByTimeLayout in this assembly. If
            ' the lookup or the conversion fails, the handler reports the error and the getter
            ' ends without a Return, which yields Nothing.
            Dim iconResources As New System.Resources.ResourceManager("GroupedByTimeLayout", [GetType]().Assembly)
            Return GetIPicture(CType(iconResources.GetObject("pctIconImage.Image"), System.Drawing.Image))

ErrorHandler:
            ErrorManager.Append(Err, "GroupedByTimeLayout.Ii2CommandUI_Picture (Get)")
            ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
        End Get
    End Property

    Private ReadOnly Property Ii2CommandUI_MenuText() As String Implements Interop.cyriRo.Ii2CommandUI.MenuText
        Get
            ' The menu text is the translated title, so it is empty while PlugInLibHelper is
            ' Nothing.
            Return LayoutName
        End Get
    End Property
#End Region

#Region "Properties"
    Public ReadOnly Property Chart() As Interop.cyriRo.LNChart Implements IGroupedByTimeLayout.Chart
        Get
            ' The same chart object that DoCommand lays out.
            Return foCurrentChart
        End Get
    End Property

    ''' <summary>
    ''' Items are grouped while each lies within this many GroupIntervalTimescale units of the
    ''' dated item before it.
    ''' </summary>
    Public Property GroupItemsWithin() As Double Implements IGroupedByTimeLayout.GroupItemsWithin
        Get
            Return fdGroupItemsWithin
        End Get
        Set(ByVal Value As Double)
            ' Stored as given, so zero or a negative value reaches the layout manager unchanged on
            ' the next run.
            fdGroupItemsWithin = Value
        End Set
    End Property

    Public Property GroupIntervalTimescale() As LayoutEnums.i2tlTimescaleOptionsEnum Implements IGroupedByTimeLayout.GroupIntervalTimescale
        Get
            Return feGroupIntervalTimescale
        End Get
        Set(ByVal Value As LayoutEnums.i2tlTimescaleOptionsEnum)
            feGroupIntervalTimescale = Value
        End Set
    End Property

    ''' <summary>
    ''' Column separation inside a group, in imperial units.
    ''' </summary>
    Public Property GroupedItemsSeparation() As Double Implements IGroupedByTimeLayout.GroupedItemsSeparation
        Get
            Return fdGroupedItemsSeparation
        End Get
        Set(ByVal Value As Double)
            ' No validation here, and the value takes effect only when DoCommand next copies it
            ' into the bag.
            fdGroupedItemsSeparation = Value
        End Set
    End Property

    ''' <summary>
    ''' Separation between groups, in imperial units.
    ''' </summary>
    Public Property GroupSeparation() As Double Implements IGroupedByTimeLayout.GroupSeparation
        Get
            Return fdGroupSeparation
        End Get
        Set(ByVal Value As Double)
            ' Like the other setters, this only stores the value; the next DoCommand reads it.
            fdGroupSeparation = Value
        End Set
    End Property

    Public Property ApplyTo() As LayoutEnums.i2tlApplyToOptionsEnum Implements IGroupedByTimeLayout.ApplyTo
        Get
            Return feApplyTo
        End Get
        Set(ByVal Value As LayoutEnums.i2tlApplyToOptionsEnum)
            feApplyTo = Value
        End Set
    End Property

    Public Property SpecifiedPeriodFrom() As Date Implements IGroupedByTimeLayout.SpecifiedPeriodFrom
        Get
            Return faApplyToSpecifiedPeriodFrom
        End Get
        Set(ByVal Value As Date)
            ' From and To are stored independently; nothing in this class orders them.
            faApplyToSpecifiedPeriodFrom = Value
        End Set
    End Property

    Public Property SpecifiedPeriodTo() As Date Implements IGroupedByTimeLayout.SpecifiedPeriodTo
        Get
            Return faApplyToSpecifiedPeriodTo
        End Get
        Set(ByVal Value As Date)
            faApplyToSpecifiedPeriodTo = Value
        End Set
    End Property

    Public Property AmbiguousFromDateAction() As LayoutEnums.i2tlAmbiguousDateActionsEnum Implements IGroupedByTimeLayout.AmbiguousFromDateAction
        Get
            Return feAmbiguousFromDateAction
        End Get
        Set(ByVal Value As LayoutEnums.i2tlAmbiguousDateActionsEnum)
            feAmbiguousFromDateAction = Value
        End Set
    End Property

    Public Property AmbiguousToDateAction() As LayoutEnums.i2tlAmbiguousDateActionsEnum Implements IGroupedByTimeLayout.AmbiguousToDateAction
        Get
            Return feAmbiguousToDateAction
        End Get
        Set(ByVal Value As LayoutEnums.i2tlAmbiguousDateActionsEnum)
            feAmbiguousToDateAction = Value
        End Set
    End Property

    ''' <summary>
    ''' The translated title: the menu text and the name passed to the layout run.
    ''' </summary>
    Private ReadOnly Property LayoutName() As String
        Get
            Return If(PlugInLibHelper IsNot Nothing, PlugInLibHelper.Translator.Translate(FS_PLUGIN_TITLE), String.Empty)
        End Get
    End Property

    Private ReadOnly Property Ii2Component_Name() As String Implements Interop.cyriRo.Ii2Component.Name
        Get
            ' The untranslated resource string that RegisterFunction also writes to the registry,
            ' so it does not change with the locale.
            Return Resources.UntranslatedGroupedByTimeLayoutComponentName
        End Get
    End Property
#End Region

#Region "Ii2IncrementalLayout"
    ''' <summary>
    ''' Host-facing name for flFirstImportedItemId, which reaches the layout manager under the key
    ''' FirstImportedItemId.
    ''' </summary>
    Private Property FirstChartItemId() As Integer Implements Interop.cyriRo.Ii2IncrementalLayout.FirstChartItemId
        Get
            Return flFirstImportedItemId
        End Get
        Set(ByVal Value As Integer)
            flFirstImportedItemId = Value
        End Set
    End Property

    ''' <summary>
    ''' Each completed DoCommand resets this to False, so the host must set it again before every
    ''' incremental run.
    ''' </summary>
    Private Property LayoutIncrementally() As Boolean Implements Interop.cyriRo.Ii2IncrementalLayout.LayoutIncrementally
        Get
            Return fbLayoutIncrementally
        End Get
        Set(ByVal Value As Boolean)
            fbLayoutIncrementally = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Builds a bag from the current settings plus two fixed keys and runs i2GrpByTmLayoutManager
    ''' on the current chart through i2CommonLayoutManager. It then clears the incremental state.
    ''' </summary>
    Private Sub Ii2SyncCommand_DoCommand() Implements Interop.cyriRo.Ii2SyncCommand.DoCommand
        On Error GoTo ErrorHandler
        ' A new bag on each command, so no values carry over from an earlier run.
        Dim PropBag As Interop.i2PropertyBags.LNPropertyBag = New Interop.i2PropertyBags.CPropertyBag

        WritePropertiesToPropertyBag(PropBag)
        ' Groups are built from dated controlling items, so at least two are needed.
        PropBag.WriteProperty("MinNumControllingItems", GL_I2TL_GBT_MIN_NUM_CONTROLLING_ITEMS, GL_I2TL_DEFAULT_MIN_NUM_CONTROLLING_ITEMS)
        ' Always asks the run to exclude end themes; "No" is the default given for that key.
        PropBag.WriteProperty("ExcludeEndThemes", "Yes", "No")

        Dim layout As New i2CommonLayoutManager
        layout.Chart = foCurrentChart
        ' The translated LayoutName becomes the run's name, and it is empty while PlugInLibHelper
        ' is Nothing.
        layout.Run(New i2GrpByTmLayoutManager, PropBag, LayoutName)
        ' Reached only when Run returns without error, so a failed or cancelled run keeps the
        ' incremental settings.
        fbLayoutIncrementally = False
        flFirstImportedItemId = -1
        Exit Sub

ErrorHandler:
        ErrorManager.Append(Err, "GroupedByTimeLayout.Ii2SyncCommand_DoCommand")
        ' A cancelled layout is appended to ErrorManager but not shown. Like any other failure, it
        ' leaves LayoutIncrementally and the first item id as they were.
        If ErrorManager.LastError() = i2ErrorCodes.i2ErrLayoutCancelled Then Exit Sub
        ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
    End Sub

#Region "Ii2SpecifyPropertyPages"
    Public Sub GetPages(ByVal pages As Interop.cyriRo.LNGuidCollection) Implements Interop.cyriRo.Ii2SpecifyPropertyPages.GetPages
        ' Offers exactly one property page, named by its class id, for editing these settings.
        pages.Add("{29C4FFD3-28D6-4C95-8DEF-A666763F5B70}")
    End Sub

    Public Sub PropertySheetHelp() Implements IGroupedByTimeLayout.PropertySheetHelp
        ' Unlike CallHelpOn, this passes only the context id and goes through
        ' PlugInLibHelper.Application rather than m_App.
        PlugInLibHelper.Application.Help(CInt(FL_HELP_CONTEXT_ID))
    End Sub
#End Region

#Region "Ii2LocaleScope"
    Private Sub Ii2LocaleScope_SetLocale(ByVal plLocale As Integer) Implements Interop.cyriRo.Ii2LocaleScope.SetLocale
        On Error GoTo ErrorHandler
        ' Prepares PlugInLibHelper for the given locale; the tooltip, status and menu texts depend
        ' on it.
        InitialisePlugInLibHelper(plLocale)
        Exit Sub

ErrorHandler:
        ' Unlike the other handlers in this class, this rethrows to the host instead of showing a
        ' message.
        ErrorManager.ReRaise(Err, "GroupedByTimeLayout.Ii2LocaleScope_SetLocale")
    End Sub

    ''' <summary>
    ''' There are no option-dependent values to refresh, so this does nothing.
    ''' </summary>
    Private Sub Ii2Options_OnOptionsChanged() Implements Interop.cyriRo.Ii2Options.OnOptionsChanged
    End Sub
#End Region

End Class

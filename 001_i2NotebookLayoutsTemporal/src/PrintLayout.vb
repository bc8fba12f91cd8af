Imports i2.Notebook.Internal.AxHostHelper
Imports LayoutEnums = i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums
Imports Resources = i2.Notebook.Layouts.Temporal.My.Resources.TemporalLayoutStrings

''' <summary>
''' The print layout plug-in: shifts the chart onto the first print page and moves items so that
''' they do not straddle page edges, adding pages as needed.
''' </summary>
<Serializable(), _
 System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None), _
 System.Runtime.InteropServices.ProgId("Temporal.PrintLayout.7"), _
 System.Runtime.InteropServices.Guid("29C4FFCB-28D6-4C95-8DEF-A666763F5B70"), _
 System.Runtime.InteropServices.ComVisible(True)> _
Public Class PrintLayout
    Inherits i2.Notebook.Support.Plugin
    Implements IPrintLayout, Interop.cyriRo.Ii2Component, Interop.cyriRo.Ii2AuthorDescription, Interop.cyriRo.Ii2CommandUI
    Implements Interop.cyriRo.Ii2ApplicationScope, Interop.cyriRo.Ii2ChartScope, Interop.cyriRo.Ii2Options
    Implements Interop.cyriRo.Ii2SyncCommand, Interop.cyriRo.Ii2SpecifyPropertyPages, Interop.cyriRo.Ii2LocaleScope

    ''' <summary>
    ''' Untranslated title; LayoutName translates it for the menu and for the run's name.
    ''' </summary>
    Private Const FS_PLUGIN_TITLE As String = "Print Layout"
    ''' <summary>
    ''' Help context for the property sheet, used by PropertySheetHelp.
    ''' </summary>
    Private Const FL_HELP_CONTEXT_ID As Short = 2500
    ''' <summary>
    ''' Help context for the toolbar button, used by CallHelpOn with the anbcs.hlp file.
    ''' </summary>
    Private Const TOOLBAR_BUTTON_HELP_ID As Short = 7009

#Region "Component Registration"
    ''' <summary>
    ''' Through RegisterLayoutClass, sets the CLSID key's default value to the untranslated print
    ''' layout name and adds the shared layout categories.
    ''' </summary>
    <System.Runtime.InteropServices.ComRegisterFunction()> _
    Private Shared Sub RegisterFunction(ByVal [t] As Type)
        RegisterLayoutClass([t], Resources.UntranslatedPrintLayoutComponentName)
    End Sub

    <System.Runtime.InteropServices.ComUnregisterFunction()> _
    Private Shared Sub UnregisterFunction(ByVal [t] As Type)
        ' Removes this class's CLSID key tree; a missing key is ignored.
        UnregisterLayoutClass([t])
    End Sub
#End Region

#Region "Variable Declarations"
    Private m_App As Interop.cyriRo.LNApplication
    ''' <summary>
    ''' The chart that DoCommand lays out and that Chart returns.
    ''' </summary>
    Private foCurrentChart As Interop.cyriRo.LNChart

    ''' <summary>
    ''' Each of these settings is copied into the bag under a GS_I2TL_PROPERTY_NAME_ key, and
    ''' persistence uses the same key.
    ''' </summary>
    Private fePrintAlign As LayoutEnums.i2tlPrintAlignEnum = GE_I2TL_DEFAULT_PRINT_ALIGN
    Private fePrintBoundaries As LayoutEnums.i2tlPrintBoundariesEnum = GE_I2TL_DEFAULT_PRINT_BOUNDARIES
    Private fePrintOverlapping As LayoutEnums.i2tlPrintOverlappingEnum = GE_I2TL_DEFAULT_PRINT_OVERLAPPING
    Private fbPrintPages As Boolean = GB_I2TL_DEFAULT_PRINT_PAGES
    ''' <summary>
    ''' No public property sets this; it is only persisted and passed to the run.
    ''' </summary>
    Private fbAnimate As Boolean = False
#End Region

#Region "Persistence"
    ''' <summary>
    ''' Unlike the grouped-by-time layout, the keys come from shared constants, so renaming one
    ''' changes the read side, the write side and the bag together.
    ''' </summary>
    Protected Overrides Sub ReadProperties(ByVal info As System.Runtime.Serialization.SerializationInfo)
        ' A missing or mistyped key jumps to the handler, which leaves the remaining fields at
        ' their earlier values and shows the error without rethrowing.
        On Error GoTo ErrorHandler

        ' Keys must match those in WriteProperties.
        fePrintAlign = CType(info.GetInt32(GS_I2TL_PROPERTY_NAME_PRINT_ALIGN), LayoutEnums.i2tlPrintAlignEnum)
        fePrintBoundaries = CType(info.GetInt32(GS_I2TL_PROPERTY_NAME_PRINT_BOUNDARIES), LayoutEnums.i2tlPrintBoundariesEnum)
        fePrintOverlapping = CType(info.GetInt32(GS_I2TL_PROPERTY_NAME_PRINT_OVERLAPPING), LayoutEnums.i2tlPrintOverlappingEnum)
        fbPrintPages = info.GetBoolean(GS_I2TL_PROPERTY_NAME_PRINT_PAGES)
        fbAnimate = info.GetBoolean(GS_I2TL_PROPERTY_NAME_ANIMATE)
        Exit Sub

ErrorHandler:
        ErrorManager.Append(Err, "PrintLayout.UserControl_ReadProperties")
        ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
    End Sub

    ''' <summary>
    ''' Enums are written as Int32 so that ReadProperties can read them with GetInt32 and cast them
    ''' back.
    ''' </summary>
    Protected Overrides Sub WriteProperties(ByVal info As System.Runtime.Serialization.SerializationInfo)
        On Error GoTo ErrorHandler

        info.AddValue(GS_I2TL_PROPERTY_NAME_PRINT_ALIGN, CInt(fePrintAlign))
        info.AddValue(GS_I2TL_PROPERTY_NAME_PRINT_BOUNDARIES, CInt(fePrintBoundaries))
        info.AddValue(GS_I2TL_PROPERTY_NAME_PRINT_OVERLAPPING, CInt(fePrintOverlapping))
        info.AddValue(GS_I2TL_PROPERTY_NAME_PRINT_PAGES, fbPrintPages)
        info.AddValue(GS_I2TL_PROPERTY_NAME_ANIMATE, fbAnimate)
        Exit Sub

ErrorHandler:
        ErrorManager.Append(Err, "PrintLayout.UserControl_WriteProperties")
        ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
    End Sub

    ''' <summary>
    ''' Called only by DoCommand; the bag gets just these five keys, with no item-count or end-theme
    ''' keys.
    ''' </summary>
    Private Sub WritePropertiesToPropertyBag(ByRef PropBag As Interop.i2PropertyBags.LNPropertyBag)
        On Error GoTo ErrorHandler

        PropBag.WriteProperty(GS_I2TL_PROPERTY_NAME_PRINT_ALIGN, fePrintAlign, GE_I2TL_DEFAULT_PRINT_ALIGN)
        PropBag.WriteProperty(GS_I2TL_PROPERTY_NAME_PRINT_BOUNDARIES, fePrintBoundaries, GE_I2TL_DEFAULT_PRINT_BOUNDARIES)
        PropBag.WriteProperty(GS_I2TL_PROPERTY_NAME_PRINT_OVERLAPPING, fePrintOverlapping, GE_I2TL_DEFAULT_PRINT_OVERLAPPING)
        PropBag.WriteProperty(GS_I2TL_PROPERTY_NAME_PRINT_PAGES, fbPrintPages, GB_I2TL_DEFAULT_PRINT_PAGES)
        PropBag.WriteProperty(GS_I2TL_PROPERTY_NAME_ANIMATE, fbAnimate, GB_I2TL_DEFAULT_ANIMATE)
        Exit Sub

ErrorHandler:
        ErrorManager.Append(Err, "PrintLayout.UserControl_WriteProperties")
        ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
    End Sub
#End Region

#Region "Author Description"
    ''' <summary>
    ''' The description is fixed, and the call always returns True.
    ''' </summary>
    Private Function Ii2AuthorDescription_GetAuthorDescription(ByRef Description As String, ByRef Encrypted As String) As Boolean Implements Interop.cyriRo.Ii2AuthorDescription.GetAuthorDescription
        Encrypted = Chr(0)
        Description = "Component authored by i2"
        Return True
    End Function
#End Region

#Region "Ii2CommandUI"
    Private Sub Ii2CommandUI_CallHelpOn() Implements Interop.cyriRo.Ii2CommandUI.CallHelpOn
        On Error GoTo ErrorHandler
        ' Trimming trailing backslashes from the base folder keeps a single separator before
        ' anbcs.hlp.
        m_App.Help(PlugInLibHelper.Options.BaseFolder.TrimEnd(CChar("\")) + "\anbcs.hlp", TOOLBAR_BUTTON_HELP_ID)
        Exit Sub

ErrorHandler:
        ErrorManager.Append(Err, "PrintLayout.Ii2CommandUI_CallHelpOn")
        ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
    End Sub

    Private ReadOnly Property Ii2CommandUI_TooltipText() As String Implements Interop.cyriRo.Ii2CommandUI.TooltipText
        Get
            ' Empty text instead of an error while PlugInLibHelper is Nothing.
            Return If(PlugInLibHelper IsNot Nothing, PlugInLibHelper.Translator.Translate("Print Chart Layout"), String.Empty)
        End Get
    End Property

    Private ReadOnly Property Ii2CommandUI_StatusText() As String Implements Interop.cyriRo.Ii2CommandUI.StatusText
        Get
            Return If(PlugInLibHelper IsNot Nothing, PlugInLibHelper.Translator.Translate("Rearrange the Chart Using Print Layout"), String.Empty)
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
            ' The icon is read from the PrintLayout resource set in this assembly. On failure the
            ' error is shown and the getter falls through, returning Nothing.
            Dim iconResources As New System.Resources.ResourceManager("PrintLayout", [GetType]().Assembly)
            Return GetIPicture(CType(iconResources.GetObject("pctIconImage.Image"), System.Drawing.Image))

ErrorHandler:
            ErrorManager.Append(Err, "PrintLayout.Ii2CommandUI_Picture (Get)")
            ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
        End Get
    End Property

    Private ReadOnly Property Ii2CommandUI_MenuText() As String Implements Interop.cyriRo.Ii2CommandUI.MenuText
        Get
            ' The translated title, which is also the name given to the layout run.
            Return LayoutName
        End Get
    End Property
#End Region

#Region "Properties"
    Public ReadOnly Property Chart() As Interop.cyriRo.LNChart Implements IPrintLayout.Chart
        Get
            Return foCurrentChart
        End Get
    End Property

    Public Property PrintAlign() As LayoutEnums.i2tlPrintAlignEnum Implements IPrintLayout.PrintAlign
        Get
            Return fePrintAlign
        End Get
        Set(ByVal Value As LayoutEnums.i2tlPrintAlignEnum)
            ' The setters store values unchecked; they take effect on the next DoCommand.
            fePrintAlign = Value
        End Set
    End Property

    Public Property PrintBoundaries() As LayoutEnums.i2tlPrintBoundariesEnum Implements IPrintLayout.PrintBoundaries
        Get
            Return fePrintBoundaries
        End Get
        Set(ByVal Value As LayoutEnums.i2tlPrintBoundariesEnum)
            fePrintBoundaries = Value
        End Set
    End Property

    Public Property PrintOverlapping() As LayoutEnums.i2tlPrintOverlappingEnum Implements IPrintLayout.PrintOverlapping
        Get
            Return fePrintOverlapping
        End Get
        Set(ByVal Value As LayoutEnums.i2tlPrintOverlappingEnum)
            fePrintOverlapping = Value
        End Set
    End Property

    Public Property PrintPages() As Boolean Implements IPrintLayout.PrintPages
        Get
            Return fbPrintPages
        End Get
        Set(ByVal Value As Boolean)
            fbPrintPages = Value
        End Set
    End Property

    ''' <summary>
    ''' The translated title: the menu text and the name passed to the layout run.
    ''' </summary>
    Private ReadOnly Property LayoutName() As String
        Get
            ' Translated through PlugInLibHelper, and empty while it is Nothing.
            Return If(PlugInLibHelper IsNot Nothing, PlugInLibHelper.Translator.Translate(FS_PLUGIN_TITLE), String.Empty)
        End Get
    End Property

    Private ReadOnly Property Ii2Component_Name() As String Implements Interop.cyriRo.Ii2Component.Name
        Get
            ' Untranslated, matching the name that RegisterFunction writes to the registry.
            Return Resources.UntranslatedPrintLayoutComponentName
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Runs i2PrintLayoutManager on the current chart with a fresh bag of these settings. Unlike
    ''' the grouped-by-time layout, there is no incremental state to reset afterwards.
    ''' </summary>
    Private Sub Ii2SyncCommand_DoCommand() Implements Interop.cyriRo.Ii2SyncCommand.DoCommand
        On Error GoTo ErrorHandler
        Dim PropBag As Interop.i2PropertyBags.LNPropertyBag = New Interop.i2PropertyBags.CPropertyBag

        WritePropertiesToPropertyBag(PropBag)

        Dim layout As New i2CommonLayoutManager
        layout.Chart = foCurrentChart
        ' The translated LayoutName is passed as the run's name.
        layout.Run(New i2PrintLayoutManager, PropBag, LayoutName)
        Exit Sub

ErrorHandler:
        ErrorManager.Append(Err, "PrintLayout.Ii2SyncCommand_DoCommand")
        ' A cancellation is recorded but not shown to the user; any other error is shown.
        If ErrorManager.LastError() = i2ErrorCodes.i2ErrLayoutCancelled Then Exit Sub
        ErrorManager.Show("", CType(-1, MsgBoxStyle), False)
    End Sub

#Region "Ii2SpecifyPropertyPages"
    Public Sub GetPages(ByVal pages As Interop.cyriRo.LNGuidCollection) Implements Interop.cyriRo.Ii2SpecifyPropertyPages.GetPages
        ' Offers exactly one property page, named by its class id.
        pages.Add("{29C4FFCA-28D6-4C95-8DEF-A666763F5B70}")
    End Sub

    Public Sub PropertySheetHelp() Implements IPrintLayout.PropertySheetHelp
        ' Passes only the context id through PlugInLibHelper.Application, unlike CallHelpOn, which
        ' uses m_App and a file path.
        PlugInLibHelper.Application.Help(CInt(FL_HELP_CONTEXT_ID))
    End Sub
#End Region

#Region "Ii2LocaleScope"
    Private Sub Ii2LocaleScope_SetLocale(ByVal plLocale As Integer) Implements Interop.cyriRo.Ii2LocaleScope.SetLocale
        On Error GoTo ErrorHandler
        ' Prepares PlugInLibHelper for the locale, which the translated texts rely on.
        InitialisePlugInLibHelper(plLocale)
        Exit Sub

ErrorHandler:
        ' Rethrows to the host rather than showing the error.
        ErrorManager.ReRaise(Err, "PrintLayout.Ii2LocaleScope_SetLocale")
    End Sub

    ''' <summary>
    ''' There are no option-dependent values to refresh, so this does nothing.
    ''' </summary>
    Private Sub Ii2Options_OnOptionsChanged() Implements Interop.cyriRo.Ii2Options.OnOptionsChanged
    End Sub
#End Region

End Class

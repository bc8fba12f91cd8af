' Exposes a hierarchy chart layout command to the host application as a COM-visible plugin. It
' holds the layout options, supplies menu, toolbar and help text, and on command copies those
' options into a HierarchyLayoutObj that rearranges the current chart. The host must set Chart
' before the menu state or DoCommand can do useful work, because both check m_objChart first. When
' the root is chosen by attribute, the menu is enabled only if AttributeEndInstanceCount finds a
' matching attribute that has entities. Options persist through ReadProperties and WriteProperties
' under fixed key names, and COM registration adds the class's category keys.
Option Strict Off
Option Explicit On

Imports i2.Notebook.Internal
Imports i2.Notebook.Support
Imports Microsoft.Win32
Imports Interop.PlginLib
Imports Interop.cyriRo

<System.Runtime.InteropServices.Guid("29C4FFDB-28D6-4C95-8DEF-A666763F5B70"), _
    System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None), _
    System.Runtime.InteropServices.ComVisible(True), _
    System.Runtime.InteropServices.ProgId("HArchy.HierarchyLayout.7")> _
Public Class HierarchyLayout
    Inherits Plugin
    Implements IHierarchyLayout
    Implements Ii2ApplicationScope
    Implements Ii2AuthorDescription
    Implements Ii2ChartScope
    Implements Ii2CommandUI
    Implements Ii2Component
    Implements Ii2LocaleScope
    Implements Ii2MenuState
    Implements Ii2Options
    Implements Ii2SyncCommand
    Implements Ii2SpecifyPropertyPages

#Region "variable declarations"
    'Default property values
    Private Const m_def_verticalSep As Short = 1
    Private Const m_def_horizontalSep As Short = 1
    Private Const m_def_layoutHorizontal As Boolean = True
    ''' <summary>
    ''' Default root choice, used by the constructor and by ReadProperties when the stored Root
    ''' value cannot be read.
    ''' </summary>
    Dim m_def_rootChoose As RootChoose = RootChoose.rcRootSelection
    Private Const m_def_attributeName As String = ""
    Private Const m_def_AddCorners As Short = 1

    Private Const PROPERTY_PAGE_HELP_ID As Short = 2500
    Private Const TOOLBAR_BUTTON_HELP_ID As Short = 7009

    'Plugin objects
    Dim m_App As LNApplication ' one per instance of i2 Note, the App object used for i2Note commands and options

    'Layout option member variables
    Dim m_verticalSep As Double
    ''' <summary>
    ''' Separations are held in the units the user sets and are converted to soft pixels only in
    ''' DoCommand, just before the layout runs.
    ''' </summary>
    Dim m_horizontalSep As Double
    Dim m_layoutHorizontal As Boolean
    Dim m_AddCorners As Byte
    Dim m_rootChoose As RootChoose
    Dim m_attributeName As String
    Dim m_targetWidth As Single
    Dim m_targetHeight As Single

    Dim m_objChart As LNChart 'chart scope

    'Control object
    Dim objHierarchyLayout As New HierarchyLayoutObj

    ''' <summary>
    ''' Chooses whether AttributeEndInstanceCount and the layout look for the auto or the non-auto
    ''' attribute when both share the same translated name.
    ''' </summary>
    Private m_fIsAutoAttribute As Boolean

#End Region

#Region "events"

    ' Events raised by properties which can be modified.
    Public Event RootChange()
    Public Event VerticalSepChange()
    Public Event LayoutHorizontallyChange()
    Public Event RootIsAutoAttributeChange()
    Public Event HorizontalSepChange()
    Public Event AddCornersChange()
    Public Event RootAttributeChange()

#End Region

    ''' <summary>
    ''' Sets the same starting values as the m_def_ constants. Any error is reported through
    ''' RaiseInternalErrorMsg and then raised again, so construction fails for the caller.
    ''' </summary>
    Public Sub New()
        ' MEMBER INITIALISER
        ' private variables have been initialised on initialisation


        On Error GoTo ErrorHandler

        m_horizontalSep = 1
        m_verticalSep = 1
        m_layoutHorizontal = True
        m_attributeName = ""
        m_rootChoose = m_def_rootChoose
        m_AddCorners = 1

        Exit Sub
ErrorHandler:
        RaiseInternalErrorMsg(Err.Number, Err.Description, "UserControl_Initialize")
        Err.Raise(Err.Number, _
            Description:=Err.Description)

    End Sub

#Region "private methods"

    ''' <summary>
    ''' Returns the entity count of the attribute named by m_attributeName, or 0 when no match
    ''' exists. It binary-searches the helper's 1-based attribute collection, so that collection
    ''' must be ordered by TranslatedName under case-insensitive comparison, the same comparison
    ''' StrComp uses here.
    ''' </summary>
    Private Function AttributeEndInstanceCount() As Integer
        Dim LowEntity As Integer
        Dim Entity As Integer
        Dim FirstEntity As Integer
        Dim Attribute1 As Ci2VBHAttribute7
        Dim compareResult As Integer
        Dim attribute2 As Ci2VBHAttribute7
        Dim attrs As Ci2VBHAttributeCol7 ' Attributes
        Dim Count As Integer
        Dim fPrevious As Boolean

        Attribute1 = Nothing
        attribute2 = Nothing
        attrs = PluginHelper().Attributes
        Count = attrs.Count
        If Count > 0 Then
            Attribute1 = attrs.Item(Count)
            Entity = 1
            Do While Entity <= Count
                ' Count doubles as the upper bound of the search range. With five items and a name
                ' greater than item 3, Entity=1 and Count=5 give midpoint 3 and StrComp returns 1,
                ' so Entity becomes 4 and the next midpoint is (4+5)\2=4. If the range empties
                ' (Entity > Count), LowEntity stays 0 and the attribute counts as not found.
                FirstEntity = (Entity + Count) \ 2
                Attribute1 = attrs.Item(FirstEntity)
                compareResult = StrComp(m_attributeName, Attribute1.TranslatedName, CompareMethod.Text)
                Select Case compareResult
                    Case 0
                        LowEntity = FirstEntity
                        Exit Do
                    Case 1
                        Entity = FirstEntity + 1
                    Case -1
                        Count = FirstEntity - 1
                End Select
            Loop
        End If

        ' Several attributes can share a translated name, one auto and one not. Only the immediate
        ' neighbours of the found index are tried, the following item first and then the preceding
        ' one. If neither has the wanted Auto flag and the same name, Attribute1 becomes Nothing
        ' and the result is 0.
        If LowEntity Then
            Attribute1 = attrs.Item(LowEntity)
            If m_fIsAutoAttribute Then
                ' find out first Auto attribute with that name
                Do While Not Attribute1 Is Nothing
                    If Attribute1.Auto Then Exit Do
                    ' An out-of-range neighbour index raises an error that is ignored here, so
                    ' attribute2 keeps whatever it held before.
                    On Error Resume Next
                    If fPrevious Then
                        attribute2 = attrs.Item(LowEntity - 1)
                    Else
                        attribute2 = attrs.Item(LowEntity + 1)
                    End If
                    On Error GoTo 0
                    If Not attribute2 Is Nothing Then
                        If attribute2.Auto Then
                            If attribute2.TranslatedName = Attribute1.TranslatedName Then
                                Attribute1 = attribute2
                                Exit Do
                            End If
                        End If
                    End If
                    ' The second pass ends the loop: once the preceding neighbour has been tried,
                    ' clearing Attribute1 stops the search.
                    If fPrevious Then
                        Attribute1 = Nothing
                    End If
                    fPrevious = True
                Loop
            Else
                ' Same walk as the auto branch, but looking for the non-auto attribute with the
                ' same name.
                Do While Not Attribute1 Is Nothing
                    If Not Attribute1.Auto Then Exit Do
                    On Error Resume Next
                    If fPrevious Then
                        attribute2 = attrs.Item(LowEntity - 1)
                    Else
                        attribute2 = attrs.Item(LowEntity + 1)
                    End If
                    On Error GoTo 0
                    If Not attribute2 Is Nothing Then
                        If Not attribute2.Auto Then
                            If attribute2.TranslatedName = Attribute1.TranslatedName Then
                                Attribute1 = attribute2
                                Exit Do
                            End If
                        End If
                    End If
                    If fPrevious Then
                        Attribute1 = Nothing
                    End If
                    fPrevious = True
                Loop
            End If
        Else
            ' the attribute was not found
            Attribute1 = Nothing
        End If
        attrs = Nothing
        ' When nothing was found, the function keeps its default return value of 0.
        If Not Attribute1 Is Nothing Then
            AttributeEndInstanceCount = Attribute1.EntityCount
        End If
    End Function

#End Region

#Region "public and friend methods"

#Region "IHierarchyLayout properties"

    Public Property HorizontalSep() As Double Implements IHierarchyLayout.HorizontalSep
        Get
            HorizontalSep = m_horizontalSep
        End Get
        Set(ByVal Value As Double)
            ' The check runs before the value is stored, so a rejected value leaves the previous
            ' separation in place and raises no change event.
            If Value <= 0 Then
                Err.Raise(vbObjectError + 1, pstrCaption, _
                    PluginHelper.Translator.Translate("Separation must be greater than zero "))
            End If
            m_horizontalSep = Value
            RaiseEvent HorizontalSepChange()
        End Set
    End Property

    Public Property VerticalSep() As Double Implements IHierarchyLayout.VerticalSep
        Get
            VerticalSep = m_verticalSep
        End Get
        Set(ByVal Value As Double)
            ' Same rule as HorizontalSep: zero or negative values raise error vbObjectError + 1
            ' and are not stored.
            If Value <= 0 Then
                Err.Raise(vbObjectError + 1, pstrCaption, _
                    PluginHelper.Translator.Translate("Separation must be greater than zero "))
            End If
            m_verticalSep = Value
            RaiseEvent VerticalSepChange()
        End Set
    End Property

    Public Property LayoutHorizontally() As Boolean Implements IHierarchyLayout.LayoutHorizontally
        Get
            LayoutHorizontally = m_layoutHorizontal
        End Get
        Set(ByVal Value As Boolean)
            m_layoutHorizontal = Value
            RaiseEvent LayoutHorizontallyChange()
        End Set
    End Property

    Public Property AddCorners() As Byte Implements IHierarchyLayout.AddCorners
        Get
            AddCorners = m_AddCorners
        End Get
        Set(ByVal Value As Byte)
            m_AddCorners = Value
            RaiseEvent AddCornersChange()
        End Set
    End Property

    ''' <summary>
    ''' Each setter in this region stores the value and then raises its matching change event; only
    ''' the two separations validate their input.
    ''' </summary>
    Public Property Root() As RootChoose Implements IHierarchyLayout.Root
        Get
            Return m_rootChoose
        End Get
        Set(ByVal Value As RootChoose)
            m_rootChoose = Value
            RaiseEvent RootChange()
        End Set
    End Property

    Public Property RootAttribute() As String Implements IHierarchyLayout.RootAttribute
        Get
            RootAttribute = m_attributeName
        End Get
        Set(ByVal Value As String)
            m_attributeName = Value
            RaiseEvent RootAttributeChange()
        End Set
    End Property

    ''' <summary>
    ''' Friend-only, so it is not part of the COM interface. It is persisted, and it is passed to
    ''' the layout object only in root-attribute mode.
    ''' </summary>
    Friend Property RootIsAutoAttribute() As Boolean
        Get
            Return m_fIsAutoAttribute
        End Get
        Set(ByVal value As Boolean)
            m_fIsAutoAttribute = value
            RaiseEvent RootIsAutoAttributeChange()
        End Set
    End Property

    ' Gets/sets the current chart
    Public Property Chart() As LNChart Implements IHierarchyLayout.Chart
        Get
            Chart = m_objChart
        End Get
        Set(ByVal Value As LNChart)
            m_objChart = Value
        End Set
    End Property

#End Region

#Region "Ii2AuthorDescription Interface "

    ''' <summary>
    ''' Description is fixed text, and Encrypted is built character by character from the integer
    ''' array. The method always returns True.
    ''' </summary>
    Private Function Ii2AuthorDescription_GetAuthorDescription(ByRef Description As String, ByRef Encrypted As String) As Boolean Implements Interop.cyriRo.Ii2AuthorDescription.GetAuthorDescription
        Dim array() As Integer = {0}
        Dim sb As New System.Text.StringBuilder(array.Length)
        Dim i As Integer

        For i = 0 To array.Length - 1
            sb.Append(Convert.ToChar(array(i)))
        Next

        Encrypted = sb.ToString
        Description = "Component authored by i2"
        Return True
    End Function

#End Region

#Region "Ii2CommandUI Interface "

    ' help
    Private Sub Ii2commandUI_CallHelpOn() Implements Ii2CommandUI.CallHelpOn
        On Error GoTo ErrorLabel
        ' TrimEnd removes any trailing backslash from the base folder, so appending "\anbcs.hlp"
        ' yields a single separator; for example "Base\" becomes "Base\anbcs.hlp".
        m_App.Help(PluginHelper().Options.BaseFolder.TrimEnd(New Char() {"\"c}) + _
            "\anbcs.hlp", TOOLBAR_BUTTON_HELP_ID)
        Exit Sub
ErrorLabel:
        RaiseInternalErrorMsg(Err.Number, Err.Description, "Ii2commandUI_CallHelpOn")
    End Sub

    Private ReadOnly Property Ii2CommandUI_MenuText() As String Implements Ii2CommandUI.MenuText
        Get
            Ii2CommandUI_MenuText = PluginHelper.Translator.Translate("Hierarchy Layout")
        End Get
    End Property

    ' We currently use an internal resource to store the chart icon
    Private ReadOnly Property Ii2CommandUI_Picture() As stdole.IPicture Implements Ii2CommandUI.Picture
        Get
            On Error GoTo ErrorHandler

            ' The icon is loaded from the assembly's HierarchyResources on each request and
            ' converted to an OLE picture. If that fails, the error is reported and the property
            ' returns Nothing.
            Dim ResManager As New System.Resources.ResourceManager("HierarchyResources", Me.GetType().Assembly)
            Dim icon As Image = ResManager.GetObject("HArchyIcon")
            Return AxHostHelper.GetIPicture(icon)

ErrorHandler:
            RaiseInternalErrorMsg(Err.Number, Err.Description, "Ii2CommandUI_Picture")

        End Get
    End Property

    Private ReadOnly Property Ii2CommandUI_PictureDisp() As stdole.StdPicture Implements Ii2CommandUI.PictureDisp
        Get
            Return Nothing
        End Get
    End Property

    Private ReadOnly Property Ii2CommandUI_StatusText() As String Implements Ii2CommandUI.StatusText
        Get
            Ii2CommandUI_StatusText = PluginHelper.Translator.Translate("Rearrange the Chart Using Hierarchy Layout")

        End Get
    End Property

    Private ReadOnly Property Ii2CommandUI_TooltipText() As String Implements Ii2CommandUI.TooltipText
        Get
            Ii2CommandUI_TooltipText = PluginHelper.Translator.Translate("Hierarchy Chart Layout")
        End Get
    End Property

#End Region

#Region "Ii2MenuState Interface "

    ' This property has a complex behaviour. If the root choose is "Root Attribute" then the menu is only
    ' enabled if there are objects with that attribute on the current chart.  If the root choose is some
    ' other option, then the component can be executed if the chart selection contains something
    Private ReadOnly Property Ii2MenuState_EnabledState() As Boolean Implements Ii2MenuState.EnabledState
        Get
            ' Returning Nothing from a Boolean property yields False, so the command is disabled
            ' while no chart is set.
            If m_objChart Is Nothing Then
                Return Nothing
            End If

            If m_rootChoose = RootChoose.rcRootAttribute Then
                ' The helper is refreshed first so that the attribute search sees the chart's
                ' current attributes.
                PluginHelper.Refresh()
                Return (AttributeEndInstanceCount() > 0)

            Else
                ' The command is enabled if items are selected on the chart
                Return (m_objChart.CommandState And 1024) = 1024
            End If
        End Get
    End Property


    Private ReadOnly Property Ii2MenuState_CheckedState() As Boolean Implements Ii2MenuState.CheckedState
        Get
            Return False
        End Get
    End Property


#End Region

#Region "Ii2ApplicationScope interface"

#End Region

#Region "Ii2ChartScope interface"

#End Region


#Region "Ii2Component interface"

    Private ReadOnly Property Ii2Component_Name() As String Implements Ii2Component.Name
        Get
            Return My.Resources.HierarchyResources.UntranslatedComponentName
        End Get
    End Property

#End Region

#Region "Ii2LocaleScope interface"
    Private Sub Ii2LocaleScope_SetLocale(ByVal Locale As Integer) Implements Ii2LocaleScope.SetLocale
        ' Hands the host's locale to InitialisePlugInLibHelper. Errors are reported but not
        ' rethrown.
        On Error GoTo ErrorHandler

        InitialisePlugInLibHelper(Locale)

        Exit Sub
ErrorHandler:
        RaiseInternalErrorMsg(Err.Number, Err.Description, "Ii2LocaleScope_SetLocale")
    End Sub

#End Region

#Region "Ii2Options interface"

    Private Sub Ii2Options_OnOptionsChanged() Implements Ii2Options.OnOptionsChanged
        Try
            ' Caches the host's error colour. If reading the options fails, red in OLE colour form
            ' is used instead.
            plngApplicErrorColor = PluginHelper.Options.ErrorColour
        Catch ex As Exception
            ' problem reading the default settings from the registry...
            plngApplicErrorColor = ColorTranslator.ToOle(System.Drawing.Color.Red)
        End Try
    End Sub

#End Region

#Region "Ii2Command interface"

    Private Sub Ii2SyncCommand_DoCommand() Implements Ii2SyncCommand.DoCommand
        Dim fRedrawSuspended As Boolean
        On Error GoTo ErrorHandler

        If Not m_objChart Is Nothing Then
            PluginHelper.Refresh()
            ' Redraw is suspended before the layout moves items. fRedrawSuspended records this so
            ' that the error handler resumes redraw only when it is still suspended.
            m_objChart.SuspendRedraw()
            fRedrawSuspended = True

            objHierarchyLayout.layoutHorizontally = m_layoutHorizontal
            ' Separations are converted from the user's units to soft pixels here, just before the
            ' layout runs.
            objHierarchyLayout.VerticalSep = PluginHelper.Translator.ImperialToSoftPixel(m_verticalSep)
            objHierarchyLayout.HorizontalSep = PluginHelper.Translator.ImperialToSoftPixel(m_horizontalSep)
            objHierarchyLayout.AddCorners = m_AddCorners

            ' objHierarchyLayout lives as long as this plugin, so outside attribute mode the name
            ' is cleared explicitly. Otherwise a name left from an earlier run would be reused.
            If m_rootChoose = RootChoose.rcRootAttribute Then
                objHierarchyLayout.RootAttribute = m_attributeName
                objHierarchyLayout.RootIsAutoAttribute = m_fIsAutoAttribute
            Else
                objHierarchyLayout.RootAttribute = ""
            End If

            objHierarchyLayout.DoLayout(m_objChart, PluginHelper())

            ' The flag is cleared before ResumeRedraw, so if ResumeRedraw itself fails the handler
            ' does not call it a second time.
            fRedrawSuspended = False
            m_objChart.ResumeRedraw()

        Else
            ' Without a chart nothing is refreshed or laid out; the user only gets the no-chart
            ' message.
            RaiseNoChartMsg()

        End If

        Exit Sub
ErrorHandler:
        RaiseInternalErrorMsg(Err.Number, Err.Description, "Ii2SyncCommand_DoCommand")
        If fRedrawSuspended Then m_objChart.ResumeRedraw()

    End Sub

#End Region

#Region "Ii2SpecifyPropertyPages interface"

    Private Sub Ii2SpecifyPropertyPages_GetPages(ByVal pPages As LNGuidCollection) Implements Ii2SpecifyPropertyPages.GetPages
        ' Registers a single property page by its class id.
        pPages.Add("{29C4FFDA-28D6-4C95-8DEF-A666763F5B70}")
    End Sub

#End Region

#End Region


#Region "Persistency methods"

    ' Persist the properties to an XML stream - uses the framework to persist
    Protected Overrides Sub ReadProperties(ByVal info As System.Runtime.Serialization.SerializationInfo)
        ' Each value is read under On Error Resume Next, so a missing or wrongly typed key sets
        ' Err and the matching default is used instead. Err is cleared before every read so that
        ' one failure does not affect the next.
        Err.Clear()
        On Error Resume Next
        m_horizontalSep = info.GetDouble("HorizontalSep")
        If Err.Number Then
            m_horizontalSep = 1
        Else
            Dim Value As Double
            ' The stored number is turned into a string and parsed back through the translator's
            ' measurement parser. A parse failure, or a result outside the open range 0 to 100,
            ' falls back to 1; for example 0 or 150 becomes 1, while 2.5 is kept if the parser
            ' accepts it.
            If Not PluginHelper.Translator.FromMeasurementString(CStr(m_horizontalSep), Value) Then
                m_horizontalSep = 1
            Else
                m_horizontalSep = Value
            End If

            If m_horizontalSep <= 0 Or m_horizontalSep >= 100 Then
                m_horizontalSep = 1
            End If
        End If

        Err.Clear()
        m_verticalSep = info.GetDouble("VerticalSep")
        If Err.Number Then
            m_verticalSep = 1
        Else
            Dim Value As Double
            If Not PluginHelper.Translator.FromMeasurementString(CStr(m_verticalSep), Value) Then
                m_verticalSep = 1
            Else
                m_verticalSep = Value
            End If

            If m_verticalSep <= 0 Or m_verticalSep >= 100 Then
                m_verticalSep = 1
            End If
        End If

        Err.Clear()
        m_layoutHorizontal = info.GetBoolean("LayoutHorizontally")
        If Err.Number Then
            m_layoutHorizontal = True
        End If

        Err.Clear()
        m_AddCorners = info.GetByte("AddCorners")
        If Err.Number Then
            m_AddCorners = 1
        Else
            ' AddCorners is accepted only as 0 or 1; any other stored byte becomes 1.
            If m_AddCorners <> 0 And m_AddCorners <> 1 Then
                m_AddCorners = 1
            End If
        End If

        Err.Clear()
        m_attributeName = info.GetString("RootAttribute")
        If Err.Number Then
            m_attributeName = ""
        End If

        Err.Clear()
        ' Root is read as an Int32 and assigned to the RootChoose field as it is, with no range
        ' check.
        m_rootChoose = info.GetInt32("Root")
        If Err.Number Then
            m_rootChoose = m_def_rootChoose
        End If

        Err.Clear()
        ' No default here: if the key cannot be read, the field keeps the value it already held.
        m_fIsAutoAttribute = info.GetBoolean("RootIsAutoAttribute")

    End Sub

    ''' <summary>
    ''' Writes the same seven keys that ReadProperties reads. The separations are stored in the
    ''' user's units, not in soft pixels.
    ''' </summary>
    Protected Overrides Sub WriteProperties(ByVal info As System.Runtime.Serialization.SerializationInfo)
        info.AddValue("HorizontalSep", m_horizontalSep)
        info.AddValue("VerticalSep", m_verticalSep)
        info.AddValue("LayoutHorizontally", m_layoutHorizontal)
        info.AddValue("AddCorners", m_AddCorners)
        info.AddValue("RootAttribute", m_attributeName)
        info.AddValue("Root", m_rootChoose)
        info.AddValue("RootIsAutoAttribute", m_fIsAutoAttribute)


    End Sub

    Public Sub PropertySheetHelp() Implements IHierarchyLayout.PropertySheetHelp
        ' Opens the host help at the property page's help id.
        PluginHelper.Application.Help(PROPERTY_PAGE_HELP_ID)
    End Sub

#End Region

#Region " Com Registration "
    ' ComRegisterFunction/UnregisterFunction can be used to add custom COM
    ' Registration routines.

    ''' <summary>
    ''' Registers the component and the categories it implements
    ''' </summary>
    <System.Runtime.InteropServices.ComRegisterFunction()> _
    Private Shared Sub RegisterFunction(ByVal t As Type)
        Dim key As RegistryKey
        ' Opens the class's CLSID key for writing. If the key is absent, nothing is registered.
        key = Registry.ClassesRoot.OpenSubKey("CLSID\" + t.GUID.ToString("B"), True)
        If Not key Is Nothing Then
            ' The key's default value becomes the untranslated component name, and five category
            ' ids are then added under Implemented Categories.
            key.SetValue("", My.Resources.HierarchyResources.UntranslatedComponentName)
            Dim categoriesKey As RegistryKey = Nothing
            Try
                categoriesKey = key.OpenSubKey("Implemented Categories", True)
                Dim categoryKey As RegistryKey
                categoryKey = categoriesKey.CreateSubKey("{29C44DB4-28D6-4C95-8DEF-A666763F5B70}")
                categoryKey.Close()
                categoryKey = categoriesKey.CreateSubKey("{29C44DBD-28D6-4C95-8DEF-A666763F5B70}")
                categoryKey.Close()
                categoryKey = categoriesKey.CreateSubKey("{29C44DBE-28D6-4C95-8DEF-A666763F5B70}")
                categoryKey.Close()
                categoryKey = categoriesKey.CreateSubKey("{29C44DBB-28D6-4C95-8DEF-A666763F5B70}")
                categoryKey.Close()
                categoryKey = categoriesKey.CreateSubKey("{29C44DBC-28D6-4C95-8DEF-A666763F5B70}")
                categoryKey.Close()
            Finally
                ' Finally closes both keys even when creating a category key fails; the error
                ' itself still propagates.
                If Not categoriesKey Is Nothing Then categoriesKey.Close()
                key.Close()
            End Try
        End If
    End Sub

    <System.Runtime.InteropServices.ComUnregisterFunction()> _
    Private Shared Sub UnregisterFunction(ByVal t As Type)
        ' DeleteSubKeyTree throws ArgumentException when the key does not exist. That exception is
        ' ignored, so unregistering twice does not fail.
        Try
            Microsoft.Win32.Registry.ClassesRoot.DeleteSubKeyTree("CLSID\" + t.GUID.ToString("B"))
        Catch e As ArgumentException
        End Try
    End Sub

#End Region

End Class

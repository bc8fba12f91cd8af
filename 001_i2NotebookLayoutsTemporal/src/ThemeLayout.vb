' Exposes the theme line layout as a COM-visible plugin. It holds the user's layout settings,
' reports menu, tooltip and status text, an icon and help to the host, and runs the layout on
' command. Settings live in private fields that the public properties read and write directly.
' They are saved and restored either through SerializationInfo (ReadProperties/WriteProperties) or
' through property bags. When the host calls DoCommand, the fields are copied into a new property
' bag and handed, with the current chart, to a fresh i2ThemeLayoutManager whose Run does the
' layout work.
Imports System.Reflection
Imports System.Drawing
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Resources
Imports Microsoft.Win32
Imports Interop.cyriRo
Imports i2.Notebook.Internal.AxHostHelper
Imports i2.Notebook.Support
Imports i2.Notebook.Layouts.Temporal.i2TemporalLayoutsGlobals
Imports i2.Notebook.Layouts.Temporal.i2TemporalLayoutsEnums

''' <summary>
''' The ProgId and Guid are how COM clients and the registration functions find this class.
''' ClassInterfaceType.None means clients reach it only through the implemented interfaces. Changing
''' the Guid changes the registry key that RegisterFunction writes under and UnregisterFunction
''' deletes.
''' </summary>
<Serializable()> _
<ClassInterface(ClassInterfaceType.None)> _
<ProgId("Temporal.ThemeLayout.7")> _
<Guid("29C4FFD1-28D6-4C95-8DEF-A666763F5B70")> _
<ComVisible(True)> _
Public Class ThemeLayout
	Inherits i2.Notebook.Support.Plugin
	Implements IThemeLayout, Interop.cyriRo.Ii2Component, Interop.cyriRo.Ii2Options, _
		Interop.cyriRo.Ii2SyncCommand, Interop.cyriRo.Ii2ApplicationScope, _
		Interop.cyriRo.Ii2AuthorDescription, Interop.cyriRo.Ii2ChartScope, _
		Interop.cyriRo.Ii2CommandUI, Interop.cyriRo.Ii2LocaleScope, _
		Interop.cyriRo.Ii2SpecifyPropertyPages

	''' <summary>
	''' Serves as both the menu text and the layout name, and is passed through
	''' PlugInLibHelper.Translator each time it is read, so the English title is what the translator
	''' receives.
	''' </summary>
	Private Const FS_PLUGIN_TITLE As String = "Theme Line Layout"
	Private Const FL_HELP_CONTEXT_ID As Short = 2300
	''' <summary>
	''' Help context sent with the help file path in CallHelpOn.
	''' </summary>
	Private Const TOOLBAR_BUTTON_HELP_ID As Short = 7007

#Region "Registration Support"

	''' <summary>Called to register the plugin for use by i2 server.</summary>
	<ComRegisterFunction()> _
	Private Shared Sub RegisterFunction(ByVal t As Type)
		Dim SubKey As Microsoft.Win32.RegistryKey
		Dim SubCategories As Microsoft.Win32.RegistryKey
		Dim ProgKey As Microsoft.Win32.RegistryKey
		' Opens the class's CLSID key for writing. The "B" format puts the Guid in braces, which
		' is how CLSID subkeys are named. If the key is absent, nothing is written.
		ProgKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("CLSID\" & t.GUID.ToString("B"), True)
		' Starts as Nothing so the Finally block can tell whether the categories key was ever
		' opened.
		SubCategories = Nothing
		If Not (ProgKey Is Nothing) Then
			' The CLSID key's default value becomes the untranslated component name, the same
			' string Ii2Component_Name returns.
			ProgKey.SetValue("", My.Resources.TemporalLayoutStrings.UntranslatedThemeLayoutComponentName)
			Try
				'Create subkeys for the categories the component belongs to
				SubCategories = ProgKey.OpenSubKey("Implemented Categories", True)
				' Each CreateSubKey under Implemented Categories records membership in one
				' component category. Only the subkey's existence matters, so each returned key is
				' closed at once. CreateSubKey opens a subkey that already exists, so registering
				' twice leaves the same five subkeys.
				SubKey = SubCategories.CreateSubKey("{29C44DB4-28D6-4C95-8DEF-A666763F5B70}")
				SubKey.Close()
				SubKey = SubCategories.CreateSubKey("{29C44DBB-28D6-4C95-8DEF-A666763F5B70}")
				SubKey.Close()
				SubKey = SubCategories.CreateSubKey("{29C44DBC-28D6-4C95-8DEF-A666763F5B70}")
				SubKey.Close()
				SubKey = SubCategories.CreateSubKey("{29C44DBD-28D6-4C95-8DEF-A666763F5B70}")
				SubKey.Close()
				SubKey = SubCategories.CreateSubKey("{29C44DBE-28D6-4C95-8DEF-A666763F5B70}")
				SubKey.Close()
			Finally
				' Runs even when a CreateSubKey throws; both keys are closed and the exception
				' still propagates to the registration caller.
				If Not (SubCategories Is Nothing) Then
					SubCategories.Close()
				End If
				ProgKey.Close()
			End Try
		End If
	End Sub

	''' <summary>Called to unregister the plugin from i2 server.</summary>
	<ComUnregisterFunction()> _
	Private Shared Sub UnregisterFunction(ByVal t As Type)
		' Removes the whole CLSID key, category subkeys included. DeleteSubKeyTree raises
		' ArgumentException when the key does not exist; that exception is swallowed, so
		' unregistering twice does not fail.
		Try
			Registry.ClassesRoot.DeleteSubKeyTree("CLSID\" & t.GUID.ToString("B"))
		Catch e As ArgumentException
			'Doesn't exist so don't delete it
		End Try
	End Sub

	Public Sub New()
		MyBase.New()
	End Sub

#End Region

	''' <summary>
	''' Host application object, used here only to open the help file in CallHelpOn.
	''' </summary>
	Private m_App As LNApplication

	'/// <remarks>Remember this is a NON plugin property default values are only used 
	'/// when the plugin property bag isn't provided</remarks>

	Private foCurrentChart As LNChart
	Private foi2ThemeLayoutPlugIn As _Ii2LayoutManager
	''' <summary>
	''' Settings fields. Their initializers hold until ReadProperties or
	''' ReadPropertiesFromPropertyBag overwrites them. Each field is saved and restored under the
	''' same key name in all four save/restore methods.
	''' </summary>
	Private feApplyTo As i2tlApplyToOptionsEnum = GE_I2TL_DEFAULT_APPLY_TO

	Private feThemeSepOption As i2tlThemeSepOptionsEnum = GE_I2TL_DEFAULT_THEME_SEP_OPTIONS
	''' <summary>
	''' Distance used when the separation option calls for a measured gap. It is kept apart from
	''' SeparationGridPoints, so switching SeparationOption loses neither value.
	''' </summary>
	Private flThemeSep As Double = 0.592
	Private flThemeSepGrid As Double = 2
	''' <summary>
	''' Align and straighten both start True, matching the True defaults the bag reader and writer
	''' use for these keys.
	''' </summary>
	Private fbThemesAlign As Boolean = True
	Private fbThemesStraighten As Boolean = True

	Private feThemeOrder As i2tlThemeOrderEnum = GE_I2TL_DEFAULT_THEME_ORDER
	''' <summary>
	''' Stored as the enum but exposed to COM callers as an Integer through OrderAttribute.
	''' </summary>
	Private feThemeOrderAttribute As Interop.cyriRo.AnalysisAttributeType = GS_I2TL_DEFAULT_THEME_ORDER_ATTRIBUTE
	Private fsThemeOrderCustomAttribute As String = ""
	''' <summary>
	''' Starts True, like the OrderDescending default in both bag methods.
	''' </summary>
	Private fbThemesOrderDesc As Boolean = True

	''' <summary>
	''' Has no public property in this class; only the readers set it, and it travels to the layout
	''' manager inside the bag.
	''' </summary>
	Private fbAnimate As Boolean = False

	''============================================================
	'Property Chart
	' Returns the current chart.
	'
	<System.ComponentModel.Browsable(False)> _
	Public ReadOnly Property Chart() As LNChart Implements IThemeLayout.Chart
		Get
			' Every public accessor follows one pattern: On Error jumps to CatchAllError, where
			' ErrorManager.ReRaise tags the error with the accessor's name and passes it to the
			' caller instead of showing it.
			On Error GoTo CatchAllError
			Chart = foCurrentChart
			Exit Property

CatchAllError:
			ErrorManager.ReRaise(Err, "i2ThemeLayoutCtl.Chart (Get)")
		End Get
	End Property

	''============================================================
	'Property SeparationOption
	' Gets/Sets the type of separation option to be used when laying out themes.
	' Squashed means the themes can be minimally separated depending upon the separation option.
	' Normal means the themes are kept at a reasonable distance based on the separation option.
	Public Property SeparationOption() As i2tlThemeSepOptionsEnum Implements IThemeLayout.SeparationOption
		Get
			On Error GoTo CatchAllError
			SeparationOption = feThemeSepOption
			Exit Property

CatchAllError:
			ErrorManager.ReRaise(Err, "i2ThemeLayoutCtl.SeparationOption (Get)")
		End Get
		Set(ByVal Value As i2tlThemeSepOptionsEnum)
			On Error GoTo CatchAllError
			' Stored as given, with no range check. The layout manager receives the value through
			' the property bag on the next DoCommand.
			feThemeSepOption = Value
			Exit Property

CatchAllError:
			ErrorManager.ReRaise(Err, "i2ThemeLayoutCtl.SeparationOption (Let)")
		End Set
	End Property

	''============================================================
	'Property Separation
	' Gets/Sets the figure. This should only be used when the separation option is not minimal.
	Public Property Separation() As Double Implements IThemeLayout.Separation
		Get
			On Error GoTo CatchAllError
			Separation = flThemeSep
			Exit Property

CatchAllError:
			ErrorManager.ReRaise(Err, "i2ThemeLayoutCtl.Separation (Get)")
		End Get
		Set(ByVal Value As Double)
			On Error GoTo CatchAllError
			' Not validated, so a zero or negative value reaches the layout manager unchanged.
			flThemeSep = Value
			Exit Property

CatchAllError:
			ErrorManager.ReRaise(Err, "i2ThemeLayoutCtl.Separation (Let)")
		End Set
	End Property

	''============================================================
	'Property SeparationGridPoints
	' Gets/Sets the separation in grid points used when output by grid points is selected.
	Public Property SeparationGridPoints() As Double Implements IThemeLayout.SeparationGridPoints
		Get
			On Error GoTo CatchAllError
			SeparationGridPoints = flThemeSepGrid
			Exit Property

CatchAllError:
			ErrorManager.ReRaise(Err, "i2ThemeLayoutCtl.SeparationGridPoints (Get)")
		End Get
		Set(ByVal Value As Double)
			On Error GoTo CatchAllError
			flThemeSepGrid = Value
			Exit Property

CatchAllError:
			ErrorManager.ReRaise(Err, "i2ThemeLayoutCtl.SeparationGridPoints (Let)")
		End Set
	End Property

	''============================================================
	'Property OrderOption
	' Gets/Sets the type of order option used for themes.
	' You can order themes by their center, height or a attribute.
	Public Property OrderOption() As i2tlThemeOrderEnum Implements IThemeLayout.OrderOption
		Get
			On Error GoTo CatchAllError
			OrderOption = feThemeOrder
			Exit Property

CatchAllError:
			ErrorManager.ReRaise(Err, "i2ThemeLayoutCtl.OrderOption (Get)")
		End Get
		Set(ByVal Value As i2tlThemeOrderEnum)
			On Error GoTo CatchAllError
			feThemeOrder = Value
			Exit Property

CatchAllError:
			ErrorManager.ReRaise(Err, "i2ThemeLayoutCtl.OrderOption (Let)")
		End Set
	End Property

	''============================================================
	'Property OrderAttribute
	' Gets/Sets the attribute used to determine the order of themes.
	<System.ComponentModel.Browsable(False)> _
	Public Property OrderAttribute() As Integer Implements IThemeLayout.OrderAttribute
		Get
			On Error GoTo CatchAllError
			' Widens the enum to Integer for COM callers.
			OrderAttribute = CInt(feThemeOrderAttribute)
			Exit Property

CatchAllError:
			ErrorManager.ReRaise(Err, "i2ThemeLayoutCtl.OrderAttribute (Get)")
		End Get
		Set(ByVal Value As Integer)
			On Error GoTo CatchAllError
			' CType does not check that Value is a defined AnalysisAttributeType member, so any
			' integer is stored and persisted as is.
			feThemeOrderAttribute = CType(Value, AnalysisAttributeType)
			Exit Property

CatchAllError:
			ErrorManager.ReRaise(Err, "i2ThemeLayoutCtl.OrderAttribute (Let)")
		End Set
	End Property

	''============================================================
	'Property OrderCustomAttribute
	' Gets/Sets the custom attribute name used to determine the order of themes.
	Public Property OrderCustomAttribute() As String Implements IThemeLayout.OrderCustomAttribute
		Get
			On Error GoTo CatchAllError
			OrderCustomAttribute = fsThemeOrderCustomAttribute
			Exit Property

CatchAllError:
			ErrorManager.ReRaise(Err, "i2ThemeLayoutCtl.OrderCustomAttribute (Get)")
		End Get
		Set(ByVal Value As String)
			On Error GoTo CatchAllError
			' Nothing may be stored here; WriteProperties replaces it with an empty string before
			' serializing.
			fsThemeOrderCustomAttribute = Value
			Exit Property

CatchAllError:
			ErrorManager.ReRaise(Err, "i2ThemeLayoutCtl.OrderCustomAttribute (Let)")
		End Set
	End Property

	''============================================================
	'Property OrderDescending
	' This property only has meaning if the OrderAttribute is not Custom or None.
	' If OrderDescending is true then the themes will be ordered in descending order of the chosen attribute.
	Public Property OrderDescending() As Boolean Implements IThemeLayout.OrderDescending
		Get
			On Error GoTo CatchAllError
			OrderDescending = fbThemesOrderDesc
			Exit Property

CatchAllError:
			ErrorManager.ReRaise(Err, "i2ThemeLayoutCtl.OrderDescending (Get)")
		End Get
		Set(ByVal Value As Boolean)
			On Error GoTo CatchAllError
			fbThemesOrderDesc = Value
			Exit Property

CatchAllError:
			ErrorManager.ReRaise(Err, "i2ThemeLayoutCtl.OrderDescending (Let)")
		End Set
	End Property

	''============================================================
	'Property AlignThemes
	' Gets/Sets the flag to indicate whether the themes should be aligned
	' down the page apart from the ones aligned to the parent theme.
	Public Property AlignThemes() As Boolean Implements IThemeLayout.AlignThemes
		Get
			On Error GoTo CatchAllError
			AlignThemes = fbThemesAlign
			Exit Property

CatchAllError:
			ErrorManager.ReRaise(Err, "i2ThemeLayoutCtl.AlignThemes (Get)")

		End Get
		Set(ByVal Value As Boolean)
			On Error GoTo CatchAllError
			fbThemesAlign = Value
			Exit Property

CatchAllError:
			ErrorManager.ReRaise(Err, "i2ThemeLayoutCtl.AlignThemes (Let)")
		End Set
	End Property

	''============================================================
	'Property StraightenThemes
	' Gets/Sets the flag to indicate whether a theme should always connect from
	' hotspot to hotspot.
	Public Property StraightenThemes() As Boolean Implements IThemeLayout.StraightenThemes
		Get
			On Error GoTo CatchAllError
			StraightenThemes = fbThemesStraighten
			Exit Property

CatchAllError:
			ErrorManager.ReRaise(Err, "i2ThemeLayoutCtl.StraightenThemes (Get)")

		End Get
		Set(ByVal Value As Boolean)
			On Error GoTo CatchAllError
			fbThemesStraighten = Value
			Exit Property

CatchAllError:
			ErrorManager.ReRaise(Err, "i2ThemeLayoutCtl.StraightenThemes (Let)")
		End Set
	End Property

	''============================================================
	'Property ApplyTo
	' Gets/Sets where the layout is applied in the hierarchy.
	Public Property ApplyTo() As i2tlApplyToOptionsEnum Implements IThemeLayout.ApplyTo
		Get
			On Error GoTo CatchAllError
			ApplyTo = feApplyTo
			Exit Property

CatchAllError:
			ErrorManager.ReRaise(Err, "i2ThemeLayoutCtl.ApplyTo (Get)")
		End Get
		Set(ByVal Value As i2tlApplyToOptionsEnum)
			On Error GoTo CatchAllError
			' Persisted as an Integer through CInt and cast back with CType when read, so the
			' enum's numeric values must stay stable for saved settings to load.
			feApplyTo = Value
			Exit Property

CatchAllError:
			ErrorManager.ReRaise(Err, "i2ThemeLayoutCtl.ApplyTo (Let)")
		End Set
	End Property

	''============================================================
	Private ReadOnly Property LayoutName() As String
		Get
			On Error GoTo CatchAllError
			' While PlugInLibHelper is Nothing no translator is available, so the name falls back
			' to String.Empty.
			If Not (PlugInLibHelper Is Nothing) Then
				LayoutName = PlugInLibHelper.Translator.Translate(FS_PLUGIN_TITLE)
			Else
				LayoutName = String.Empty
			End If
			Exit Property

CatchAllError:
			' Unlike the public properties, this getter shows its errors to the user. It then
			' returns Nothing, because no value was assigned before the jump.
			ErrorManager.Append(Err, "i2ThemeLayoutCtl.LayoutName (Get)")
			ErrorManager.Show()
		End Get
	End Property


#Region "Property Bag Save/Restore"

	''============================================================
	Protected Overrides Sub ReadProperties(ByVal info As SerializationInfo)
		' Restores the settings from .NET serialization. SerializationInfo getters take no
		' defaults, so a missing key raises and the handler shows the error. Fields assigned
		' before the failing key keep their new values; later fields keep their old ones.
		On Error GoTo CatchAllError

		With Me
			' Enums are stored as Int32 and cast back; CType accepts any stored integer without
			' checking it.
			.feApplyTo = CType(info.GetInt32("ApplyTo"), i2tlApplyToOptionsEnum)
			.feThemeSepOption = CType(info.GetInt32("SeparationOption"), i2tlThemeSepOptionsEnum)
			.flThemeSep = info.GetDouble("Separation")
			.flThemeSepGrid = info.GetDouble("SeparationGridPoints")
			.fbThemesAlign = info.GetBoolean("AlignThemes")
			.fbThemesStraighten = info.GetBoolean("StraightenThemes")
			.feThemeOrder = CType(info.GetInt32("OrderOption"), i2tlThemeOrderEnum)
			.feThemeOrderAttribute = CType(info.GetInt32("OrderAttribute"), AnalysisAttributeType)
			.fsThemeOrderCustomAttribute = info.GetString("OrderCustomAttribute")
			.fbThemesOrderDesc = info.GetBoolean("OrderDescending")
			.fbAnimate = info.GetBoolean("Animate")
		End With

		Exit Sub

CatchAllError:
		ErrorManager.Append(Err, "i2ThemeLayoutCtl.UserControl_ReadProperties")
		ErrorManager.Show()
	End Sub

	''============================================================
	Protected Overrides Sub WriteProperties(ByVal info As SerializationInfo)
		' The keys and types here must match ReadProperties exactly, because that method reads
		' each key with a typed getter.
		On Error GoTo CatchAllError

		With Me
			info.AddValue("ApplyTo", CInt(.feApplyTo))
			info.AddValue("SeparationOption", CInt(.feThemeSepOption))
			info.AddValue("Separation", .flThemeSep)
			info.AddValue("SeparationGridPoints", .flThemeSepGrid)
			info.AddValue("AlignThemes", .fbThemesAlign)
			info.AddValue("StraightenThemes", .fbThemesStraighten)
			info.AddValue("OrderOption", CInt(.feThemeOrder))
			info.AddValue("OrderAttribute", CInt(.feThemeOrderAttribute))
			' Turning Nothing into "" means GetString in ReadProperties always gets a string back.
			' The field itself is changed, not only the saved value.
			If .fsThemeOrderCustomAttribute Is Nothing Then
				.fsThemeOrderCustomAttribute = ""
			End If
			info.AddValue("OrderCustomAttribute", .fsThemeOrderCustomAttribute)
			info.AddValue("OrderDescending", .fbThemesOrderDesc)
			info.AddValue("Animate", .fbAnimate)
		End With

		Exit Sub

CatchAllError:
		ErrorManager.Append(Err, "i2ThemeLayoutCtl.UserControl_WriteProperties")
		ErrorManager.Show()
	End Sub


	''============================================================
	Private Sub ReadPropertiesFromPropertyBag(ByRef PropBag As Interop.cyriRo.LNPropertyBag)
		' Unlike ReadProperties, an old or empty bag causes no failure here. Values come back
		' untyped and are turned into field types by CType, CStr or implicit conversion.
		On Error GoTo CatchAllError

		With Me
			' Each key and default here mirrors WritePropertiestoPropertyBag. A missing key yields
			' the default. This reader takes an Interop.cyriRo bag, while the writer takes
			' an Interop.i2PropertyBags bag.
			.feApplyTo = CType(PropBag.ReadProperty("ApplyTo", GE_I2TL_DEFAULT_APPLY_TO), i2tlApplyToOptionsEnum)
			.feThemeSepOption = CType(PropBag.ReadProperty("SeparationOption", GE_I2TL_DEFAULT_THEME_SEP_OPTIONS), i2tlThemeSepOptionsEnum)
			.flThemeSep = PropBag.ReadProperty("Separation", GL_I2TL_DEFAULT_THEME_SEP)
			.flThemeSepGrid = PropBag.ReadProperty("SeparationGridPoints", GL_I2TL_DEFAULT_THEME_SEP_GRID)
			.fbThemesAlign = PropBag.ReadProperty("AlignThemes", True)
			.fbThemesStraighten = PropBag.ReadProperty("StraightenThemes", True)
			.feThemeOrder = CType(PropBag.ReadProperty("OrderOption", GE_I2TL_DEFAULT_THEME_ORDER), i2tlThemeOrderEnum)
			.feThemeOrderAttribute = CType(PropBag.ReadProperty("OrderAttribute", GS_I2TL_DEFAULT_THEME_ORDER_ATTRIBUTE), AnalysisAttributeType)
			' CStr keeps the field a String whatever type the bag returns.
			.fsThemeOrderCustomAttribute = CStr(PropBag.ReadProperty("OrderCustomAttribute", ""))
			.fbThemesOrderDesc = PropBag.ReadProperty("OrderDescending", True)
			.fbAnimate = PropBag.ReadProperty("Animate", False)
		End With

		Exit Sub

CatchAllError:
		ErrorManager.Append(Err, "i2ThemeLayoutCtl.UserControl_ReadProperties")
		ErrorManager.Show()
	End Sub

	''============================================================
	Private Sub WritePropertiestoPropertyBag(ByRef PropBag As Interop.i2PropertyBags.LNPropertyBag)
		' Each third argument equals the default that ReadPropertiesFromPropertyBag uses for the
		' same key. When adding a setting, add it to this pair and to the SerializationInfo pair
		' under identical names.
		On Error GoTo CatchAllError

		With Me
			PropBag.WriteProperty("ApplyTo", .feApplyTo, GE_I2TL_DEFAULT_APPLY_TO)
			PropBag.WriteProperty("SeparationOption", .feThemeSepOption, GE_I2TL_DEFAULT_THEME_SEP_OPTIONS)
			PropBag.WriteProperty("Separation", .flThemeSep, GL_I2TL_DEFAULT_THEME_SEP)
			PropBag.WriteProperty("SeparationGridPoints", .flThemeSepGrid, GL_I2TL_DEFAULT_THEME_SEP_GRID)
			PropBag.WriteProperty("AlignThemes", .fbThemesAlign, True)
			PropBag.WriteProperty("StraightenThemes", .fbThemesStraighten, True)
			PropBag.WriteProperty("OrderOption", .feThemeOrder, GE_I2TL_DEFAULT_THEME_ORDER)
			PropBag.WriteProperty("OrderAttribute", .feThemeOrderAttribute, GS_I2TL_DEFAULT_THEME_ORDER_ATTRIBUTE)
			PropBag.WriteProperty("OrderCustomAttribute", .fsThemeOrderCustomAttribute, "")
			PropBag.WriteProperty("OrderDescending", .fbThemesOrderDesc, True)
			PropBag.WriteProperty("Animate", .fbAnimate, False)
		End With

		Exit Sub

CatchAllError:
		ErrorManager.Append(Err, "i2ThemeLayoutCtl.UserControl_WriteProperties")
		ErrorManager.Show()
	End Sub
#End Region 'Property Bag Save/Restore


#Region "Ii2Component interface"


#Region "Ii2AuthorDescription interface"

	Private Function Ii2AuthorDescription_GetAuthorDescription(ByRef Description As String, ByRef Encrypted As String) As Boolean _
			Implements Interop.cyriRo.Ii2AuthorDescription.GetAuthorDescription
		' The Encrypted output is built from Codes, one character per integer through
		' Convert.ToChar, so its length equals Codes.Length.
		Dim Codes() As Integer = New Integer() {0}
		Dim Builder As New StringBuilder(Codes.Length)
		Dim Index As Integer
		For Index = 0 To Codes.Length - 1
			Builder.Append(Convert.ToChar(Codes(Index)))
		Next
		Encrypted = Builder.ToString()
		' The function always returns True, and both ByRef outputs are set before it returns.
		Description = "Component authored by i2"
		Return True
	End Function

#End Region

	''============================================================
	Private Sub Ii2CommandUI_CallHelpOn() Implements Interop.cyriRo.Ii2CommandUI.CallHelpOn
		On Error GoTo CatchAllError
		' Trimming any trailing backslash before appending "\anbcs.hlp" gives exactly one
		' separator. For example, a BaseFolder of "plugins\" or "plugins" both yield
		' "plugins\anbcs.hlp". Errors are shown rather than re-raised.
		m_App.Help(PlugInLibHelper.Options.BaseFolder.TrimEnd("\"c) & "\anbcs.hlp", TOOLBAR_BUTTON_HELP_ID)
		Exit Sub
CatchAllError:
		ErrorManager.Append(Err, "i2ThemeLayoutCtl.Ii2CommandUI_CallHelpOn")
		ErrorManager.Show()
	End Sub

	''============================================================
	Private ReadOnly Property Ii2CommandUI_MenuText() As String Implements Interop.cyriRo.Ii2CommandUI.MenuText
		Get
			On Error GoTo CatchAllError
			If Not PlugInLibHelper Is Nothing Then
				Ii2CommandUI_MenuText = PlugInLibHelper.Translator.Translate(FS_PLUGIN_TITLE)
			Else
				Ii2CommandUI_MenuText = String.Empty
			End If
			Exit Property

CatchAllError:
			ErrorManager.Append(Err, "i2ThemeLayoutCtl.Ii2CommandUI_MenuText (Get)")
			ErrorManager.Show()
		End Get
	End Property

	''============================================================
	Private ReadOnly Property Ii2CommandUI_Picture() As stdole.IPicture Implements Interop.cyriRo.Ii2CommandUI.Picture
		Get
			On Error GoTo CatchAllError
			On Error GoTo CatchAllError
			' Loads the icon from the ThemeLayout resources embedded in this assembly. GetIPicture
			' converts the Image because the COM interface expects a stdole.IPicture.
			Dim rm As New ResourceManager("ThemeLayout", Me.GetType().Assembly)
			Dim ImageValue As System.Drawing.Image = rm.GetObject("pctIconImage.Image")
			Ii2CommandUI_Picture = GetIPicture(ImageValue)
			Exit Property

CatchAllError:
			ErrorManager.Append(Err, "i2ThemeLayoutCtl.Ii2CommandUI_Picture (Get)")
			ErrorManager.Show()
		End Get
	End Property


	''============================================================
	Private ReadOnly Property Ii2CommandUI_PictureDisp() As stdole.StdPicture Implements Interop.cyriRo.Ii2CommandUI.PictureDisp
		Get
			' Always returns Nothing; the host gets the icon only through Picture.
			Ii2CommandUI_PictureDisp = Nothing
		End Get
	End Property

	''============================================================
	Private ReadOnly Property Ii2CommandUI_StatusText() As String Implements Interop.cyriRo.Ii2CommandUI.StatusText
		Get
			On Error GoTo CatchAllError
			If Not PlugInLibHelper Is Nothing Then
				' Translated the same way as MenuText. Like the other text getters, it shows its
				' own errors and then returns Nothing.
				Ii2CommandUI_StatusText = PlugInLibHelper.Translator.Translate("Rearrange the Chart Using Theme Line Layout")
			Else
				Ii2CommandUI_StatusText = String.Empty
			End If
			Exit Property

CatchAllError:
			ErrorManager.Append(Err, "i2ThemeLayoutCtl.Ii2CommandUI_StatusText (Get)")
			ErrorManager.Show()
		End Get
	End Property

	''============================================================
	Private ReadOnly Property Ii2Component_Name() As String Implements Interop.cyriRo.Ii2Component.Name
		Get
			' Not translated, so the component name stays the same whatever locale is set and
			' matches the registry value written in RegisterFunction.
			Ii2Component_Name = My.Resources.TemporalLayoutStrings.UntranslatedThemeLayoutComponentName
		End Get
	End Property

	''============================================================
	Private ReadOnly Property Ii2CommandUI_TooltipText() As String Implements Interop.cyriRo.Ii2CommandUI.TooltipText
		Get
			On Error GoTo CatchAllError
			If Not PlugInLibHelper Is Nothing Then
				Ii2CommandUI_TooltipText = PlugInLibHelper.Translator.Translate("Theme Line Chart Layout")
			Else
				Ii2CommandUI_TooltipText = String.Empty
			End If
			Exit Property

CatchAllError:
			ErrorManager.Append(Err, "i2ThemeLayoutCtl.Ii2CommandUI_TooltipText (Get)")
			ErrorManager.Show()
		End Get
	End Property

#Region "Ii2LocaleScope interface"

	''============================================================
	Private Sub Ii2LocaleScope_SetLocale(ByVal plLocale As Integer) Implements Interop.cyriRo.Ii2LocaleScope.SetLocale
		On Error GoTo CatchAllError
		' Hands the locale to InitialisePlugInLibHelper from the base Plugin class. The translated
		' text getters read PlugInLibHelper after this.
		InitialisePlugInLibHelper(plLocale)
		Exit Sub
CatchAllError:
		ErrorManager.Append(Err, "i2ThemeLayoutCtl.Ii2LocaleScope_SetLocale")
		ErrorManager.Show()
	End Sub


#End Region


#Region "Ii2Options Interface"

	''============================================================
	Private Sub Ii2Options_OnOptionsChanged() Implements Interop.cyriRo.Ii2Options.OnOptionsChanged
		On Error GoTo CatchAllError
		Exit Sub
CatchAllError:
		ErrorManager.Append(Err, "i2ThemeLayoutCtl.Ii2Options_OnOptionsChanged")
		ErrorManager.Show()
	End Sub

#End Region

#Region "Ii2SpecifyPropertyPages Interface"

	''============================================================
	Public Sub PropertySheetHelp() Implements IThemeLayout.PropertySheetHelp
		' Opens help by context id through the helper's Application, unlike CallHelpOn, which
		' names a help file and uses m_App. There is no error handler, so any failure, including a
		' Nothing PlugInLibHelper, propagates to the caller.
		PlugInLibHelper.Application.Help(2300)
	End Sub

	''============================================================
	Public Sub GetPages(ByVal pages As LNGuidCollection) Implements Interop.cyriRo.Ii2SpecifyPropertyPages.GetPages
		' Adds the class id of the one property page the host should offer for this layout. The
		' string must match that page's registered Guid.
		pages.Add("{29C4FFD0-28D6-4C95-8DEF-A666763F5B70}")
	End Sub

#End Region


#Region "Ii2TemporalLayoutsCommands Interface"

	'/// <remarks>Applies the layout to the current chart based on the application
	'/// parameters</remarks>

	''============================================================
	Private Sub Ii2SyncCommand_DoCommand() Implements Interop.cyriRo.Ii2SyncCommand.DoCommand
		On Error GoTo CatchAllError
		' Refreshes the helper before running. The settings are then taken from the fields exactly
		' as they stand at this call.
		PlugInLibHelper.Refresh()
		Dim oi2ThemeLayoutPlugIn As _Ii2LayoutManager
		' A new bag and a new manager are created on every call, so nothing from an earlier run is
		' reused. The manager sees the settings only through this bag.
		Dim PropBag As Interop.i2PropertyBags.LNPropertyBag = New Interop.i2PropertyBags.CPropertyBagClass
		WritePropertiestoPropertyBag(PropBag)
		oi2ThemeLayoutPlugIn = New i2ThemeLayoutManager
		' Chart and Options are both set before Run uses them. Chart receives whatever
		' foCurrentChart holds at this moment.
		oi2ThemeLayoutPlugIn.Chart = foCurrentChart
		oi2ThemeLayoutPlugIn.Options = PropBag
		oi2ThemeLayoutPlugIn.Run()
		Exit Sub

CatchAllError:
		ErrorManager.Append(Err, "i2ThemeLayoutControl.Ii2SyncCommand_DoCommand")
		' A layout the user cancelled is still appended to ErrorManager but shows no dialog; any
		' other failure is shown. Errors are not re-raised, so the host sees DoCommand return
		' normally either way.
		If Not (ErrorManager.LastError = i2ErrorCodes.i2ErrLayoutCancelled) Then
			ErrorManager.Show()
		End If
	End Sub

#End Region 'Ii2TemporalLayoutsCommands Interface

#End Region 'Ii2Component interface
End Class

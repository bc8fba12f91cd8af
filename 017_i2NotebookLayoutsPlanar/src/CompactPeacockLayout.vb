' Exposes a Compact Peacock layout as a COM plugin. Registration writes the CLSID display name and
' category keys, and the interface members supply menu text, icon, help and a property page. One
' ForceDirectedLayoutSettings instance holds every user option; the constructor, the public
' properties and the property bag methods all read or write it, and each property setter raises
' its change event. Running the command needs Chart to be set first. It counts normal entities and
' links, may ask for confirmation, then copies the settings, converts the separation to pixels and
' polls an asynchronous engine until it finishes or Escape is pressed.
Imports System.Drawing
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Interop
Imports Interop.cyriRo
Imports i2.Notebook
Imports i2.Notebook.GraphDraw


<ComVisible(True), Guid("29C4FF89-28D6-4C95-8DEF-A666763F5B70"), ProgId("PolyLine.CompactPeacockLayout.7"), ClassInterface(ClassInterfaceType.None)> Public Class CompactPeacockLayout
  Inherits i2.Notebook.Support.Plugin
  Implements IPlanarInterface
  Implements cyriRo.Ii2Component
  Implements cyriRo.Ii2ApplicationScope
  Implements cyriRo.Ii2AuthorDescription
  Implements cyriRo.Ii2ChartScope
  Implements cyriRo.Ii2CommandUI
  Implements cyriRo.Ii2LocaleScope
  Implements cyriRo.Ii2Options
  Implements cyriRo.Ii2SyncCommand
  Implements cyriRo.Ii2SpecifyPropertyPages

  'from kernel32
  Private Declare Function GetTickCount Lib "kernel32" () As Integer
  'from kernel32
  Private Declare Sub OutputDebugString Lib "kernel32" Alias "OutputDebugStringA" (ByVal lpOutputString As String)
  ''' <summary>
  ''' Runs during COM registration. If the CLSID key exists, it sets the key's default value to the
  ''' component name and creates one subkey per category under Implemented Categories. Each category
  ''' key is closed as soon as it is created, and the Finally block closes the parent keys even if a
  ''' creation throws. If the CLSID key is missing, nothing is written.
  ''' </summary>
  <ComRegisterFunction()> Private Shared Sub RegisterFunction(ByVal t As Type)
    Dim categoriesKey As RegistryKey
    Dim categoryKey As RegistryKey
    Dim Key As RegistryKey = Registry.ClassesRoot.OpenSubKey("CLSID\" + t.GUID.ToString("B"), True)
    ' Cleared before the Try so the Finally block can tell whether the categories key was ever
    ' opened.
    categoriesKey = Nothing
    If (Not Key Is Nothing) Then
      Key.SetValue("", My.Resources.PlanarResources.UntranslatedCompactPeacockName)
      Try
        categoriesKey = Key.OpenSubKey("Implemented Categories", True)
        categoryKey = categoriesKey.CreateSubKey("{29C44DB4-28D6-4C95-8DEF-A666763F5B70}")  'CATID_VBHChartComponent
        categoryKey.Close()
        categoryKey = categoriesKey.CreateSubKey("{29C44DBB-28D6-4C95-8DEF-A666763F5B70}")  'CATID_VBHCommandComponent
        categoryKey.Close()
        categoryKey = categoriesKey.CreateSubKey("{29C44DBC-28D6-4C95-8DEF-A666763F5B70}")  'CATID_VBHDoCommandComponent
        categoryKey.Close()
        categoryKey = categoriesKey.CreateSubKey("{29C44DBD-28D6-4C95-8DEF-A666763F5B70}")  'CATID_VBHAuthorDescriptionComponent
        categoryKey.Close()
        categoryKey = categoriesKey.CreateSubKey("{29C44DBE-28D6-4C95-8DEF-A666763F5B70}")  'CATID_VBHOptionComponent
        categoryKey.Close()
        categoryKey = categoriesKey.CreateSubKey("{29C44FB1-28D6-4C95-8DEF-A666763F5B70}")  'CATID_VBHSyncCommandComponent
        categoryKey.Close()
        categoryKey = categoriesKey.CreateSubKey("{29C44FB0-28D6-4C95-8DEF-A666763F5B70}")  'CATID_VBHSpecifyPropertyPagesComponent
        categoryKey.Close()
      Finally
        If (Not categoriesKey Is Nothing) Then
          categoriesKey.Close()
        End If
        Key.Close()
      End Try
    End If
  End Sub
  ''' <summary>
  ''' Removes the whole CLSID tree. DeleteSubKeyTree throws ArgumentException when the key does not
  ''' exist; that exception is swallowed, so unregistering an already removed class does not fail.
  ''' </summary>
  <ComUnregisterFunction()> Private Shared Sub UnregisterFunction(ByVal t As Type)
    Try
      Registry.ClassesRoot.DeleteSubKeyTree("CLSID\" + t.GUID.ToString("B"))
    Catch e As ArgumentException
      'do nothing
    End Try
  End Sub
#Region " Private Member Variables "
  Private mobjLNApplication As LNApplication
  Private mobjLNChart As LNChart
  ''' <summary>
  ''' Held only while DoCommand runs, and set back to Nothing once the hourglass has ended, so the
  ''' error path can tell whether one is still showing.
  ''' </summary>
  Private mobjHG As PlginLib.Ci2VBHourGlass7

  ''' <summary>
  ''' The single store for all user options. The properties, serialization and the layout run all go
  ''' through it.
  ''' </summary>
  Private mSettings As ForceDirectedLayoutSettings
#End Region

#Region " Events "
  Public Event AnimateChange()
  Public Event SeparationChange()
  Public Event ConstraintOptionChange()
  Public Event ConstraintAttributeChange()
#End Region


#Region " Public Constructor and Destructor Methods "
  ''' <summary>
  ''' Gives a new instance separation 1, animation on, no constraints and an empty attribute name.
  ''' Both layout phases are switched on here, and no property of this class changes them.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    MGlobals.TheErrorManager().AppName = "Compact Peacock Layout"
    mSettings = New ForceDirectedLayoutSettings()
    mSettings.TargetLength = m_defaultSeparation
    mSettings.Constraints = mdefConstraintOption
    mSettings.InternalAnimation = mdefAnimate
    mSettings.EntityAttributeName = String.Empty
    mSettings.RunPhase1 = True
    mSettings.RunPhase2 = True
  End Sub
#End Region

#Region " Public Properties "
  ''' <summary>
  ''' Each setter stores directly into mSettings and then raises its change event, even when the
  ''' value has not changed. No range check is made.
  ''' </summary>
  Public Property AnimationFlag() As Boolean
    Get
      Return mSettings.InternalAnimation
    End Get
    Set(ByVal Value As Boolean)
      mSettings.InternalAnimation = Value
      RaiseEvent AnimateChange()
    End Set
  End Property

  ''' <summary>
  ''' Kept in the unconverted unit. DoCompactPeacockLayout converts it to soft pixels on a copy, so
  ''' the stored value is never rescaled between runs.
  ''' </summary>
  Public Property TargetSeparation() As Double
    Get
      Return mSettings.TargetLength
    End Get
    Set(ByVal Value As Double)
      mSettings.TargetLength = Value
      RaiseEvent SeparationChange()
    End Set
  End Property

  Public Property ConstraintOption() As PublicEnums.CompactPeacockConstraintOptions
    Get
      Return mSettings.Constraints
    End Get
    Set(ByVal Value As PublicEnums.CompactPeacockConstraintOptions)
      mSettings.Constraints = Value
      RaiseEvent ConstraintOptionChange()
    End Set
  End Property

  ''' <summary>
  ''' The chart that the layout should be performed on.
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property Chart() As LNChart
    Get
      Return mobjLNChart
    End Get
    Set(ByVal Value As LNChart)
      ' No copy is taken. DoCommand exits silently while this is Nothing.
      mobjLNChart = Value
    End Set
  End Property

  ''' <summary>
  ''' LNEntityAttribute name
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property ConstraintAttribute() As String
    Get
      Return mSettings.EntityAttributeName
    End Get
    Set(ByVal Value As String)
      ' Null or empty input is stored as the literal text "Nothing", so the getter then returns
      ' that text. Only the constructor leaves the name truly empty.
      If String.IsNullOrEmpty(Value) Then
        mSettings.EntityAttributeName = "Nothing"
      Else
        mSettings.EntityAttributeName = Value
      End If
      RaiseEvent ConstraintAttributeChange()
    End Set
  End Property
#End Region

#Region " Private Funtions of Ii2Component "

  Private ReadOnly Property Name() As String _
    Implements cyriRo.Ii2Component.Name
    Get
      Return My.Resources.PlanarResources.UntranslatedCompactPeacockName
    End Get
  End Property
#End Region

#Region " PrivateFunctions of Ii2CommandUI "
  'RETURNS A TEXT STRING (39 chars max) WHICH DESCRIBES THE CURRENT COMMAND
  Private ReadOnly Property Ii2CommandUI_MenuText() As String Implements cyriRo.Ii2CommandUI.MenuText
    Get
      Return MGlobals.PluginHelper().Translator.Translate("Compact Peacock Layout")
    End Get
  End Property

  Private ReadOnly Property Ii2CommandUI_Picture() As stdole.IPicture Implements cyriRo.Ii2CommandUI.Picture
    Get
      Dim img As System.Drawing.Image
      ' Loads the icon from the PlanarResources set in this assembly on every call and converts it
      ' to an OLE picture.
      Dim resmgr As System.Resources.ResourceManager = New System.Resources.ResourceManager("PlanarResources", Me.GetType().Assembly)
      img = CType(resmgr.GetObject("CompactPeacockIcon"), System.Drawing.Image)
      Return Notebook.Internal.AxHostHelper.GetIPicture(img)
    End Get
  End Property


  Private ReadOnly Property Ii2CommandUI_PictureDisp() As stdole.StdPicture Implements cyriRo.Ii2CommandUI.PictureDisp
    Get
      ' Only the Picture property supplies an image.
      Return Nothing
    End Get
  End Property

  'RETURNS A TEXT STRING (79 chars max) WHICH DESCRIBES THE CURRENT COMMAND
  Private ReadOnly Property Ii2CommandUI_StatusText() As String Implements cyriRo.Ii2CommandUI.StatusText
    Get
      Return MGlobals.PluginHelper().Translator.Translate("Rearrange the Chart Using Compact Peacock Layout")
    End Get
  End Property

  'RETURNS A TEXT STRING (39 chars max) WHICH DESCRIBES THE CURRENT COMMAND
  Private ReadOnly Property Ii2CommandUI_TooltipText() As String Implements cyriRo.Ii2CommandUI.TooltipText
    Get
      Return MGlobals.PluginHelper().Translator.Translate("Compact Peacock Layout")
    End Get
  End Property
#End Region

#Region " Private Functions of Ii2AuthorDescription "

  ''' <summary>
  ''' Always returns True with fixed text in both ByRef outputs; no instance state is involved.
  ''' </summary>
  Private Function Ii2AuthorDescription_GetAuthorDescription(ByRef description As String, ByRef encrypted As String) As Boolean Implements cyriRo.Ii2AuthorDescription.GetAuthorDescription
    description = "Component authored by i2"
    encrypted = "ﱛ" & "泚" & "ﳖ" & _
                "㳚" & "鳚" & "볛" & "᳚" & "糛" & "峛" & "ﳚ" & _
                ChrW(&HECDE) & "쳚" & "賛" & "᳚" & "糚" & _
                ChrW(&HDCDA) & "쳚" & "鳘" & "峚" & ChrW(&HDCDF) & "忘" & ChrW(&HECEE) & ChrW(&HEFDF) & "泫" & "ꃞ" & _
                "屓" & "볞" & ChrW(&H8C)
    Return True
  End Function
#End Region

#Region " Private Functions of Ii2ChartScope "
  'ON CALLING THIS FUNCTION, IT IS EXPECTED THAT A FORM WILL BE DISPLAYED TO
  'THE USER, AND THAT THE APPROPRIATE ENTRIES WILL BE MADE TO THE COLLECTION
  Public Sub GetPages(ByVal Pages As LNGuidCollection) Implements cyriRo.Ii2SpecifyPropertyPages.GetPages
    ' Adds a single property page class identifier to the collection the host supplies.
    Pages.Add("{29C4FF88-28D6-4C95-8DEF-A666763F5B70}")
  End Sub
#End Region

#Region " Private Functions of Ii2CommandUI "

  'EXECUTES A 'HELP ON' FUNCTION
  Private Sub Ii2CommandUI_CallHelpOn() Implements cyriRo.Ii2CommandUI.CallHelpOn
    On Error GoTo ErrorHandler

    ' The help path is the options base folder followed directly by the file name, so the folder
    ' must end with a separator. Any failure is reported through the error manager instead of
    ' propagating to the host.
    mobjLNApplication.Help(MGlobals.PluginHelper().Options.BaseFolder & HelpWTH, (ButtonHelpId))
ExitHere:
    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Ii2CommandUI_CallHelpOn")
    TheErrorManager.DisplaySavedErrAsException()
    Resume ExitHere
  End Sub

#End Region

#Region " Private Functions of Ii2LocaleScope "
  'Changes the UI language of the UNL component.
  Private Sub Ii2LocaleScope_SetLocale(ByVal lngLocale As Integer) Implements cyriRo.Ii2LocaleScope.SetLocale
    ' Passes the new locale on to plugin helper initialisation. The translated menu, status and
    ' tooltip texts are read through that helper.
    InitialisePlugInLibHelper(lngLocale)
  End Sub
#End Region

#Region " Private Functions of Ii2Options "
  Private Sub Ii2Options_OnOptionsChanged() Implements cyriRo.Ii2Options.OnOptionsChanged
    'Updates the Application Error's Color.
    glngApplicErrorColor = PluginHelper().Options.ErrorColour
  End Sub
#End Region

#Region " Public Functions "

  Public Sub PropertySheetHelp() Implements IPlanarInterface.PropertySheetHelp
    ' Uses the plugin helper's application, not mobjLNApplication, and the property sheet context
    ' id rather than the button help id.
    PluginHelper().Application.Help(HelpContextId)
  End Sub

#End Region

#Region " Overrides for property bag serialization "

  'Serialize in the values stored in the property bag stream
  Protected Overrides Sub ReadProperties(ByVal info As System.Runtime.Serialization.SerializationInfo)

    On Error GoTo ErrorHandler

    ' Reads the same keys WriteProperties writes. The constraint comes back as an Int32 and is
    ' cast to the enum. If a key is missing or has the wrong type, the error is reported and
    ' reading stops: settings read before it are applied, and the rest keep their current values.
    mSettings.TargetLength = info.GetDouble(Prop_TargetSeparation)
    mSettings.InternalAnimation = info.GetBoolean(Prop_AnimationFlag)
    mSettings.Constraints = CType(info.GetInt32(Prop_ConstraintOption), PublicEnums.CompactPeacockConstraintOptions)
    mSettings.EntityAttributeName = info.GetString(Prop_ConstraintAttribute)
ExitHere:
    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReadProperties")
    TheErrorManager.DisplaySavedErrAsException()
    Resume ExitHere
  End Sub

  'Save out the values stored in the property bag stream
  Protected Overrides Sub WriteProperties(ByVal info As System.Runtime.Serialization.SerializationInfo)

    On Error GoTo ErrorHandler

    info.AddValue(Prop_TargetSeparation, mSettings.TargetLength)
    info.AddValue(Prop_AnimationFlag, mSettings.InternalAnimation)
    ' Written as an Integer so that ReadProperties can read it back with GetInt32.
    info.AddValue(Prop_ConstraintOption, CType(mSettings.Constraints, Integer))
    info.AddValue(Prop_ConstraintAttribute, mSettings.EntityAttributeName)

ExitHere:
    Exit Sub
ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "WriteProperties")
    TheErrorManager.DisplaySavedErrAsException()
    Resume ExitHere
  End Sub

#End Region

#Region " Private Functions of Ii2SyncCommand "

  Private Sub Ii2SyncCommand_DoCommand() Implements cyriRo.Ii2SyncCommand.DoCommand
    On Error GoTo ErrorHandler
    Dim FirstLevelItemCount As Integer
    Dim SecondLevelItemCount As Integer


    PluginHelper().Refresh()

    'test chart to see if the charts within the LN container exist
    If mobjLNChart Is Nothing Then Exit Sub

    'Now count items as needed
    FirstLevelItemCount = 0
    Dim e As LNEntity
    ' Counts only the items matching the CHARTITEM_NORMAL mask, walking each iterator once.
    Dim Entities As LNEntityIterator = mobjLNChart.Entities(ChartItemSelectionMask.CHARTITEM_NORMAL)
    For Each e In Entities
      FirstLevelItemCount = FirstLevelItemCount + 1
    Next
    SecondLevelItemCount = 0
    Dim l As LNLink
    Dim Links As LNLinkIterator = mobjLNChart.Links(ChartItemSelectionMask.CHARTITEM_NORMAL)
    For Each l In Links
      SecondLevelItemCount = SecondLevelItemCount + 1
    Next
    'if there are many items then prompt user for confirmation
    If FirstLevelItemCount > 50 And SecondLevelItemCount > 150 Then
      ' The prompt appears only when both counts exceed their limits. For example, 60 entities
      ' with 200 links prompts, but 40 entities with 1000 links does not. Answering No returns
      ' before any hourglass or layout, leaving the chart untouched.
      Const DESC_NOT_TOO_MANY_ITEMS As String = "The chart contains a large number of Entities and Links.\nRunning Compact Peacock Layout may take a long time.\n\nYou can cancel the layout while it is running by pressing\nthe Escape key.\n\nDo you still want to run the layout?"
      If MessageBox.Show(PluginHelper().Translator.Translate(DESC_NOT_TOO_MANY_ITEMS), _
                         PluginHelper().Application.Caption, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then
        Exit Sub
      End If
    End If

    Dim strSaveAppName As String
    ' The hourglass starts before the error title is changed. On the normal path the title is
    ' restored first and the hourglass is ended after it.
    mobjHG = PluginHelper().Application.StartHourGlass()
    Const DESC_COMMAND As String = "Running Compact Peacock Layout. Press Escape to cancel..."
    mobjHG.SetMessage(PluginHelper().Translator.Translate(DESC_COMMAND))

    ' Set Error Message Application Title
    strSaveAppName = TheErrorManager().AppName
    Const DESC_APP_NAME As String = "Compact Peacock Layout"
    TheErrorManager().AppName = PluginHelper().Translator.Translate(DESC_APP_NAME)
    ' Returns only after the engine has finished or been aborted, so the hourglass stays up for
    ' the whole run. Its cancelled result is not used here.
    DoCompactPeacockLayout()

    ' Restore Error Message Application Title
    TheErrorManager().AppName = strSaveAppName

    mobjHG.EndHourGlass()
    mobjHG = Nothing
    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Ii2SyncCommand_DoCommand")
    ' Ends the hourglass only if one is still held, then shows the saved error.
    If Not mobjHG Is Nothing Then
      mobjHG.EndHourGlass()
      mobjHG = Nothing
    End If
    TheErrorManager.DisplaySavedErrAsException()
    ' strSaveAppName is still Nothing if the error happened before the title was saved, and then
    ' the title is left as it is.
    If Not strSaveAppName Is Nothing Then TheErrorManager.AppName = strSaveAppName
  End Sub

  ''' <summary>
  ''' Returns True when the user cancelled and False when the engine ran to the end. An error also
  ''' yields False once it has been reported.
  ''' </summary>
  Private Function DoCompactPeacockLayout() As Boolean

    Dim bCancelled As Boolean = False
    On Error GoTo ErrorHandler

    ' finally run layout
    Dim settings As New ForceDirectedLayoutSettings(mSettings)
    With settings
      .TargetLength = PluginHelper().Translator.ImperialToSoftPixel(.TargetLength)
    End With

    Dim engine As New ForceDirectedLayoutEngine(mobjLNChart, settings)

    engine.ComputeAsync()
    ' The first loop waits while the engine is still in its default state, before it starts
    ' running, and the second waits while it runs. Each pass checks for the Escape key, so this
    ' thread keeps polling until the state changes or the user cancels.
    While engine.State = i2.NuGraph.Algorithms.ComputationState.[Default] And Not bCancelled
      bCancelled = CheckForUserAbort()
    End While

    ' When cancelled before running starts, the engine is aborted and no results are displayed.
    If bCancelled Then
      engine.Abort()
    Else

      While engine.State = i2.NuGraph.Algorithms.ComputationState.Running And Not bCancelled
        bCancelled = CheckForUserAbort()
      End While

      If bCancelled Then
        engine.Abort()
      End If
      ' Called after a normal finish and also after an abort during running; only an abort before
      ' running skips it.
      engine.DisplayResults()
    End If

    DoCompactPeacockLayout = bCancelled
ExitHere:
    Exit Function

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoCompactPeacockLayout")
    TheErrorManager.DisplaySavedErrAsException()
    Resume ExitHere

  End Function

#End Region

End Class

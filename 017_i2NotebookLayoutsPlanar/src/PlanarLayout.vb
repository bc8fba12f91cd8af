' Provides a notebook plug-in command that lays out the visible chart as a layered planar layout
' that minimises crossed links, and exposes its settings to the host through COM. The host sets
' Chart, may set the six layout properties (each raising its own change event), then calls
' DoCommand. DoCommand turns the chart into graphs, runs DoPlanarRankLayout on each, stacks the
' results and either animates them or sends them straight to the chart. DoPlanarRankLayout reads
' the shared settings fields and asks FindBaseEdge for the outer edge. The constructor seeds those
' fields from the mdef constants, and WriteProperties and ReadProperties save and restore them.
Option Strict Off
Option Explicit On
Imports Interop
Imports System.Runtime.InteropServices
''' <summary>
''' ClassInterfaceType.None exposes only the implemented interfaces to COM clients, so the public
''' members reach the host through those interfaces; the Guid and ProgId form the registered
''' identity used by RegisterFunction.
''' </summary>
<Guid("29C4FFBB-28D6-4C95-8DEF-A666763F5B70"), ComVisible(True), ClassInterface(ClassInterfaceType.None), ProgIdAttribute("PolyLine.PlanarLayout.7")> _
Public Class PlanarLayout
    Inherits i2.Notebook.Support.Plugin
    Implements IPlanarInterface
    Implements CyriRo.Ii2Component
    Implements CyriRo.Ii2ChartScope
    Implements CyriRo.Ii2CommandUI
    Implements CyriRo.Ii2SyncCommand
    Implements CyriRo.Ii2LocaleScope
    Implements CyriRo.Ii2Options
    Implements CyriRo.Ii2AuthorDescription
    Implements CyriRo.Ii2ApplicationScope
    Implements CyriRo.Ii2SpecifyPropertyPages

#Region " Change Handlers "

    ''' <summary>
    ''' Each event is raised by the matching property setter after the field is stored, whether or
    ''' not the value actually changed.
    ''' </summary>
    Public Event SeparationChange()
    Public Event AlternateBoundaryChange()
    Public Event JustificationChange()
    Public Event AnimateChange()
    Public Event OrientationChange()
    Public Event BoundaryChange()

#End Region
    Private Const strCOMPONENT_NAME = "PlanarLayout"

    ''' <summary>
    ''' Defaults only: the constructor copies them into the working fields below, and only the
    ''' working fields are serialized.
    ''' </summary>
    Private mdefOrientation As PublicEnums.LayoutOrientation = PublicEnums.LayoutOrientation.TopToBottom
    Private mdefJustification As PublicEnums.LayerJustification = PublicEnums.LayerJustification.Middle
    Private mdefBoundary As PublicEnums.OuterBoundary = PublicEnums.OuterBoundary.Selection
    Private Const mdefAlternateBoundary As Boolean = False
    Private Const mdefAnimate As Boolean = True
    Const m_defaultSeparation As Double = 1

    ''' <summary>
    ''' HelpContextId goes to the application help in PropertySheetHelp; ButtonHelpId is used with
    ''' the HelpWTH file in CallHelpOn.
    ''' </summary>
    Private Const HelpContextId As Short = 6000
    Private Const ButtonHelpId As Short = 7010
    Private Const HelpWTH = "anbcs.hlp"
    Private m_separation As Double
    Private menmOrientation As PublicEnums.LayoutOrientation
    Private menmJustification As PublicEnums.LayerJustification
    Private menmBoundary As PublicEnums.OuterBoundary
    Private mblnAlternateBoundary As Boolean
    Private mblnAnimate As Boolean

    ''' <summary>
    ''' Set through the Chart property; DoCommand does nothing while it is Nothing.
    ''' </summary>
    Private mobjLNChart As CyriRo.LNChart
    Private mobjLNApplication As CyriRo.LNApplication
    ''' <summary>
    ''' Kept in a field rather than a local so the DoCommand error handler can still end the hour
    ''' glass.
    ''' </summary>
    Private mobjHG As PlginLib.Ci2VBHourGlass7

    Private Declare Function GetTickCount Lib "kernel32" () As Integer
    Private Declare Sub OutputDebugString Lib "kernel32" Alias "OutputDebugStringA" (ByVal lpOutputString As String)

    ''' <summary>
    ''' Called by COM registration; it adds a display name and the category subkeys under this
    ''' class's CLSID key.
    ''' </summary>
    <System.Runtime.InteropServices.ComRegisterFunctionAttribute()> Private Shared Sub RegisterFunction(ByVal t As System.Type)

        Dim classKey As Microsoft.Win32.RegistryKey
        Dim categoriesKey As Microsoft.Win32.RegistryKey

        ' The "B" format gives the GUID in braces, matching how CLSID subkeys are named; a missing
        ' key skips the whole step.
        classKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("CLSID\" & t.GUID.ToString("B"), True)
        categoriesKey = Nothing

        If Not classKey Is Nothing Then

            ' The empty name sets the key's default value, which is the name shown for the class.
            classKey.SetValue(String.Empty, My.Resources.PlanarResources.UntranslatedPlanarComponentName)

            Try
                categoriesKey = classKey.OpenSubKey("Implemented Categories", True)
                Dim categoryKey As Microsoft.Win32.RegistryKey

                ' Each category key is created and closed at once; CreateSubKey opens an existing
                ' key, so registering twice does not fail on duplicates.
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

                categoryKey = categoriesKey.CreateSubKey("{29C44FB1-28D6-4C95-8DEF-A666763F5B70}")
                categoryKey.Close()

                categoryKey = categoriesKey.CreateSubKey("{29C44FB0-28D6-4C95-8DEF-A666763F5B70}")
                categoryKey.Close()

            Finally

                ' categoriesKey stays Nothing if opening it failed, so it is closed only when it
                ' was obtained.
                If Not categoriesKey Is Nothing Then
                    categoriesKey.Close()
                End If

                ' classKey is closed even if creating a category fails, because it is closed
                ' inside Finally.
                classKey.Close()

            End Try
        End If
    End Sub

    <System.Runtime.InteropServices.ComUnregisterFunctionAttribute()> Private Shared Sub UnregisterFunction(ByVal t As System.Type)

        Try
            ' Deleting the whole tree removes the category subkeys added by RegisterFunction along
            ' with the class key.
            Microsoft.Win32.Registry.ClassesRoot.DeleteSubKeyTree("CLSID\" & t.GUID.ToString("B"))

        Catch Except As ArgumentException

            ' DeleteSubKeyTree raises ArgumentException when the key is absent, so unregistering
            ' an unregistered class returns quietly.
            Return          'Key not found

        End Try
    End Sub

    ''' <summary>
    ''' The graph and geometry managers are initialised here so they are ready before any DoCommand;
    ''' the settings start from the defaults and ReadProperties may overwrite them later.
    ''' </summary>
    Public Sub New()
        'Initialise the error manager
        MGlobals.TheErrorManager().AppName = "Planar Layout"

        'Initialise the graph manager
        i2.Notebook.GraphPack.GmpSingletons.TheGraphManager().Initialise()

        'Initialise the geometry manager
        i2.Notebook.GraphPack.GmpSingletons.TheGeometryManager().Initialise()

        'Initialise the parameters
        m_separation = m_defaultSeparation
        menmOrientation = mdefOrientation
        menmJustification = mdefJustification
        menmBoundary = mdefBoundary
        mblnAlternateBoundary = mdefAlternateBoundary
        mblnAnimate = mdefAnimate
    End Sub
    ''' <summary>
    ''' No range check is made on the separation; it is converted to pixels only when a layout runs.
    ''' </summary>
    Public Property Separation() As Double
        Get
            Separation = m_separation
        End Get
        Set(ByVal Value As Double)
            m_separation = Value
            RaiseEvent SeparationChange()
        End Set
    End Property
    Public Property orientation() As PublicEnums.LayoutOrientation
        Get
            orientation = menmOrientation
        End Get
        Set(ByVal Value As PublicEnums.LayoutOrientation)
            menmOrientation = Value
            RaiseEvent OrientationChange()
        End Set
    End Property

    Public Property justification() As PublicEnums.LayerJustification
        Get
            justification = menmJustification
        End Get
        Set(ByVal Value As PublicEnums.LayerJustification)
            menmJustification = Value
            RaiseEvent JustificationChange()
        End Set
    End Property

    Public Property boundary() As PublicEnums.OuterBoundary
        Get
            boundary = menmBoundary
        End Get
        Set(ByVal Value As PublicEnums.OuterBoundary)
            menmBoundary = Value
            RaiseEvent BoundaryChange()
        End Set
    End Property

    Public Property AlternateBoundary() As Boolean
        Get
            AlternateBoundary = mblnAlternateBoundary
        End Get
        Set(ByVal Value As Boolean)
            mblnAlternateBoundary = Value
            RaiseEvent AlternateBoundaryChange()
        End Set
    End Property

    Public Property Animate() As Boolean
        Get
            Animate = mblnAnimate
        End Get
        Set(ByVal Value As Boolean)
            mblnAnimate = Value
            RaiseEvent AnimateChange()
        End Set
    End Property


#Region " Ii2 ChartScope  "
    ''' <summary>
    ''' Must be set by the host before DoCommand, which exits at once while it is Nothing.
    ''' </summary>
    Public Property Chart() As CyriRo.LNChart
        Get
            Chart = mobjLNChart
        End Get
        Set(ByVal Set_Value As CyriRo.LNChart)
            mobjLNChart = Set_Value
        End Set
    End Property
#End Region

#Region " Ii2 CommandUI  "

    Private ReadOnly Property Ii2CommandUI_MenuText() As String Implements CyriRo.Ii2CommandUI.MenuText
        Get

            'Warning!!! Do not change this string
            Ii2CommandUI_MenuText = My.Resources.PlanarResources.PlanarMenuString
        End Get
    End Property

    Private ReadOnly Property Ii2CommandUI_Picture() As stdole.IPicture Implements CyriRo.Ii2CommandUI.Picture
        Get

            ' A new ResourceManager is built on every read, so the picture is reloaded each time
            ' the host asks.
            Dim res As New System.Resources.ResourceManager("PlanarResources", Me.GetType().Assembly)
            Dim bmp As System.Drawing.Image = DirectCast(res.GetObject("PlanarIcon"), System.Drawing.Image)
            Ii2CommandUI_Picture = i2.Notebook.Internal.AxHostHelper.GetIPicture(bmp)

        End Get
    End Property

    Private ReadOnly Property Ii2CommandUI_PictureDisp() As stdole.StdPicture Implements CyriRo.Ii2CommandUI.PictureDisp
        Get
            ' The host gets the command image only through Picture; this variant always returns
            ' Nothing.
            Ii2CommandUI_PictureDisp = Nothing
        End Get
    End Property

    Private ReadOnly Property Ii2CommandUI_StatusText() As String Implements CyriRo.Ii2CommandUI.StatusText
        Get

            'Warning!!! Do not change this string
            Ii2CommandUI_StatusText = My.Resources.PlanarResources.PlanarStatusBarString
        End Get
    End Property

    Private ReadOnly Property Ii2CommandUI_TooltipText() As String Implements CyriRo.Ii2CommandUI.TooltipText
        Get

            'Warning!!! Do not change this string
            Ii2CommandUI_TooltipText = My.Resources.PlanarResources.PlanarTooltipString
        End Get
    End Property

#End Region

#Region " Ii2 Component "

    Private ReadOnly Property Ii2Component_Name() As String Implements CyriRo.Ii2Component.Name
        Get
            'Warning!!! Do not change this string
            Ii2Component_Name = My.Resources.PlanarResources.UntranslatedPlanarComponentName
        End Get
    End Property

#End Region

#Region "Author Description"
    ''' <summary>
    ''' Builds the encrypted text by converting each integer in digits to a character in order, sets
    ''' a fixed description and always reports success.
    ''' </summary>
    Private Function GetAuthorDescription(ByRef description As String, ByRef encrypted As String) As Boolean Implements CyriRo.Ii2AuthorDescription.GetAuthorDescription

        Dim digits As Integer() = {}

        Dim buf As New System.Text.StringBuilder(digits.Length)
        For i As Integer = 0 To digits.Length - 1
            buf.Append(Convert.ToChar(digits(i)))

        Next

        encrypted = buf.ToString()
        description = "Component authored by i2"
        Return True
    End Function

#End Region
#Region " Ii2 CommandUI "
    Private Sub Ii2CommandUI_CallHelpOn() Implements CyriRo.Ii2CommandUI.CallHelpOn
        ' Any failure is saved under this component's name and shown to the user, then Resume
        ' leaves through the normal exit.
        On Error GoTo ErrHandler
        ' The help path is plain concatenation, so BaseFolder must already end with a path
        ' separator.
        mobjLNApplication.Help(PluginHelper.Options.BaseFolder + HelpWTH, ButtonHelpId)
ErrHandler_Exit:
        Exit Sub
ErrHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CallHelpOn")
        Call TheErrorManager.DisplaySavedErrAsException()
        Resume ErrHandler_Exit
    End Sub
#End Region

#Region " Ii2 LocaleScope "
    Private Sub Ii2LocaleScope_SetLocale(ByVal lngLocale As Integer) Implements CyriRo.Ii2LocaleScope.SetLocale
        ' The locale is passed on to the plug-in helper so translated strings follow the host's
        ' language.
        Call InitialisePlugInLibHelper(lngLocale)
    End Sub
#End Region

#Region " Ii2 Options "
    Private Sub Ii2Options_OnOptionsChanged() Implements CyriRo.Ii2Options.OnOptionsChanged
        ' Copies the host's error colour into the shared global each time the options change.
        glngApplicErrorColor = PluginHelper.Options.ErrorColour
    End Sub
#End Region

    Private Sub UserControl_Initialize()
        'do nothing
    End Sub

    Private Sub UserControl_Terminate()
        'Clear the chart
        mobjLNChart = Nothing
    End Sub

#Region " Ii2 SyncCommand  "
    ''' <summary>
    ''' Runs the layout: counts the chart, optionally warns, builds graphs, lays out each, stacks
    ''' and shows them, then clears graphs and restores shared state; errors go to ErrHandler.
    ''' </summary>
    Private Sub Ii2SyncCommand_DoCommand() Implements CyriRo.Ii2SyncCommand.DoCommand
        On Error GoTo ErrHandler

        Dim objEntity As CyriRo.LNEntity
        Dim eNodeItr As CyriRo.LNEntityIterator
        Dim objGraph As i2.Notebook.GraphPack.GmpGraph
        Dim objGraphList As i2.Notebook.GraphPack.GmpGraphList
        Dim objGroup As i2.Notebook.GraphDraw.GdpLayoutGroup
        Dim objAnimator As i2.Notebook.GraphDraw.GdpLayoutAnimator = Nothing
        Dim objLink As CyriRo.LNLink
        Dim lLink As CyriRo.LNLinkIterator
        Dim objViewport As CyriRo.LNGraphicViewport

        Dim dblTop As Double
        Dim dblY As Double
        Dim dblStartY As Double
        Dim dblShift As Double
        Dim dblUnitsPerCm As Double
        Dim udtMainRect(5) As Double
        Dim lngVCount As Integer
        Dim lngECount As Integer
        Dim strOriginalAppName As String

        ' This code forces a palette refresh - otherwise the palette edit control does not automatically update
        ' when the name of a node is changed using this layout
        Call PluginHelper.Refresh()

        'Stop here if it can/should not do layout
        If mobjLNChart Is Nothing Then Exit Sub
        'Count no. of nodes
        lngVCount = 0
        ' Only visible entities and links are counted, so hidden items do not trigger the size
        ' warning.
        eNodeItr = mobjLNChart.Entities(CyriRo.ChartItemSelectionMask.cwlChartItemIsVisible)
        For Each objEntity In eNodeItr
            lngVCount = lngVCount + 1
        Next

        'Count number of links
        lngECount = 0
        lLink = mobjLNChart.Links(CyriRo.ChartItemSelectionMask.cwlChartItemIsVisible)
        For Each objLink In lLink
            lngECount = lngECount + 1
        Next

        'Warn user if laying out large chart...
        If (lngVCount > 50 And lngECount > 150) Then
            ' Both limits must be exceeded: 60 entities with 100 links runs without asking, 60
            ' with 151 asks; answering No leaves before the hour glass or any graph exists, so
            ' nothing needs undoing.
            If MessageBox.Show(PluginHelper.Translator.Translate("The chart contains a large number of Entities and Links." & "\n" & _
                                                      "Running Minimize Crossed Links Layout may take a long time." & "\n" & _
                                                      "\n" & _
                                                      "You can cancel the layout while it is running by pressing" & "\n" & _
                                                      "the Escape key." & "\n" & _
                                                      "\n" & _
                                                      "Do you still want to run the layout?"), PluginHelper.Application.Caption, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then
                Exit Sub
            End If
        End If

        'Start hour glass with escape
        mobjHG = PluginHelper.Application.StartHourGlass()
        ' Escape cancels through the hour glass started here, which is ended on both the normal
        ' and the error path.
        mobjHG.SetMessage(PluginHelper.Translator.Translate("Running Minimize Crossed Links Layout. Press Escape to cancel..."))

        'Save application name 
        strOriginalAppName = TheErrorManager.AppName

        'Set the application name
        TheErrorManager.AppName = PluginHelper.Translator.Translate("Planar Layout")

        'Make the graph of selected chart entities and link
        objGraphList = i2.Notebook.GraphPack.GmpSingletons.TheGmpChartManager.MakeChartGraphs(mobjLNChart, True)

        ' With no graphs, layout, drawing and cleanup are skipped; the name is still restored and
        ' the hour glass still ended.
        If objGraphList.Count > 0 Then

            'Create the layout group
            objGroup = New i2.Notebook.GraphDraw.GdpLayoutGroup
            ' The group holds one layout per graph, reached later through
            ' objGroup.Layout(objGraph).
            objGroup.Initialise(objGraphList, True)

            'Create the animator
            If (mblnAnimate = True) Then
                ' objAnimator stays Nothing when Animate is False; it is used only under the same
                ' test further down.
                objAnimator = New i2.Notebook.GraphDraw.GdpLayoutAnimator
                objAnimator.Initialise(objGroup)
            End If

            'Position graphs in group
            dblTop = 0

            ' A False result from DoPlanarRankLayout jumps to NextGraph, leaving the loop and
            ' bypassing positioning, arranging and drawing.
            For Each objGraph In objGraphList
                'Do planar ranking layout
                If Not DoPlanarRankLayout(objGraph, objGroup.Layout(objGraph)) Then GoTo NextGraph
                ' dblTop ends as the tallest bounding box: heights 3, 7 and 5 give 7, and >=
                ' against the starting 0 lets a zero-height layout count.
                If objGroup.Layout(objGraph).BoundingBox().Height >= dblTop Then
                    dblTop = objGroup.Layout(objGraph).BoundingBox().Height
                End If
            Next

            'Compute the required vertical shift to keep the layout above the keep-out
            udtMainRect(2) = 0
            ' Only elements 2 and 4 are set here (0 and the tallest height), so element 5 keeps 0
            ' unless ComputeVerticalShift sets it.
            udtMainRect(4) = dblTop
            ' The array is passed to this call, and its element 5 becomes the first argument to
            ' ArrangeLinear below.
            Call MChartNodeHandler.ComputeVerticalShift(mobjLNChart, udtMainRect)

            'Arrange the top left graph of the group at the top of the objGroup outer box
            Call objGroup.ArrangeLinear(udtMainRect(5), 0, 80)

            'Animate or not?
            If (mblnAnimate = True) Then
                'Animate the graph in the viewport
                Call objAnimator.Animate(objGroup)
            Else
                'Show the chart in original viewport
                objViewport = mobjLNChart.Viewports.CurrentView
                ' Without animation the layout is written to the chart first, then the current
                ' view zooms to show the whole chart.
                objGroup.SendToChart()
                objViewport.Commands.CallCommand(CyriRo.Commands.cwlViewportCmdZoomToChart)
            End If

            'Rearrange link labels in chart
            i2.Notebook.GraphDraw.GdpSingletons.TheGdpChartManager().ArrangeLinkLabels(mobjLNChart)

' Reached after drawing or from a failed layout; each graph is popped and cleared until the list
' is empty.
NextGraph:
            'Clear all graphs from memory
            Do While objGraphList.Count > 0
                objGraph = objGraphList.PopFirst()
                objGraph.Clear()
            Loop
        End If

        'Restore the error manager app name
        TheErrorManager.AppName = strOriginalAppName

        'Clear the hour glass
        mobjHG.EndHourGlass()
        ' Cleared so the error handler does not end an already ended hour glass.
        mobjHG = Nothing

        'Clean up memory after layout
        GC.Collect()
        ' Waiting for finalizers after Collect lets graph objects released above finish finalizing
        ' before control returns to the host.
        GC.WaitForPendingFinalizers()
Exit_Ii2SyncCommand_DoCommand:
        Exit Sub
' The error is shown while the translated layout name is still set, and the name is restored only
' afterwards.
ErrHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Ii2SyncCommand_DoCommand")
        If Not mobjHG Is Nothing Then
            mobjHG.EndHourGlass()
            mobjHG = Nothing
        End If
        Call TheErrorManager.DisplaySavedErrAsException()
        ' strOriginalAppName is still Nothing if the error came before it was saved, and then the
        ' name is left as is.
        If Not strOriginalAppName Is Nothing Then
            TheErrorManager.AppName = strOriginalAppName
        End If
    End Sub

    ''' <summary>
    ''' Configures a planar rank layout from the current settings and runs it on one graph, writing
    ''' positions into objLayout; returns the layout's own success flag.
    ''' </summary>
    Private Function DoPlanarRankLayout(ByRef objGraph As i2.Notebook.GraphPack.GmpGraph, ByRef objLayout As i2.Notebook.GraphDraw.GdpLayout) As Boolean

        On Error GoTo ErrHandler

        Dim objRankLayout As i2.Notebook.GraphDraw.GdpPlanarRankLayout
        Dim dblSeparation As Double

        'Create the planar rank layout
        dblSeparation = PluginHelper.Translator.ImperialToSoftPixel(m_separation)
        ' One converted separation value is used for both layer and node spacing, so one setting
        ' controls both.
        objRankLayout = New i2.Notebook.GraphDraw.GdpPlanarRankLayout
        objRankLayout.LayerSeparation = dblSeparation
        objRankLayout.NodeSeparation = dblSeparation

        objRankLayout.Orientation = ConvertOrientation(menmOrientation)
        objRankLayout.Justification = ConvertJustification(menmJustification)
        ' Node order ties are decided by MCompare.CompareNodes during the layout.
        objRankLayout.SetCompareNodesFn(AddressOf MCompare.CompareNodes)
        ' Nothing here lets the layout choose its own outer boundary, as FindBaseEdge returns for
        ' Automatic.
        objRankLayout.BaseEdge = FindBaseEdge(objGraph)
        ' AlternateBoundary only flips the chosen base edge; it has no own boundary logic.
        objRankLayout.BaseFlip = mblnAlternateBoundary
        ' Non-planar graphs are still embedded rather than rejected, and links are drawn straight.
        objRankLayout.EmbedNonPlanar = True
        objRankLayout.CurvedEdges = False

        'Do the planar rank layout on the graph
        DoPlanarRankLayout = objRankLayout.DoLayout(objGraph, objLayout)

Exit_DoPlanarRankLayout:
        Exit Function
' Re-raising sends the saved error to DoCommand's handler, which reports it and restores shared
' state.
ErrHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoPlanarRankLayout")
        Call TheErrorManager.ReRaiseSavedErr()
    End Function

    ''' <summary>
    ''' Picks the edge the layout treats as its outer boundary according to the boundary setting.
    ''' </summary>
    Private Function FindBaseEdge(ByRef objGraph As i2.Notebook.GraphPack.GmpGraph) As i2.Notebook.GraphPack.GmpEdge

        On Error GoTo ErrHandler

        'Start with no base edge
        FindBaseEdge = Nothing

        'If user wants an automatic boundary...
        Select Case menmBoundary

            ' Automatic returns Nothing so the layout picks its own boundary.
            Case PublicEnums.OuterBoundary.Automatic

                'Return with no base edge: the layout picks its own
                Exit Function

            ' Selection uses the selected edge from the chart manager; any other boundary value
            ' also leaves Nothing.
            Case PublicEnums.OuterBoundary.Selection

                'Find the selected edge
                FindBaseEdge = i2.Notebook.GraphPack.GmpSingletons.TheGmpChartManager.FindSelectedEdge(objGraph)

        End Select

Exit_FindBaseEdge:
        Exit Function
ErrHandler:
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FindBaseEdge")
        Call TheErrorManager.ReRaiseSavedErr()
    End Function
    ''' <summary>
    ''' Opens the property sheet's help topic through the application with HelpContextId.
    ''' </summary>
    Public Sub PropertySheetHelp() Implements IPlanarInterface.PropertySheetHelp

        'Get the application to call help
        PluginHelper.Application.Help(HelpContextId)

    End Sub
#End Region

#Region " Serialization/Deserialization "

    ''' <summary>
    ''' Keys must match WriteProperties exactly, or restoring saved settings fails.
    ''' </summary>
    Protected Overrides Sub ReadProperties(ByVal info As System.Runtime.Serialization.SerializationInfo)
        m_separation = info.GetDouble("Separation")
        ' Enums are read back as Int32 and assigned directly, which relies on Option Strict Off
        ' for the implicit conversion.
        menmOrientation = info.GetInt32("Orientation")
        menmJustification = info.GetInt32("Justification")
        menmBoundary = info.GetInt32("Boundary")
        mblnAlternateBoundary = info.GetBoolean("AlternateBoundary")
        mblnAnimate = info.GetBoolean("Animate")
    End Sub

    ''' <summary>
    ''' Saves the same six settings fields under the keys ReadProperties reads.
    ''' </summary>
    Protected Overrides Sub WriteProperties(ByVal info As System.Runtime.Serialization.SerializationInfo)
        info.AddValue("Separation", m_separation)
        info.AddValue("Orientation", menmOrientation)
        info.AddValue("Justification", menmJustification)
        info.AddValue("Boundary", menmBoundary)
        info.AddValue("AlternateBoundary", mblnAlternateBoundary)
        info.AddValue("Animate", mblnAnimate)
    End Sub

#End Region

#Region " Ii2 SpecifyPropertyPages "

    ''' <summary>
    ''' Tells the host which property page to show for this component, by its page GUID.
    ''' </summary>
    Sub GetPages(ByVal pages As CyriRo.LNGuidCollection) Implements CyriRo.Ii2SpecifyPropertyPages.GetPages

        pages.Add("{29C4FFBA-28D6-4C95-8DEF-A666763F5B70}")

    End Sub

#End Region

End Class

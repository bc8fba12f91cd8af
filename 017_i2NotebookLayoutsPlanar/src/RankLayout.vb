' Runs a ranked layout on the open chart and registers itself as a COM plugin that supplies menu
' text, an icon, help and property pages for the command. When the command runs, DoCommand counts
' the chart's entities and links, and LoadChartGraphs turns the chart into graphs. Each graph's
' edges are then oriented by the root rule in menmRoot. DoRankLayout lays out each graph inside a
' shared layout group, which is then arranged in a row and either animated or sent straight to the
' chart. The layout settings are held in fields that the properties, the persistence overrides and
' DoCommand all share.
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization
Imports Interop
Imports Interop.cyriRo
Imports Interop.PlginLib
Imports i2.Notebook.GraphPack
Imports i2.Notebook.GraphDraw

''' <summary>
''' The COM attributes give a fixed ProgId and class GUID, and ClassInterfaceType.None exposes only
''' the implemented interfaces. A registered host therefore reaches the object through those
''' interfaces rather than through an automatic class interface.
''' </summary>
<ClassInterface(ClassInterfaceType.None), ProgId("PolyLine.RankLayout.7"), Guid("29C4FFBE-28D6-4C95-8DEF-A666763F5B70"), ComVisible(True)> _
Public Class RankLayout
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

    ''' <summary>
    ''' Each event is raised on every assignment to the matching property, even when the value does
    ''' not change. Loading from a chart does not raise them, because ReadProperties writes the
    ''' fields directly.
    ''' </summary>
    Public Event RootChange()
    Public Event SeparationChange()
    Public Event JustificationChange()
    Public Event AnimateChange()
    Public Event OrientationChange()

    Private Const strCOMPONENT_NAME As String = "RankLayout"

    ''' <summary>
    ''' Defaults that the constructor copies into the live fields. With these values, a new instance
    ''' lays out top to bottom, middle-justified, rooted at the selection, with animation on.
    ''' </summary>
    Private mdefOrientation As PublicEnums.LayoutOrientation = PublicEnums.LayoutOrientation.TopToBottom
    Private mdefJustification As PublicEnums.LayerJustification = PublicEnums.LayerJustification.Middle
    Private mdefRoot As PublicEnums.RootEntity = PublicEnums.RootEntity.Selection
    Private Const mdefAnimate As Boolean = True
    Private Const m_defaultSeparation As Double = 1.0

    ''' <summary>
    ''' The hourglass exists only while DoCommand runs. It is set just before layout work starts and
    ''' set back to Nothing on both the normal path and the error path.
    ''' </summary>
    Private mobjHG As Ci2VBHourGlass7

    Private Declare Function GetTickCount Lib "kernel32" () As Integer
    Private Declare Sub OutputDebugString Lib "kernel32" Alias "OutputDebugStringA" (ByVal lpOutputString As String)

#Region "DLL registration"
    ' Component Category ids for the various component types

    <System.Runtime.InteropServices.ComRegisterFunction()> _
    Private Shared Sub RegisterFunction(ByVal t As Type)
        Dim KeyClass As RegistryKey
        Dim KeyCategory As RegistryKey
        Dim KeyCategories As RegistryKey


        ' Opens the class key under the registry path built from the type's GUID in braces form.
        ' If the key is missing, registration silently does nothing.
        KeyClass = Registry.ClassesRoot.OpenSubKey("CLSID\" & t.GUID.ToString("B"), True)
        KeyCategories = Nothing
        If Not KeyClass Is Nothing Then
            ' Writing the empty value name sets the key's default value, so the untranslated
            ' component name becomes the class's display name.
            KeyClass.SetValue("", My.Resources.PlanarResources.UntranslatedRankComponentName)
            Try

                ' Each CreateSubKey below adds one category GUID under the class's Implemented
                ' Categories key. Each returned key is closed at once, because only the subkey's
                ' existence is recorded.
                KeyCategories = KeyClass.OpenSubKey("Implemented Categories", True)

                KeyCategory = KeyCategories.CreateSubKey("{29C44DB4-28D6-4C95-8DEF-A666763F5B70}")
                KeyCategory.Close()

                KeyCategory = KeyCategories.CreateSubKey("{29C44DBB-28D6-4C95-8DEF-A666763F5B70}")
                KeyCategory.Close()

                KeyCategory = KeyCategories.CreateSubKey("{29C44DBC-28D6-4C95-8DEF-A666763F5B70}")
                KeyCategory.Close()

                KeyCategory = KeyCategories.CreateSubKey("{29C44DBD-28D6-4C95-8DEF-A666763F5B70}")
                KeyCategory.Close()

                KeyCategory = KeyCategories.CreateSubKey("{29C44DBE-28D6-4C95-8DEF-A666763F5B70}")
                KeyCategory.Close()

                KeyCategory = KeyCategories.CreateSubKey("{29C44FB1-28D6-4C95-8DEF-A666763F5B70}")
                KeyCategory.Close()

                KeyCategory = KeyCategories.CreateSubKey("{29C44FB0-28D6-4C95-8DEF-A666763F5B70}")
                KeyCategory.Close()

            Finally
                ' The Finally block closes both keys whether or not a category write throws.
                ' KeyCategories may still be Nothing here if opening it failed.
                If Not KeyCategories Is Nothing Then KeyCategories.Close()
                KeyClass.Close()
            End Try
        End If
    End Sub

    <System.Runtime.InteropServices.ComUnregisterFunction()> _
    Private Shared Sub UnregisterFunction(ByVal t As Type)
        Try
            ' Deletes the whole class key tree. DeleteSubKeyTree throws ArgumentException when the
            ' key does not exist, so unregistering twice is swallowed rather than failing.
            Registry.ClassesRoot.DeleteSubKeyTree("CLSID\" & t.GUID.ToString("B"))
        Catch exc As ArgumentException
        End Try
    End Sub

#End Region

#Region "Properties persisted in chart"
    ''' <summary>
    ''' The spacing is held in the chart's own units. DoRankLayout converts it to soft pixels and
    ''' uses the converted value for both the layer gap and the node gap.
    ''' </summary>
    Private m_separation As Double               ' Layer spasing (X or Y)
    ''' <summary>
    ''' The value is not range-checked here. Whatever is assigned is stored, written to the chart
    ''' and converted at layout time.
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

    Private menmOrientation As PublicEnums.LayoutOrientation
    Public Property orientation() As PublicEnums.LayoutOrientation
        Get
            orientation = menmOrientation
        End Get
        Set(ByVal Value As PublicEnums.LayoutOrientation)
            menmOrientation = Value
            RaiseEvent OrientationChange()
        End Set
    End Property

    ' Layer justification
    Private menmJustification As PublicEnums.LayerJustification
    Public Property justification() As PublicEnums.LayerJustification
        Get
            justification = menmJustification
        End Get
        Set(ByVal Value As PublicEnums.LayerJustification)
            menmJustification = Value
            RaiseEvent JustificationChange()
        End Set
    End Property

    Private menmRoot As PublicEnums.RootEntity
    Public Property root() As PublicEnums.RootEntity
        Get
            root = menmRoot
        End Get
        Set(ByVal Value As PublicEnums.RootEntity)
            menmRoot = Value
            RaiseEvent RootChange()
        End Set
    End Property

    ' Animate layout flag
    Private mblnAnimate As Boolean
    Public Property Animate() As Boolean
        Get
            Animate = mblnAnimate
        End Get
        Set(ByVal Value As Boolean)
            mblnAnimate = Value
            RaiseEvent AnimateChange()
        End Set
    End Property
#End Region

#Region "Properties NOT persisted in chart"
    ' Chart that this RankLayout is owned by
    Private mobjLNChart As LNChart
    ''' <summary>
    ''' The owning chart is not persisted. DoCommand exits without doing anything while this is
    ''' Nothing.
    ''' </summary>
    Public Property Chart() As LNChart
        Get
            Chart = mobjLNChart
        End Get
        Set(ByVal Value As LNChart)
            mobjLNChart = Value
        End Set
    End Property
#End Region

#Region "Application Interface"
    ' Application the plugin is running under
    Private mobjLNApplication As LNApplication
#End Region

#Region "Ii2CommandUI interface"

    Private Const HelpContextId As Short = 6100
    Private Const ButtonHelpId As Short = 7011
    Private Const HelpWTH As String = "anbcs.hlp"

    ''' <summary>
    ''' Each UI text is passed through the plugin translator on every read, so it follows the
    ''' current locale set through SetLocale.
    ''' </summary>
    Private ReadOnly Property CommandUI_MenuText() As String Implements cyriRo.Ii2CommandUI.MenuText
        Get
            CommandUI_MenuText = PluginHelper.Translator.Translate("Organisation Layout")
        End Get
    End Property

    Private ReadOnly Property Ii2CommandUI_Picture() As stdole.IPicture Implements cyriRo.Ii2CommandUI.Picture
        Get
            Dim Icon As System.Drawing.Image
            ' Looks up the "RankIcon" image in the "PlanarResources" resource set embedded in this
            ' assembly. It then converts the image to an OLE picture for the host's button.
            Dim rm As New System.Resources.ResourceManager("PlanarResources", Me.GetType().Assembly)


            Icon = rm.GetObject("RankIcon")
            Ii2CommandUI_Picture = i2.Notebook.Internal.AxHostHelper.GetIPicture(Icon)

        End Get
    End Property

    Private ReadOnly Property CommandUI_PictureDisp() As stdole.StdPicture Implements cyriRo.Ii2CommandUI.PictureDisp
        Get
            ' Only the Picture property supplies an image; this property always returns Nothing.
            CommandUI_PictureDisp = Nothing
        End Get
    End Property

    Private ReadOnly Property CommandUI_StatusText() As String Implements cyriRo.Ii2CommandUI.StatusText
        Get
            CommandUI_StatusText = PluginHelper.Translator.Translate("Rearrange the Chart Using Organisation Layout")
        End Get
    End Property

    Private ReadOnly Property CommandUI_TooltipText() As String Implements cyriRo.Ii2CommandUI.TooltipText
        Get
            CommandUI_TooltipText = PluginHelper.Translator.Translate("Organisation Layout")
        End Get
    End Property

    Private ReadOnly Property Ii2Component_Name() As String Implements cyriRo.Ii2Component.Name
        Get
            ' Uses the same untranslated name that RegisterFunction writes as the registry default
            ' value.
            Ii2Component_Name = My.Resources.PlanarResources.UntranslatedRankComponentName
        End Get
    End Property

    ''' <summary>
    ''' The plain description is fixed. The second output is assembled by concatenating fixed
    ''' characters in order, and any change to that sequence changes the value the host receives.
    ''' </summary>
    Private Function Ii2AuthorDescription_GetAuthorDescription(ByRef description As String, ByRef encrypted As String) As Boolean Implements cyriRo.Ii2AuthorDescription.GetAuthorDescription
        description = "Component authored by i2"
        encrypted = "ﱛ"
        encrypted = encrypted & "泚"
        encrypted = encrypted & "ﳖ"
        encrypted = encrypted & "㳚"
        encrypted = encrypted & "鳚"
        encrypted = encrypted & "볛"
        encrypted = encrypted & "᳚"
        encrypted = encrypted & "糛"
        encrypted = encrypted & "峛"
        encrypted = encrypted & "ﳚ"
        encrypted = encrypted & ChrW(&HECDE)
        encrypted = encrypted & "쳚"
        encrypted = encrypted & "賛"
        encrypted = encrypted & "᳚"
        encrypted = encrypted & "糚"
        encrypted = encrypted & ChrW(&HDCDA)
        encrypted = encrypted & "쳚"
        encrypted = encrypted & "鳘"
        encrypted = encrypted & "峚"
        encrypted = encrypted & ChrW(&HDCDF)
        encrypted = encrypted & "忘"
        encrypted = encrypted & ChrW(&HECEE)
        encrypted = encrypted & ChrW(&HEFDF)
        encrypted = encrypted & "泫"
        encrypted = encrypted & "ꃞ"
        encrypted = encrypted & "屓"
        encrypted = encrypted & "볞"
        encrypted = encrypted & ChrW(&H8C)
        ' Always reports success; no path through this function returns False.
        Return True
    End Function

    Private Sub CallHelpOn() Implements cyriRo.Ii2CommandUI.CallHelpOn
        On Error GoTo ErrorHandler

        ' Builds the help file path from the options base folder and the fixed file name. It opens
        ' the topic given by ButtonHelpId, which is distinct from the HelpContextId used by
        ' PropertySheetHelp.
        mobjLNApplication.Help(PluginHelper.Options.BaseFolder & HelpWTH, ButtonHelpId)
CleanUp:
        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Ii2CommandUI_CallHelpOn", False)
        TheErrorManager.DisplaySavedErrAsException()

        ' After the error is saved and shown, control returns to the normal exit, so a help
        ' failure never propagates to the host.
        Resume CleanUp
    End Sub

#End Region

#Region "Ii2LocaleScope interface"


    Private Sub SetLocale(ByVal lngLocale As Integer) Implements cyriRo.Ii2LocaleScope.SetLocale
        ' The host's locale is passed to the shared helper's initialisation, which the translator
        ' behind all UI strings relies on.
        InitialisePlugInLibHelper(lngLocale)
    End Sub

#End Region

#Region "Ii2Options interface"


    Private Sub OnOptionsChanged() Implements cyriRo.Ii2Options.OnOptionsChanged
        ' Copies the application's error colour into a shared global each time the host reports
        ' changed options, rather than reading it on demand.
        glngApplicErrorColor = PluginHelper.Options.ErrorColour
    End Sub

#End Region

#Region "Construction"

    Public Sub New()
        MyBase.New()
        TheErrorManager.AppName = "Rank Layout"
        ' The graph and geometry manager singletons are initialised on each construction, before
        ' any layout can run through DoCommand.
        GmpSingletons.TheGraphManager().Initialise()
        GmpSingletons.TheGeometryManager().Initialise()
        ' Separation is set from a literal equal to the 1.0 default. The other settings are copied
        ' from the mdef defaults.
        m_separation = 1.0
        menmOrientation = mdefOrientation
        menmJustification = mdefJustification
        menmRoot = mdefRoot
        mblnAnimate = mdefAnimate
    End Sub

#End Region

#Region "Deconstruction"

    Private Sub UserControl_Terminate()

        ' Drops the chart reference so that a later DoCommand exits early instead of working on
        ' the old chart.
        mobjLNChart = Nothing

    End Sub

#End Region

#Region "Properties persistence"
    ' read/write the control contents to/from the i2n file

    Protected Overrides Sub ReadProperties(ByVal info As SerializationInfo)
        ' The key names and value types must match WriteProperties exactly. The Int32 values are
        ' assigned straight into the enum fields without checking that they are defined members.
        m_separation = info.GetDouble("Separation")
        menmOrientation = info.GetInt32("Orientation")
        menmJustification = info.GetInt32("Justification")
        menmRoot = info.GetInt32("Root")
        mblnAnimate = info.GetBoolean("Animate")
    End Sub

    Protected Overrides Sub WriteProperties(ByVal info As SerializationInfo)
        ' Enums are stored by their integer value, which ReadProperties reads back with GetInt32.
        info.AddValue("Separation", m_separation)
        info.AddValue("Orientation", menmOrientation)
        info.AddValue("Justification", menmJustification)
        info.AddValue("Root", menmRoot)
        info.AddValue("Animate", mblnAnimate)
    End Sub

#End Region

#Region "Ii2SyncCommand Implements"

    ''' <summary>
    ''' Runs the whole layout. It has two early exits, for no chart and for a declined warning, and
    ''' both happen before the hourglass starts, so they leave nothing to undo.
    ''' </summary>
    Private Sub DoCommand() Implements cyriRo.Ii2SyncCommand.DoCommand
        On Error GoTo ErrorHandler

        Dim dblHeight As Double
        Dim lngNumNode As Integer
        Dim lngNumLink As Integer
        Dim Node As LNEntity
        Dim Nodes As LNEntityIterator
        Dim Edge As LNLink
        Dim Edges As LNLinkIterator

        Dim Position(5) As Double
        Dim Graph As GmpGraph
        Dim collGraphs As GmpGraphList
        Dim Group As GdpLayoutGroup
        Dim Animator As GdpLayoutAnimator = Nothing
        Dim objView As LNGraphicViewport
        Dim strStoredAppName As String


        ' Inform the application we are about to change a chart
        PluginHelper.Refresh()

        If mobjLNChart Is Nothing Then Exit Sub


        ' 1) Count the number of entities in the chart
        lngNumNode = 0
        ' Both counts walk every item through the iterators, because only the totals are used.
        ' Each count is compared with its threshold below.
        Nodes = mobjLNChart.Entities(ChartItemSelectionMask.ChartItemSelectionType_All, 0)
        For Each Node In Nodes
            lngNumNode = lngNumNode + 1
        Next

        lngNumLink = 0
        Edges = mobjLNChart.Links(ChartItemSelectionMask.ChartItemSelectionType_All, 0)
        For Each Edge In Edges
            lngNumLink = lngNumLink + 1
        Next

        ' The warning appears only when both limits are exceeded. For example, 60 entities and 100
        ' links run silently, while 51 entities and 151 links ask first. Answering No leaves the
        ' chart untouched.
        If lngNumNode > 50 And lngNumLink > 150 Then
            ' Warn the user if the chart is "large".

            If MsgBox(PluginHelper.Translator.Translate("The chart contains a large number of Entities and Links." & "\n" & _
                            "Running Organisation Layout may take a long time." & "\n" & _
                            "\n" & _
                            "You can cancel the layout while it is running by pressing" & "\n" & _
                            "the Escape key." & "\n" & _
                            "\n" & _
                            "Do you still want to run the layout?"), _
                                MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, _
                                PluginHelper.Translator.Translate(PluginHelper.Application.Caption)) = MsgBoxResult.No Then

                Exit Sub
            End If
        End If

        mobjHG = PluginHelper.Application.StartHourGlass("")

        mobjHG.SetMessage(PluginHelper.Translator.Translate("Running Organisation Layout. Press Escape to cancel..."))

        ' Saves the current error-reporting name so it can be restored after the run. The error
        ' handler restores it only if this assignment was reached.
        strStoredAppName = TheErrorManager.AppName
        TheErrorManager.AppName = PluginHelper.Translator.Translate("Rank Layout")

        ' 2) load the nodes from chart into graphs and apply rank layout
        collGraphs = LoadChartGraphs()
        ' An empty graph list skips all layout work but still restores the name and ends the
        ' hourglass.
        If collGraphs.Count > 0 Then

            ' 1st pass. create groups (one for each chart). Do rank layout for each graph
            Group = New GdpLayoutGroup()
            ' All graphs share one group, which holds one layout per graph. The animator is bound
            ' to the group before any layout is computed, so it can later apply the group's
            ' results.
            Group.Initialise(collGraphs, True)
            If mblnAnimate Then
                Animator = New GdpLayoutAnimator()
                Animator.Initialise(Group)
            End If

            dblHeight = 0
            ' Do a layout for each GRAPH (a graph is like a chart)
            For Each Graph In collGraphs

                ' A False result from DoRankLayout jumps straight to CleanUp. That skips
                ' arranging, animating and link-label placement, but the graphs are still cleared.
                If Not DoRankLayout(Graph, Group.Layout(Graph)) Then
                    GoTo CleanUp
                End If
                ' Keeps the tallest layout's bounding-box height. For boxes of height 120, 300 and
                ' 90, dblHeight ends at 300.
                If Group.Layout(Graph).BoundingBox().Height >= dblHeight Then
                    dblHeight = Group.Layout(Graph).BoundingBox().Height
                End If
            Next

            Position(2) = 0
            ' Only Position(2) and Position(4) are filled before the call. Position(5), read
            ' afterwards, is the first argument passed to ArrangeLinear.
            Position(4) = dblHeight
            MChartNodeHandler.ComputeVerticalShift(mobjLNChart, Position)

            ' Lays the graphs' layouts out in a row within the group, starting from the computed
            ' Position(5).
            Group.ArrangeLinear(Position(5), 0, 80)

            If mblnAnimate Then
                ' Ask the animator to run (and properly apply the shifts to the LNchart)
                Animator.Animate(Group)
            Else
                ' No animation
                'which means that we send the nodes directly to the chart
                objView = CType(mobjLNChart.Viewports.CurrentView, LNGraphicViewport)
                ' Without animation, the group writes node positions to the chart directly, and
                ' the current viewport is then zoomed to show the whole chart.
                Group.SendToChart()
                objView.Commands.CallCommand(cyriRo.Commands.cwlViewportCmdZoomToChart)
            End If

            ' Link labels are rearranged on both the animated and the direct path, after the new
            ' positions are in place.
            GdpSingletons.TheGdpChartManager().ArrangeLinkLabels(mobjLNChart)

CleanUp:
            ' we are done, take care of memory management
            While collGraphs.Count > 0
                ' Empties the list and clears each graph. This runs after a normal run and after
                ' an aborted layout alike.
                Graph = collGraphs.PopFirst()
                Graph.Clear()
            End While
        End If

        TheErrorManager.AppName = strStoredAppName

        mobjHG.EndHourGlass()
        mobjHG = Nothing


        Exit Sub

ErrorHandler:
        ' The hourglass is ended before the error is shown, so the error display is not hidden
        ' behind a busy cursor. The graphs built so far are not cleared on this path.
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Ii2SyncCommand_DoCommand", False)
        If Not mobjHG Is Nothing Then
            mobjHG.EndHourGlass()
            mobjHG = Nothing
        End If
        TheErrorManager.DisplaySavedErrAsException()
        If Not strStoredAppName Is Nothing Then TheErrorManager.AppName = strStoredAppName

    End Sub

#End Region

    ''' <summary>
    ''' Builds one graph per unit that MakeChartGraphs returns from the chart. It then orients every
    ''' graph's edges by the root rule in menmRoot before returning the list.
    ''' </summary>
    Private Function LoadChartGraphs() As GmpGraphList
        ' convert the chart into a collection of graphs.
        On Error GoTo ErrorHandler

        ' returned value. list of graphs. 1 graph for each chart (most likely, 1
        ' graph for each connected component.
        Dim collGraphs As GmpGraphList
        Dim Graph As GmpGraph

        collGraphs = GmpSingletons.TheGmpChartManager().MakeChartGraphs(mobjLNChart, True, False)

        ' now, try to find root nodes for all graphs
        For Each Graph In collGraphs
            ' Any root value other than the three listed leaves a graph's edges as MakeChartGraphs
            ' built them.
            Select Case menmRoot
                Case PublicEnums.RootEntity.Automatic
                    DoRootAutomatic(Graph)
                Case PublicEnums.RootEntity.Selection
                    DoRootSelection(Graph)
                Case PublicEnums.RootEntity.Implicit
                    DoRootImplicit(Graph)
            End Select
        Next

        Return collGraphs

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LoadChartGraphs", False)
        ' Saves and re-raises any error, so DoCommand's handler is the one that reports it.
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    '----------------------------------------------------------------------------------
    Private Sub DoRootAutomatic(ByRef objGraph As GmpGraph)
        ' rule is to select node of maximum degree, or smallest ID in case of tie
        On Error GoTo ErrorHandler

        Dim objNode As GmpNode
        Dim objLNNode As LNEnd
        Dim objMaxNode As GmpNode
        Dim objMaxLNNode As LNEnd
        Dim objNodes As GmpNodeList


        ' Starts from the first node and replaces the candidate with any node of higher degree, or
        ' of equal degree with a smaller chart Id. For example, with A of degree 3 and Id 7, B of
        ' degree 3 and Id 4, and C of degree 2, B is chosen.
        objMaxNode = objGraph.Nodes.First
        objMaxLNNode = CType(objGraph.NodeProp(objMaxNode), LNEnd)

        For Each objNode In objGraph.Nodes
            objLNNode = CType(objGraph.NodeProp(objNode), LNEnd)
            If objNode.Degree > objMaxNode.Degree Then
                objMaxNode = objNode
                objMaxLNNode = objLNNode
            ElseIf objNode.Degree = objMaxNode.Degree Then
                If objLNNode.Id < objMaxLNNode.Id Then
                    objMaxNode = objNode
                    objMaxLNNode = objLNNode
                End If
            End If
        Next

        ' The single chosen node is the only root passed to the breadth-first ordering.
        objNodes = New GmpNodeList
        objNodes.InsertLast(objMaxNode)
        DoRootBFS(objGraph, objNodes)


        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoRootAutomatic", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Sub
    '----------------------------------------------------------------------------------
    Private Sub DoRootSelection(ByRef objGraph As GmpGraph)
        On Error GoTo ErrorHandler

        Dim objNode As GmpNode
        Dim objNodes As GmpNodeList

        objNodes = New GmpNodeList

        ' Every selected node in this graph becomes a root together, so a graph with several
        ' selected nodes gets several starting points at order 1, 2, and so on.
        For Each objNode In objGraph.Nodes
            If GmpSingletons.TheGmpChartManager().IsSelectedNode(objNode) Then
                objNodes.InsertLast(objNode)
            End If
        Next

        ' A graph with no selected node falls back to the degree-based automatic root. Selection
        ' mode therefore always gives each graph at least one root.
        If objNodes.Count = 0 Then
            DoRootAutomatic(objGraph)
        Else
            DoRootBFS(objGraph, objNodes)
        End If

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoRootSelection", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Sub
    '----------------------------------------------------------------------------------
    Private Sub DoRootImplicit(ByRef objGraph As GmpGraph)
        ' orient the edges in the graph to point from outer to inner (edges are not necessarily implicitly directed)
        On Error GoTo ErrorHandler

        Dim objEdge As GmpEdge

        ' Edges for which ChartEdgeDirection returns True are kept, and the rest are reversed. No
        ' root or search is involved in this mode.
        For Each objEdge In objGraph.Edges
            If Not GmpSingletons.TheGmpChartManager().ChartEdgeDirection(objEdge) Then
                objGraph.ReverseEdge(objEdge)
            End If
        Next

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoRootImplicit", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Sub
    '----------------------------------------------------------------------------------
    Private Sub DoRootBFS(ByRef objGraph As GmpGraph, ByRef objRootNodes As GmpNodeList)
        On Error GoTo ErrorHandler

        Dim lngCounter As Integer
        Dim Root() As Integer
        Dim objNode As GmpNode
        Dim objNodeOut As GmpNode
        Dim objEdge As GmpEdge
        Dim objQueue As GmpNodeQueue


        ' The array is sized so that every node Index up to NodeIndex has a slot. Every node in
        ' the graph is first marked -1, meaning not yet reached.
        ReDim Root(0 To objGraph.NodeIndex)

        For Each objNode In objGraph.Nodes
            Root(objNode.Index) = -1
        Next
        lngCounter = 0

        objQueue = New GmpNodeQueue()
        ' Roots are numbered 1, 2, 3 and so on in list order and queued. Each node's number
        ' records the order in which it was first reached.
        For Each objNode In objRootNodes
            lngCounter = lngCounter + 1
            Root(objNode.Index) = lngCounter
            objQueue.Push(objNode)
        Next

        ' perform BFS
        Do While objQueue.Count > 0
            objNode = objQueue.Pop()
            ' Undirected edges are followed from each popped node. A neighbour is numbered only
            ' the first time it is seen, so each node is queued at most once.
            For Each objEdge In objNode.UEdges
                objNodeOut = objEdge.Opposite(objNode)
                If Root(objNodeOut.Index) = -1 Then
                    ' we have not seen this node before
                    lngCounter = lngCounter + 1
                    Root(objNodeOut.Index) = lngCounter
                    objQueue.Push(objNodeOut)
                End If
            Next
        Loop

        ' now reverse any edges facing lower orders
        For Each objEdge In objGraph.Edges
            ' Each edge is made to point from the lower number to the higher one. For example, an
            ' edge from order 5 to order 2 is reversed to run 2 to 5. An unreached node keeps -1,
            ' so an edge from a reached node to it is reversed to start at the unreached node.
            If (Root(objEdge.Source.Index) > Root(objEdge.Target.Index)) Then
                objGraph.ReverseEdge(objEdge)
            End If
        Next

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoRootBFS", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Sub
    '----------------------------------------------------------------------------------
    Private Sub DoRootDFS(ByRef objGraph As GmpGraph, ByRef objRootNodes As GmpNodeList)
        On Error GoTo ErrorHandler

        Dim lngCounter As Integer
        Dim Root() As Integer
        Dim objNode As GmpNode
        Dim objNodeOut As GmpNode
        Dim objEdge As GmpEdge
        Dim objStack As GmpNodeStack


        ' Same numbering and reversal as DoRootBFS, but nodes are taken from a stack. Numbers are
        ' assigned when a node is pushed, and nodes are expanded last-in, first-out.
        ReDim Root(0 To objGraph.NodeIndex)

        For Each objNode In objGraph.Nodes
            Root(objNode.Index) = -1
        Next
        lngCounter = 0

        objStack = New GmpNodeStack()
        For Each objNode In objRootNodes
            lngCounter = lngCounter + 1
            Root(objNode.Index) = lngCounter
            objStack.Push(objNode)
        Next

        ' perform DFS
        Do While objStack.Count > 0
            objNode = objStack.Pop()
            For Each objEdge In objNode.UEdges
                objNodeOut = objEdge.Opposite(objNode)
                If Root(objNodeOut.Index) = -1 Then
                    ' we have not seen this node before
                    lngCounter = lngCounter + 1
                    Root(objNodeOut.Index) = lngCounter
                    objStack.Push(objNodeOut)
                End If
            Next
        Loop

        ' now reverse any edges facing lower orders
        For Each objEdge In objGraph.Edges
            If (Root(objEdge.Source.Index) > Root(objEdge.Target.Index)) Then
                objGraph.ReverseEdge(objEdge)
            End If
        Next

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoRootDFS", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Sub
    '----------------------------------------------------------------------------------

    Private Function DoRankLayout(ByRef objGraph As GmpGraph, ByRef objLayout As GdpLayout) As Boolean
        On Error GoTo ErrorHandler

        ' Converts the stored separation to soft pixels once. The same value sets both the gap
        ' between layers and the gap between nodes in a layer.
        Dim dblHSep As Double = PluginHelper.Translator.ImperialToSoftPixel(m_separation)
        Dim oLayout As New GdpRankLayout()

        oLayout.LayerSeparation = dblHSep
        oLayout.NodeSeparation = dblHSep
        oLayout.Orientation = ConvertOrientation(menmOrientation)
        oLayout.Justification = ConvertJustification(menmJustification)
        ' CompareNodes is handed to the rank layout as its node comparison, which it calls while
        ' the layout runs.
        oLayout.SetCompareNodesFn(AddressOf CompareNodes)
        oLayout.CurvedEdges = False

        ' apply the layout
        Return oLayout.DoLayout(objGraph, objLayout)

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "DoRankLayout", False)
        TheErrorManager.ReRaiseSavedErr(False)

    End Function

    Public Sub PropertySheetHelp() Implements IPlanarInterface.PropertySheetHelp
        ' Opens the topic given by HelpContextId through the application's own help. This differs
        ' from CallHelpOn, which names the help file and uses ButtonHelpId.
        PluginHelper.Application.Help(HelpContextId)
    End Sub

    Public Sub GetPages(ByVal Pages As cyriRo.LNGuidCollection) Implements cyriRo.Ii2SpecifyPropertyPages.GetPages
        ' Adds the single property page GUID this component offers to the host's collection.
        Pages.Add("{29C4FFB9-28D6-4C95-8DEF-A666763F5B70}")
    End Sub

End Class

' Groups a set of graph layouts, one per graph, so they can be copied, moved, measured, placed
' side by side and sent to a chart as one unit. Initialise or InitCopy must run first, because New
' leaves the graph list and the layout map as Nothing. Each of them fills a GmpGraphMap that is
' keyed by the graph objects of the group's own list, with one GdpLayout per graph. Every other
' member walks that list in order and looks up each layout by its graph, then merges, sums or
' forwards the per-layout results. In a chart group, the chart is read from the first graph's
' GraphProp, and the two send methods suspend its redraw around the per-layout sends.
Imports i2.Notebook.GraphPack
Imports i2.Notebook
Imports Interop.cyriRo


Public Class GdpLayoutGroup
   
   ''' <summary>
   ''' Passed to the error manager so that saved errors are tagged with this class as well as the
   ''' procedure name.
   ''' </summary>
   Private Const strCOMPONENT_NAME = "GdpLayoutGroup"
   
   ''' <summary>
   ''' The group's working graph list. Its enumeration order sets the order of every per-graph loop,
   ''' including the left-to-right placement in ArrangeLinear.
   ''' </summary>
   Private mobjGraphs As GmpGraphList
   
   ''' <summary>
   ''' Maps each graph enumerated from mobjGraphs to its GdpLayout. Layout(Graph) only finds a
   ''' layout when it is given a graph object that was used as a key here.
   ''' </summary>
   Private mobjLayouts As GmpGraphMap
   
   ''' <summary>
   ''' Comes from Initialise's ChartGroup argument or from the source group in InitCopy. When it is
   ''' True, mobjLNChart is loaded, and each layout is also initialised with True.
   ''' </summary>
   Private mblnChartGroup As Boolean
   
   '###
   '    Objects that are only set/used if this layout group is constrained;
   '    i.e used in the chart.
   '###
   Private mobjLNChart As LNChart
   '-----------------------------------------------------------------------
   '   Class:      GdpLayoutGroup
   '   Procedure:  Class_Initialise
   '   Description:  Initialisation
   '-----------------------------------------------------------------------
   Private Sub Class_Initialize_Renamed()
      ' Every member follows the same pattern: on error, SaveError records Err under this
      ' component and procedure name, and then ReRaiseSavedErr raises it again so the caller still
      ' sees the failure.
      On Error GoTo ErrLabel
      '##########
      mobjGraphs = Nothing
      mobjLayouts = Nothing
      mblnChartGroup = False
      mobjLNChart = Nothing
      '##########
      
      Exit Sub
      
ErrLabel: 
      MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
      MGlobals.TheErrorManager().ReRaiseSavedErr(False)
   End Sub
   
   ''' <summary>
   ''' Only resets the fields, so the group cannot be used until Initialise or InitCopy has filled
   ''' the list and the map.
   ''' </summary>
   Public Sub New()
      Call Class_Initialize_Renamed()
   End Sub
   
   '-----------------------------------------------------------------------
   '   Class:      GdpLayoutGroup
   '   Procedure:  Class_Terminate
   '   Description:  Termination
   '-----------------------------------------------------------------------
   Private Sub Class_Terminate_Renamed()
      ' Runs from Finalize, so it may be called by the garbage collector at any time after the
      ' group becomes unreachable.
      On Error GoTo ErrLabel
      '##########
      mobjGraphs = Nothing
      mobjLayouts = Nothing
      mobjLNChart = Nothing
      '##########
      
      Exit Sub
      
ErrLabel: 
      ' Unlike the other members, this handler shows the saved error as an exception rather than
      ' raising it again to a caller.
      MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
      MGlobals.TheErrorManager().DisplaySavedErrAsException()
   End Sub
   
   Protected Overrides Sub Finalize()
      Call Class_Terminate_Renamed()
      MyBase.Finalize()
   End Sub
   
   '-----------------------------------------------------------------------
   '   Class:      GdpLayoutGroup
   '   Procedure:  Initialise
   '   Description:  Initialise the layout group with a list of graphs.
   '   Note:       The graphs are copied into the group
   '-----------------------------------------------------------------------
   Public Sub Initialise(ByRef Graphs As GmpGraphList, Optional ByRef ChartGroup As Boolean = False)
      On Error GoTo ErrLabel
      '##########
      Dim objGraph As GmpGraph
      Dim objLayout As GdpLayout
      '##########
      mobjGraphs = Graphs.Copy()
      mobjLayouts = New GmpGraphMap()
      mblnChartGroup = ChartGroup
      ' Only a chart group gets a chart reference. In any other group mobjLNChart stays Nothing,
      ' so SendToChart and SendToConformalChart fail on their first line, and their handlers raise
      ' the error again.
      If (mblnChartGroup) Then
         mobjLNChart = mobjGraphs.First.GraphProp
      End If
      ' Builds one layout per graph and passes the chart flag on, so each layout is initialised in
      ' the same mode as the group.
      For	Each objGraph In mobjGraphs
         objLayout = New GdpLayout()
         Call objLayout.Initialise(objGraph, mblnChartGroup)
         mobjLayouts.Item(objGraph) = objLayout
      Next objGraph
      
      Exit Sub
      
ErrLabel: 
      MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Initialise", False)
      MGlobals.TheErrorManager().ReRaiseSavedErr(False)
   End Sub
   
   '-----------------------------------------------------------------------
   '   Class:      GdpLayoutGroup
   '   Procedure:  InitCopy
   '   Description:  Initialise a copy of the layout group
   '-----------------------------------------------------------------------
   Friend Sub InitCopy(ByRef LayoutGroup As GdpLayoutGroup)
      On Error GoTo ErrLabel
      '##########
      Dim objGraph As GmpGraph
      Dim objLayout As GdpLayout
      '##########
      mobjGraphs = LayoutGroup.Graphs.Copy()
      mobjLayouts = New GmpGraphMap()
      mblnChartGroup = LayoutGroup.ChartGroup
      If (mblnChartGroup) Then
         ' The chart is read from the copied list's first graph, exactly as Initialise does it.
         mobjLNChart = mobjGraphs.First.GraphProp
      End If
      For	Each objGraph In mobjGraphs
         objLayout = New GdpLayout()
         Call objLayout.InitCopy(LayoutGroup.Layout(objGraph))
         mobjLayouts.Item(objGraph) = objLayout
      Next objGraph
      
      Exit Sub
      
ErrLabel: 
      MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InitCopy", False)
      MGlobals.TheErrorManager().ReRaiseSavedErr(False)
   End Sub
   
   '-----------------------------------------------------------------------
   '   Class:      GdpLayoutGroup
   '   Procedure:  Graphs
   '   Description:  Get the graph list for this group
   '-----------------------------------------------------------------------
   
   Public ReadOnly Property Graphs() As GmpGraphList
      Get
         On Error GoTo ErrLabel
         
         ' Returns the group's own list reference and not a copy. Changing that list changes what
         ' the loops enumerate without adding or removing layouts in the map.
         Graphs = mobjGraphs
         
         Exit Property
         
ErrLabel: 
         MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Graphs(Get)", False)
         MGlobals.TheErrorManager().ReRaiseSavedErr(False)
      End Get
   End Property
   
   
   '-----------------------------------------------------------------------
   '   Class:      GdpLayoutGroup
   '   Procedure:  ChartGroup
   '   Description:  Get whether the group contains a set of copies of
   '                 graphs to be sent to the chart
   '-----------------------------------------------------------------------
   
   Public ReadOnly Property ChartGroup() As Boolean
      Get
         On Error GoTo ErrLabel
         
         ChartGroup = mblnChartGroup
         
         Exit Property
         
ErrLabel: 
         MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "ChartGroup(Get)", False)
         MGlobals.TheErrorManager().ReRaiseSavedErr(False)
      End Get
   End Property
   
   
   '-----------------------------------------------------------------------
   '   Class:      GdpLayoutGroup
   '   Procedure:  Layout
   '   Description:  Return a layout for one of the graphs in the group
   '-----------------------------------------------------------------------
   Default Public ReadOnly Property Layout(ByVal Graph As GmpGraph) As GdpLayout
      Get
         On Error GoTo ErrLabel
         
         ' This is the Default property, so group(graph) and group.Layout(graph) are the same
         ' call.
         Layout = mobjLayouts.Item(Graph)
         
         Exit Property
         
ErrLabel: 
         MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Layout(Get)", False)
         MGlobals.TheErrorManager().ReRaiseSavedErr(False)
      End Get
   End Property
   
   '-----------------------------------------------------------------------
   '   Class:      GdpLayoutGroup
   '   Procedure:  Count
   '   Description:  Return the number of graphs in the group
   '-----------------------------------------------------------------------
   Public ReadOnly Property Count() As Integer
      Get
         On Error GoTo ErrLabel
         
         ' Counts the graphs in the list. This equals the number of layouts because Initialise and
         ' InitCopy create one layout per listed graph.
         Count = mobjGraphs.Count
         
         Exit Property
         
ErrLabel: 
         MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Count(Get)", False)
         MGlobals.TheErrorManager().ReRaiseSavedErr(False)
      End Get
   End Property
   
   '-----------------------------------------------------------------------
   '   Class:      GdpLayoutGroup
   '   Procedure:  Copy
   '   Description:  Create a copy of the group object
   '-----------------------------------------------------------------------
   Public Function Copy() As GdpLayoutGroup
      On Error GoTo ErrLabel
      
      ' Builds an empty group and fills it through InitCopy. Because InitCopy is Friend, this is
      ' the way to copy a group from outside the assembly.
      Copy = New GdpLayoutGroup()
      Call Copy.InitCopy(Me)
      
      Exit Function
      
ErrLabel: 
      MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Copy", False)
      MGlobals.TheErrorManager().ReRaiseSavedErr(False)
   End Function
   
   '-----------------------------------------------------------------------
   '   Class:      GdpLayoutGroup
   '   Procedure:  Shift
   '   Description:  Translate the layout group
   '-----------------------------------------------------------------------
   Public Sub Shift(ByRef Dx As Double, ByRef Dy As Double)
      ' Dx and Dy are ByRef but are not changed here; the same offset is forwarded to every
      ' layout, so the whole group moves rigidly.
      On Error GoTo ErrLabel
      '##########
      Dim objGraph As GmpGraph
      Dim objLayout As GdpLayout
      '##########
      
      For	Each objGraph In mobjGraphs
         objLayout = mobjLayouts.Item(objGraph)
         Call objLayout.Shift(Dx, Dy)
      Next objGraph
      
      Exit Sub
      
ErrLabel: 
      MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Shift", False)
      MGlobals.TheErrorManager().ReRaiseSavedErr(False)
   End Sub
   
   '-----------------------------------------------------------------------
   '   Class:      GdpLayoutGroup
   '   Procedure:  BoundingBox
   '   Description:  Return the bounding box of a layout-group
   '-----------------------------------------------------------------------
   Public Function BoundingBox() As GmpRect
      On Error GoTo ErrLabel
      '##########
      Dim blnFirst As Boolean
      Dim objGraph As GmpGraph
      Dim objLayout As GdpLayout
      Dim objRect As GmpRect
      '##########
      
      BoundingBox = New GmpRect()
      ' For an empty group the result is a new GmpRect that is never initialised, so its extents
      ' are whatever GmpRect's constructor leaves.
      If (mobjGraphs.Count > 0) Then
         blnFirst = True
         For	Each objGraph In mobjGraphs
            objLayout = mobjLayouts.Item(objGraph)
            objRect = objLayout.BoundingBox()
            ' The first layout's box seeds the result through Initialise, which takes its
            ' arguments in the order MinX, MaxX, MinY, MaxY. Every later box is merged in with
            ' Update.
            If (blnFirst) Then
               Call BoundingBox.Initialise(objRect.MinX, objRect.MaxX, objRect.MinY, objRect.MaxY)
               blnFirst = False
            Else
               Call BoundingBox.Update(objRect)
            End If
         Next objGraph
      End If
      
      Exit Function
      
ErrLabel: 
      MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "BoundingBox", False)
      MGlobals.TheErrorManager().ReRaiseSavedErr(False)
   End Function
   
   '-----------------------------------------------------------------------
   '   Class:      GdpLayoutGroup
   '   Procedure:  TotalBendCount
   '   Description:  Return the number of bend points in the layout group
   '-----------------------------------------------------------------------
   Public Function TotalBendCount() As Integer
      On Error GoTo ErrLabel
      '##########
      Dim objGraph As GmpGraph
      Dim objLayout As GdpLayout
      '##########
      
      TotalBendCount = 0
      For	Each objGraph In mobjGraphs
         objLayout = mobjLayouts.Item(objGraph)
         TotalBendCount = TotalBendCount + objLayout.TotalBendCount()
      Next objGraph
      
      Exit Function
      
ErrLabel: 
      MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "TotalBendCount", False)
      MGlobals.TheErrorManager().ReRaiseSavedErr(False)
   End Function
   
   '-----------------------------------------------------------------------
   '   Class:      GdpLayoutGroup
   '   Procedure:  TotalManhattanEdgeLength
   '   Description:  Return the Manhattan length of all the edges in the
   '                 layout group
   '-----------------------------------------------------------------------
   Public Function TotalManhattanEdgeLength() As Double
      On Error GoTo ErrLabel
      '##########
      Dim objGraph As GmpGraph
      Dim objLayout As GdpLayout
      '##########
      
      TotalManhattanEdgeLength = 0
      For	Each objGraph In mobjGraphs
         objLayout = mobjLayouts.Item(objGraph)
         TotalManhattanEdgeLength = TotalManhattanEdgeLength + objLayout.TotalManhattanEdgeLength()
      Next objGraph
      
      Exit Function
      
ErrLabel: 
      MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "TotalManhattanEdgeLength", False)
      MGlobals.TheErrorManager().ReRaiseSavedErr(False)
   End Function
   
   '-----------------------------------------------------------------------
   '   Class:      GdpLayoutGroup
   '   Procedure:  TotalEdgeLength
   '   Description:  Return the Length of all the edges in the layout
   '                 group
   '-----------------------------------------------------------------------
   Public Function TotalEdgeLength() As Double
      On Error GoTo ErrLabel
      '##########
      Dim objGraph As GmpGraph
      Dim objLayout As GdpLayout
      '##########
      
      TotalEdgeLength = 0
      For	Each objGraph In mobjGraphs
         objLayout = mobjLayouts.Item(objGraph)
         TotalEdgeLength = TotalEdgeLength + objLayout.TotalEdgeLength()
      Next objGraph
      
      Exit Function
      
ErrLabel: 
      MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "TotalEdgeLength", False)
      MGlobals.TheErrorManager().ReRaiseSavedErr(False)
   End Function
   
   '-----------------------------------------------------------------------
   '   Class:      GdpLayoutGroup
   '   Procedure:  ArrangeLinear
   '   Description:  Arrange the layouts (and thus graphs) linearly.
   '-----------------------------------------------------------------------
   Public Sub ArrangeLinear(ByRef Top As Double, ByRef Left_Renamed As Double, ByRef Offset As Double)
      On Error GoTo ErrLabel
      '##########
      Dim dblX As Double
      Dim dblY As Double
      Dim objGraph As GmpGraph
      Dim objLayout As GdpLayout
      Dim objRect As GmpRect
      '##########
      
      dblX = Left_Renamed
      dblY = Top
      For	Each objGraph In mobjGraphs
         objLayout = mobjLayouts.Item(objGraph)
         objRect = objLayout.BoundingBox()
         Call objLayout.Shift(dblX - objRect.MinX, dblY - objRect.MinY)
         ' Width is taken from the box measured before the shift. This relies on a shift only
         ' translating the layout and not changing its size.
         dblX = dblX + objRect.Width + Offset
      Next objGraph
      
      Exit Sub
      
ErrLabel: 
      MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "ArrangeLinear", False)
      MGlobals.TheErrorManager().ReRaiseSavedErr(False)
   End Sub
   
   '-----------------------------------------------------------------------
   '   Class:      GdpLayoutGroup
   '   Procedure:  SendToChart
   '   Description:  Send all layouts to the chart
   '-----------------------------------------------------------------------
   Public Sub SendToChart()
      On Error GoTo ErrLabel
      '##########
      Dim objGraph As GmpGraph
      Dim objLayout As GdpLayout
      Dim blnSuspended As Boolean
      '##########
      
      mobjLNChart.SuspendRedraw()
      blnSuspended = True
      For	Each objGraph In mobjGraphs
         objLayout = mobjLayouts.Item(objGraph)
         Call objLayout.SendToChart()
      Next objGraph
      ' The flag is cleared before ResumeRedraw, so a failure inside ResumeRedraw does not lead
      ' the handler to call it a second time.
      blnSuspended = False
      mobjLNChart.ResumeRedraw()
      
      Exit Sub
      
ErrLabel: 
      MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "SendToChart", False)
      ' Restores chart redraw after a failed send before the error is raised again, so the chart
      ' is not left suspended.
      If (blnSuspended) Then
         mobjLNChart.ResumeRedraw()
      End If
      MGlobals.TheErrorManager().ReRaiseSavedErr(False)
   End Sub
   
   '-----------------------------------------------------------------------
   '   Class:      GdpLayoutGroup
   '   Procedure:  SendToConformalChart
   '   Description:  Send all layouts to the chart, conformally
   '-----------------------------------------------------------------------
   Public Sub SendToConformalChart()
      On Error GoTo ErrLabel
      '##########
      Dim objGraph As GmpGraph
      Dim objLayout As GdpLayout
      Dim blnSuspended As Boolean
      '##########
      
      mobjLNChart.SuspendRedraw()
      blnSuspended = True
      For	Each objGraph In mobjGraphs
         objLayout = mobjLayouts.Item(objGraph)
         Call objLayout.SendToConformalChart()
      Next objGraph
      ' Cleared before resuming for the same reason as in SendToChart: a failing ResumeRedraw is
      ' not retried by the handler.
      blnSuspended = False
      mobjLNChart.ResumeRedraw()
      
      Exit Sub
      
ErrLabel: 
      MGlobals.TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "SendToConformalChart", False)
      If (blnSuspended) Then
         mobjLNChart.ResumeRedraw()
      End If
      MGlobals.TheErrorManager().ReRaiseSavedErr(False)
   End Sub
End Class

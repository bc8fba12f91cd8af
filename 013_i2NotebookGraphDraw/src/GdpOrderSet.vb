' Holds a short ordered run of graph nodes together with a left and a right neighbour node.
' InitNode or InitFace fills it, replacing anything stored before, and the read-only properties
' then expose the run and its neighbours. The run is kept in a 1-based array whose size is held
' separately in mlngLength. Callers index it through the default Node property.
Option Strict Off
Option Explicit On

Public Class GdpOrderSet
	
	
	Private Const strCOMPONENT_NAME As String = "GdpOrderSet"
	
	'The nodes in cw order or the corresponding path
    Private mlngLength As Integer
    ''' <summary>
    ''' Index 0 is allocated by ReDim but never filled, so valid entries run from 1 to mlngLength.
    ''' </summary>
    Private mobjNodes() As i2.Notebook.GraphPack.GmpNode
	
    ''' <summary>
    ''' The neighbour edges are cleared at creation and reach callers only through LeftEdge and
    ''' RightEdge.
    ''' </summary>
    Private mobjLeftNode As i2.Notebook.GraphPack.GmpNode
    Private mobjLeftEdge As i2.Notebook.GraphPack.GmpEdge
    Private mobjRightNode As i2.Notebook.GraphPack.GmpNode
    Private mobjRightEdge As i2.Notebook.GraphPack.GmpEdge
	
	
	Private Sub Class_Initialize_Renamed()
		On Error GoTo ErrorHandler
		
		' A length of 0 lets Class_Terminate skip its release loop when neither Init method has
		' been called.
		mlngLength = 0
		mobjLeftNode = Nothing
		mobjLeftEdge = Nothing
		mobjRightNode = Nothing
		mobjRightEdge = Nothing
		
TidyUpAndExit: 
		Exit Sub
		
ErrorHandler: 
		' Every member follows this pattern: the error is saved under the component and member
		' name, then re-raised so the caller still sees it.
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	Private Sub Class_Terminate_Renamed()
		On Error GoTo ErrorHandler
		
		Dim lngIndex As Integer
		
		For lngIndex = 1 To mlngLength
			' release node
			mobjNodes(lngIndex) = Nothing
		Next lngIndex
		
		mobjNodes = Nothing
		mobjLeftNode = Nothing
		mobjLeftEdge = Nothing
		mobjRightNode = Nothing
		mobjRightEdge = Nothing
		
TidyUpAndExit: 
		Exit Sub
		
ErrorHandler: 
		' Here the error is displayed rather than re-raised, because this runs from Finalize,
		' where no caller is waiting to catch it.
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
		TheErrorManager.DisplaySavedErrAsException()
	End Sub
	
	Protected Overrides Sub Finalize()
		Class_Terminate_Renamed()
		MyBase.Finalize()
	End Sub
	
	''' <summary>
	''' Makes a one-element run. ReDim mobjNodes(1) gives slots 0 and 1, and the node goes in slot
	''' 1.
	''' </summary>
	Public Sub InitNode(ByRef Node As i2.Notebook.GraphPack.GmpNode, ByRef LeftNode As i2.Notebook.GraphPack.GmpNode, ByRef RightNode As i2.Notebook.GraphPack.GmpNode)
		On Error GoTo ErrorHandler
		
		mlngLength = 1
		
		ReDim mobjNodes(mlngLength)
		mobjNodes(1) = Node
		
		mobjLeftNode = LeftNode
		
		mobjRightNode = RightNode
		
TidyUpAndExit: 
		Exit Sub
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InitNode", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	''' <summary>
	''' Copies the list in its For Each enumeration order into slots 1 to Count. For example, a
	''' 3-node list fills slots 1, 2 and 3. An empty list gives Length 0 with only the unused slot
	''' 0.
	''' </summary>
	Public Sub InitFace(ByRef Nodes As i2.Notebook.GraphPack.GmpNodeList, ByRef LeftNode As i2.Notebook.GraphPack.GmpNode, ByRef RightNode As i2.Notebook.GraphPack.GmpNode)
		
		On Error GoTo ErrorHandler
		
		Dim lngIndex As Integer
		Dim objNode As i2.Notebook.GraphPack.GmpNode
		
        mlngLength = Nodes.Count
		
		ReDim mobjNodes(mlngLength)
		
		lngIndex = 0
		For	Each objNode In Nodes
			lngIndex = lngIndex + 1
			mobjNodes(lngIndex) = objNode
		Next objNode
		
		mobjLeftNode = LeftNode
		
		mobjRightNode = RightNode
		
TidyUpAndExit: 
		Exit Sub
		
ErrorHandler: 
		TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InitFace", False)
		TheErrorManager.ReRaiseSavedErr(False)
	End Sub
	
	Public ReadOnly Property Length() As Integer
		Get
			On Error GoTo ErrorHandler
			
			Length = mlngLength
			
TidyUpAndExit: 
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Length", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	''' <summary>
	''' Default property, so set(i) reads node i. The index i must lie in 1 to Length. An index
	''' outside the array raises an error that is saved and re-raised to the caller.
	''' </summary>
	Default Public ReadOnly Property Node(ByVal i As Integer) As i2.Notebook.GraphPack.GmpNode
		Get
			On Error GoTo ErrorHandler
			
			Node = mobjNodes(i)
			
TidyUpAndExit: 
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Node", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	Public ReadOnly Property LeftNode() As i2.Notebook.GraphPack.GmpNode
		Get
			On Error GoTo ErrorHandler
			
			LeftNode = mobjLeftNode
			
TidyUpAndExit: 
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LeftNode", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	Public ReadOnly Property RightNode() As i2.Notebook.GraphPack.GmpNode
		Get
			On Error GoTo ErrorHandler
			
			RightNode = mobjRightNode
			
TidyUpAndExit: 
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RightNode", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	Public ReadOnly Property LeftEdge() As i2.Notebook.GraphPack.GmpEdge
		Get
			On Error GoTo ErrorHandler
			
			LeftEdge = mobjLeftEdge
			
TidyUpAndExit: 
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LeftEdge", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
	
	Public ReadOnly Property RightEdge() As i2.Notebook.GraphPack.GmpEdge
		Get
			On Error GoTo ErrorHandler
			
			RightEdge = mobjRightEdge
			
TidyUpAndExit: 
			Exit Property
			
ErrorHandler: 
			TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RightEdge", False)
			TheErrorManager.ReRaiseSavedErr(False)
		End Get
	End Property
End Class

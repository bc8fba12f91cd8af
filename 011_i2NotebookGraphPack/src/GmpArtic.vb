' Holds a graph node's record: its graph, the node itself, an index, a unique string key and a
' list of blocks in which no block appears twice, plus two values set by callers, a parent block
' and a counter. The constructor creates the block list and a Blocks object initialised over that
' list, and AddBlock, BlockCount and SortBlocks all work on the same list. Initialise must run
' before Graph, Node and Index hold real values. TearDown later drops these references. Each
' member with an error handler saves the error under this component name and re-raises it, except
' the finaliser, which displays it.
Option Strict Off
Option Explicit On

Public Class GmpArtic

    Private Const strCOMPONENT_NAME As String = "GmpArtic"

    ''' <summary>
    ''' Graph, node and parent block stay Nothing, and the index stays -1, until Initialise or the
    ''' ParentBlock setter fills them.
    ''' </summary>
    Private mobjGraph As GmpGraph
    Private mlngIndex As Integer
    Private mstrKey As String
    Private mobjNode As GmpNode
    Private mobjBlocks As GmpBlocks
    Private mobjBlockList As GmpBlockList
    Private mobjParentBlock As GmpBlock
    ''' <summary>
    ''' A counter that callers maintain; it starts at zero and only the BeyondCount setter changes
    ''' it.
    ''' </summary>
    Private mlngBeyondCount As Integer

    '---------------------------------------------------------------------------
    ' Properties

    Public ReadOnly Property Graph() As GmpGraph
        Get
            On Error GoTo ErrLabel

            Graph = mobjGraph

            Exit Property
ErrLabel:
            TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "Graph(Get)", False)
            TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property

    '---------------------------------------------------------------------------

    Public ReadOnly Property Index() As Integer
        Get
            On Error GoTo ErrLabel

            Index = mlngIndex

            Exit Property
ErrLabel:
            TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "Index(Get)", False)
            TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property

    '---------------------------------------------------------------------------

    Public ReadOnly Property Key() As String
        Get
            On Error GoTo ErrLabel

            Key = mstrKey

            Exit Property
ErrLabel:
            TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "Key(Get)", False)
            TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property

    '---------------------------------------------------------------------------

    Public ReadOnly Property Node() As GmpNode
        Get
            On Error GoTo ErrLabel

            Node = mobjNode

            Exit Property
ErrLabel:
            TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "Node(Get)", False)
            TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property

    '---------------------------------------------------------------------------

    Public ReadOnly Property Blocks() As GmpBlocks
        Get
            On Error GoTo ErrLabel

            Blocks = mobjBlocks

            Exit Property
ErrLabel:
            TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "Blocks(Get)", False)
            TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property

    '---------------------------------------------------------------------------

    Public ReadOnly Property BlockCount() As Integer
        Get
            On Error GoTo ErrLabel

            ' Reads the list directly, so it equals the number of distinct blocks added so far.
            BlockCount = mobjBlockList.Count

            Exit Property
ErrLabel:
            TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "BlockCount(Get)", False)
            TheErrorManager().ReRaiseSavedErr(False)
        End Get
    End Property

    '---------------------------------------------------------------------------

    Public Property ParentBlock() As GmpBlock
        Get
            On Error GoTo ErrLabel

            ParentBlock = mobjParentBlock

            Exit Property
ErrLabel:
            TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "ParentBlock(Get)", False)
            TheErrorManager().ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As GmpBlock)
            On Error GoTo ErrLabel

            mobjParentBlock = Value

            Exit Property
ErrLabel:
            TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "ParentBlock(Set)", False)
            TheErrorManager().ReRaiseSavedErr(False)
        End Set
    End Property

    '---------------------------------------------------------------------------

    Public Property BeyondCount() As Integer
        Get
            On Error GoTo ErrLabel

            BeyondCount = mlngBeyondCount

            Exit Property
ErrLabel:
            TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "BeyondCount(Get)", False)
            TheErrorManager().ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Integer)
            On Error GoTo ErrLabel

            mlngBeyondCount = Value

            Exit Property
ErrLabel:
            TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "BeyondCount(Let)", False)
            TheErrorManager().ReRaiseSavedErr(False)
        End Set
    End Property

    '---------------------------------------------------------------------------
    ' Initialise / terminate

    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrLabel

        mobjGraph = Nothing
        ' -1 marks an instance that has not been initialised; Initialise replaces it with the
        ' caller's index.
        mlngIndex = -1
        ' Each construction takes a new GUID string, so two instances never share a key, and
        ' Initialise leaves the key unchanged.
        mstrKey = System.Guid.NewGuid.ToString
        mobjNode = Nothing
        mobjParentBlock = Nothing
        mlngBeyondCount = 0

        ' The list must exist before the Blocks object is initialised with it on the next lines.
        mobjBlockList = New GmpBlockList
        mobjBlocks = New GmpBlocks
        mobjBlocks.Initialise(mobjBlockList)

        Exit Sub
ErrLabel:
        TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "Class_Initialize", False)
        TheErrorManager().ReRaiseSavedErr(False)
    End Sub
    Public Sub New()
        MyBase.New()
        ' Running the setup here means every instance starts with an empty block list and a key.
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        On Error GoTo ErrLabel

        ' There is nothing to release at finalisation; references are dropped by TearDown instead.
        Exit Sub
ErrLabel:
        TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "Class_Terminate", False)
        ' Unlike the other handlers, this one displays the saved error rather than re-raising it.
        TheErrorManager().DisplaySavedErrAsException()
    End Sub
    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub

    Friend Sub Initialise(ByRef objNode As GmpNode, ByRef lngIndex As Integer)
        On Error GoTo ErrLabel

        ' The graph is read from the node before any field is assigned, so a Nothing node fails
        ' here, the error is rethrown, and the instance is left unchanged.
        mobjGraph = objNode.Graph
        mlngIndex = lngIndex
        mobjNode = objNode

        Exit Sub
ErrLabel:
        TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "Initialise", False)
        TheErrorManager().ReRaiseSavedErr(False)
    End Sub
    Friend Sub TearDown()
        On Error GoTo ErrLabel

        ' Only an initialised instance has a graph, so calling TearDown on an instance that was
        ' never initialised leaves its block list in place. A second call does nothing, because
        ' the first call sets the graph to Nothing.
        If Not mobjGraph Is Nothing Then
            mobjGraph = Nothing
            mobjNode = Nothing
            mobjBlocks = Nothing
            mobjBlockList.Clear()
            mobjBlockList = Nothing
            mobjParentBlock = Nothing
        End If

        Exit Sub
ErrLabel:
        TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "TearDown", False)
        TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    '---------------------------------------------------------------------------

    Friend Sub AddBlock(ByRef objBlock As GmpBlock)
        On Error GoTo ErrLabel

        ' The Contains check stops a block being stored twice: adding block A, then B, then A
        ' again leaves BlockCount at 2, in the order A, B.
        If Not mobjBlockList.Contains(objBlock) Then
            mobjBlockList.InsertLast(objBlock)
        End If

        Exit Sub
ErrLabel:
        TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "AddBlock", False)
        TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    '---------------------------------------------------------------------------

    Public Sub SortBlocks(Optional ByRef CompareBlocks As CustomCompare = Nothing, Optional ByRef Reverse As Boolean = False)
        On Error GoTo ErrLabel

        ' The comparer and the Reverse flag are passed unchanged to the list's Sort. Sorting
        ' reorders the stored blocks, which otherwise keep the order in which AddBlock first added
        ' them.
        mobjBlockList.Sort(CompareBlocks, Reverse)

        Exit Sub
ErrLabel:
        TheErrorManager().SaveError(Err(), strCOMPONENT_NAME, "SortBlocks", False)
        TheErrorManager().ReRaiseSavedErr(False)
    End Sub

End Class

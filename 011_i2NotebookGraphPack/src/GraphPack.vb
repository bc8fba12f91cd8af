' Provides helper types for a graph library. GmpNodeQueue and GmpNodeStack are a
' first-in-first-out queue and a last-in-first-out stack of GmpNode, both held in a 1-based VB
' Collection. GmpNodes is a read-only view that passes every call on to a GmpNodeList.
' GmpPertinentGraph holds the data attached to one SPQR tree node, and GmpPoint is a 2D point with
' a generated key. Nearly every member uses On Error GoTo: its handler saves the error under the
' component name and member name through TheErrorManager and re-raises it, while the terminate
' routines display the error instead.
Option Strict Off
Option Explicit On

Imports i2.Notebook.Gadgets
Imports i2.Notebook.Gadgets.Layout
Imports i2.Notebook.Gadgets.Geom
Imports i2.Notebook.Algorithms

Imports i2.Notebook

''' <summary>
''' First-in-first-out queue: Push appends at the end of the Collection, and Pop and Front read item
''' 1. For example, after pushing A, B and C, Pop returns A, Front then returns B, Back returns C
''' and Count is 2.
''' </summary>
Public Class GmpNodeQueue

  ''' <summary>
  ''' Passed to SaveError so that a saved error names this class as well as the member given in each
  ''' handler.
  ''' </summary>
  Const strCOMPONENT_NAME As String = "GmpNodeQueue"

  Private mobjQueue As Collection

  Public ReadOnly Property Count() As Integer
    Get
      ' Any error jumps to ErrorHandler, which records it and re-raises it, so the caller sees the
      ' failure rather than a default count.
      On Error GoTo ErrorHandler

      Count = mobjQueue.Count

      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property

  ''' <summary>
  ''' Creates the backing Collection. New calls this, so Push, Pop and the peek members can assume
  ''' mobjQueue exists.
  ''' </summary>
  Private Sub Class_Initialize_Renamed()
    On Error GoTo ErrorHandler

    mobjQueue = New Collection

    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Sub

  Public Sub New()
    MyBase.New()
    Class_Initialize_Renamed()
  End Sub

  ''' <summary>
  ''' Empties the queue before releasing the Collection. Its handler displays the error rather than
  ''' re-raising it.
  ''' </summary>
  Private Sub Class_Terminate_Renamed()
    On Error GoTo ErrorHandler

    Clear()
    mobjQueue = Nothing

    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
    TheErrorManager.DisplaySavedErrAsException()
  End Sub

  ''' <summary>
  ''' Removes item 1 until Count reaches 0; this works because a Collection shifts the remaining
  ''' items down after each removal. The Nothing check lets Clear run safely after mobjQueue has
  ''' been released.
  ''' </summary>
  Public Sub Clear()
    On Error GoTo ErrorHandler


    If mobjQueue Is Nothing = False Then
      Do While mobjQueue.Count > 0
        mobjQueue.Remove(1)
      Loop
    End If

    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Sub

  ''' <summary>
  ''' Only the node reference is stored, and duplicates are not checked, so a node pushed twice is
  ''' dequeued twice.
  ''' </summary>
  Public Sub Push(ByRef Node As GmpNode)
    On Error GoTo ErrorHandler


    mobjQueue.Add(Node)

    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Push", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Sub

  ''' <summary>
  ''' Reads item 1 before removing it, so the returned reference is kept. An empty queue returns
  ''' Nothing instead of raising, so callers must check Count or test the result for Nothing.
  ''' </summary>
  Public Function Pop() As GmpNode
    On Error GoTo ErrorHandler

    Pop = Nothing
    If mobjQueue.Count > 0 Then
      Pop = mobjQueue.Item(1)
      mobjQueue.Remove(1)
    End If

    Exit Function

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Pop", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Function

  ''' <summary>
  ''' Peeks at the head without removing it; returns Nothing when the queue is empty.
  ''' </summary>
  Public Function Front() As GmpNode
    On Error GoTo ErrorHandler

    Front = Nothing
    If mobjQueue.Count > 0 Then
      Front = mobjQueue.Item(1)
    End If

    Exit Function

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Front", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Function

  ''' <summary>
  ''' The tail is at index Count because Collection indices start at 1. For example, with three
  ''' items Back reads item 3; with none it returns Nothing.
  ''' </summary>
  Public Function Back() As GmpNode
    On Error GoTo ErrorHandler
    Back = Nothing

    If mobjQueue.Count > 0 Then
      Back = mobjQueue.Item(mobjQueue.Count)
    End If

    Exit Function

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Back", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Function

End Class

''' <summary>
''' Read-only facade over a GmpNodeList. Initialise must be called first: until then mobjNodeList is
''' Nothing, and every member raises through its handler.
''' </summary>
Public Class GmpNodes
  Implements IEnumerable

  Const strCOMPONENT_NAME As String = "GmpNodes"

  Private mobjNodeList As GmpNodeList

  ''' <summary>
  ''' Stores the reference, not a copy, so later changes to the list show through this view.
  ''' </summary>
  Public Sub Initialise(ByRef NodeList As GmpNodeList)
    On Error GoTo ErrorHandler

    mobjNodeList = NodeList

    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Sub

  ''' <summary>
  ''' Enumeration walks the list's NodeList with a CListWalker, so For Each over a GmpNodes yields
  ''' the list's nodes.
  ''' </summary>
  Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
    On Error GoTo ErrorHandler


    Return New CListWalker(mobjNodeList.NodeList, False)

    Exit Function

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GetEnumerator", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Function

  ''' <summary>
  ''' Returns the result of the list's Copy rather than the stored list, so callers modify what Copy
  ''' gives them, not this view's list.
  ''' </summary>
  Public Function List() As GmpNodeList
    On Error GoTo ErrorHandler

    Return mobjNodeList.Copy

    Exit Function

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "List", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Function

  ''' <summary>
  ''' As the default property, objNodes(node) gives a Boolean that is True when the node is in the
  ''' list.
  ''' </summary>
  Default Public ReadOnly Property Contains(ByVal Node As GmpNode) As Boolean
    Get
      On Error GoTo ErrorHandler

      Contains = mobjNodeList.Contains(Node)

      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Contains(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property

  Public ReadOnly Property Count() As Integer
    Get
      On Error GoTo ErrorHandler

      Count = mobjNodeList.Count

      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property

  Public ReadOnly Property First() As GmpNode
    Get
      On Error GoTo ErrorHandler

      First = mobjNodeList.First

      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "First(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property

  Public ReadOnly Property Last() As GmpNode
    Get
      On Error GoTo ErrorHandler

      Last = mobjNodeList.Last

      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Last(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property

  ''' <summary>
  ''' Succ, Pred, CyclicSucc and CyclicPred pass the node unchanged to the matching GmpNodeList
  ''' member. Their behaviour at the ends of the list, and for a node not in the list, is decided
  ''' there.
  ''' </summary>
  Public ReadOnly Property Succ(ByVal Node As GmpNode) As GmpNode
    Get
      On Error GoTo ErrorHandler

      Succ = mobjNodeList.Succ(Node)

      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Succ(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property

  Public ReadOnly Property Pred(ByVal Node As GmpNode) As GmpNode
    Get
      On Error GoTo ErrorHandler

      Pred = mobjNodeList.Pred(Node)

      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Pred(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property

  Public ReadOnly Property CyclicSucc(ByVal Node As GmpNode) As GmpNode
    Get
      On Error GoTo ErrorHandler

      CyclicSucc = mobjNodeList.CyclicSucc(Node)

      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicSucc(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property

  Public ReadOnly Property CyclicPred(ByVal Node As GmpNode) As GmpNode
    Get
      On Error GoTo ErrorHandler

      CyclicPred = mobjNodeList.CyclicPred(Node)

      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CyclicPred(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property
End Class

''' <summary>
''' Last-in-first-out stack: Push appends, and Pop and Top read the item at index Count. For
''' example, after pushing A, B and C, Pop returns C, then Top returns B and Count is 2.
''' </summary>
Public Class GmpNodeStack

  Const strCOMPONENT_NAME As String = "GmpNodeStack"

  Private mobjStack As Collection

  Public ReadOnly Property Count() As Integer
    Get
      On Error GoTo ErrorHandler

      Count = mobjStack.Count

      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property

  Private Sub Class_Initialize_Renamed()
    On Error GoTo ErrorHandler

    mobjStack = New Collection

    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Sub

  Public Sub New()
    MyBase.New()
    Class_Initialize_Renamed()
  End Sub

  ''' <summary>
  ''' Empties and releases the Collection. As in the queue, its handler displays the error instead
  ''' of re-raising it.
  ''' </summary>
  Private Sub Class_Terminate_Renamed()
    On Error GoTo ErrorHandler

    Clear()
    mobjStack = Nothing

    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
    TheErrorManager.DisplaySavedErrAsException()
  End Sub

  Public Sub Clear()
    On Error GoTo ErrorHandler

    ' The Nothing check allows Clear after release; removing index 1 repeatedly empties the
    ' Collection whatever its size.
    If mobjStack Is Nothing = False Then
      Do While mobjStack.Count > 0
        mobjStack.Remove(1)
      Loop
    End If

    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Clear", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Sub

  Public Sub Push(ByRef Node As GmpNode)
    On Error GoTo ErrorHandler

    mobjStack.Add(Node)

    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Push", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Sub

  ''' <summary>
  ''' Reads Count once into lngIndex so that the same position is read and then removed. An empty
  ''' stack gives 0 and returns Nothing.
  ''' </summary>
  Public Function Pop() As GmpNode
    On Error GoTo ErrorHandler

    Dim lngIndex As Integer
    Pop = Nothing
    lngIndex = mobjStack.Count
    If lngIndex > 0 Then
      Pop = mobjStack.Item(lngIndex)
      mobjStack.Remove(lngIndex)
    End If

    Exit Function

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Pop", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Function

  ''' <summary>
  ''' Peeks at the most recently pushed node without removing it; returns Nothing when the stack is
  ''' empty.
  ''' </summary>
  Public Function Top() As GmpNode
    On Error GoTo ErrorHandler

    Dim lngIndex As Integer

    Top = Nothing
    lngIndex = mobjStack.Count
    If lngIndex > 0 Then
      Top = mobjStack.Item(lngIndex)
    End If

    Exit Function

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Top", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Function

End Class

''' <summary>
''' Holds a tree node, its graph, two reference edges, and arrays that map this graph's nodes and
''' edges back to their originals by Index. Initialise stores only the tree node and resets the
''' graph and both reference edges to Nothing.
''' </summary>
Public Class GmpPertinentGraph

  Const strCOMPONENT_NAME As String = "GmpPertinentGraph"

  Private mobjTreeNode As GmpNode
  Private mobjGraph As GmpGraph
  Private mobjReferenceEdge As GmpEdge
  Private mobjSkeletonReferenceEdge As GmpEdge
  ''' <summary>
  ''' Both arrays are indexed by the Index of a node or edge in this graph. A lookup whose index is
  ''' out of bounds, or made before the array is sized, raises through the property's handler.
  ''' </summary>
  Private mobjOriginalNode() As GmpNode
  Private mobjOriginalEdge() As GmpEdge

  Public ReadOnly Property TreeNode() As GmpNode
    Get
      On Error GoTo ErrorHandler

      TreeNode = mobjTreeNode

      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TreeNode(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property

  Public ReadOnly Property Graph() As GmpGraph
    Get
      On Error GoTo ErrorHandler

      Graph = mobjGraph

      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Graph(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property

  Public ReadOnly Property ReferenceEdge() As GmpEdge
    Get
      On Error GoTo ErrorHandler

      ReferenceEdge = mobjReferenceEdge

      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ReferenceEdge(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property

  Public ReadOnly Property SkeletonReferenceEdge() As GmpEdge
    Get
      On Error GoTo ErrorHandler

      SkeletonReferenceEdge = mobjSkeletonReferenceEdge

      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SkeletonReferenceEdge(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property

  ''' <summary>
  ''' As the default property, pg(node) returns mobjOriginalNode(node.Index). Because the lookup
  ''' goes by position, the node must be numbered by this graph, or another node's original is
  ''' returned.
  ''' </summary>
  Default Public ReadOnly Property OriginalNode(ByVal Node As GmpNode) As GmpNode
    Get
      On Error GoTo ErrorHandler

      OriginalNode = mobjOriginalNode(Node.Index)

      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OriginalNode(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property

  ''' <summary>
  ''' Works the same way as OriginalNode, indexing mobjOriginalEdge by Edge.Index.
  ''' </summary>
  Public ReadOnly Property OriginalEdge(ByVal Edge As GmpEdge) As GmpEdge
    Get
      On Error GoTo ErrorHandler

      OriginalEdge = mobjOriginalEdge(Edge.Index)

      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "OriginalEdge(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property

  Private Sub Class_Initialize_Renamed()
    On Error GoTo ErrorHandler

    mobjTreeNode = Nothing
    mobjGraph = Nothing
    mobjReferenceEdge = Nothing
    mobjSkeletonReferenceEdge = Nothing

    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Sub

  Public Sub New()
    MyBase.New()
    Class_Initialize_Renamed()
  End Sub

  Private Sub Class_Terminate_Renamed()
    On Error GoTo ErrorHandler

    mobjTreeNode = Nothing
    mobjGraph = Nothing
    mobjReferenceEdge = Nothing
    mobjSkeletonReferenceEdge = Nothing

    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
    TheErrorManager.DisplaySavedErrAsException()
  End Sub

  ''' <summary>
  ''' Friend restricts callers to this assembly. The graph and both reference edges are cleared so
  ''' that an object that is initialised again keeps no data from a previous tree node.
  ''' </summary>
  Friend Sub Initialise(ByRef objSPQRTree As GmpSPQRTree, ByRef objTreeNode As GmpNode)
    On Error GoTo ErrorHandler


    mobjTreeNode = objTreeNode

    mobjGraph = Nothing
    mobjReferenceEdge = Nothing
    mobjSkeletonReferenceEdge = Nothing

    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Sub

End Class

''' <summary>
''' Coordinates plus a string key that is fixed for each instance's lifetime. Two points with equal
''' coordinates still have different keys.
''' </summary>
Public Class GmpPoint
  Const strCOMPONENT_NAME As String = "GmpPoint"

  Private mdblX As Double
  Private mdblY As Double
  Private mstrKey As String

  Public Property x() As Double
    Get
      On Error GoTo ErrorHandler

      x = mdblX

      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "X(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
    Set(ByVal Value As Double)
      On Error GoTo ErrorHandler

      mdblX = Value

      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "X(Let)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Set
  End Property

  Public Property y() As Double
    Get
      On Error GoTo ErrorHandler

      y = mdblY

      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Y(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
    Set(ByVal Value As Double)
      On Error GoTo ErrorHandler

      mdblY = Value

      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Y(Let)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Set
  End Property

  Public ReadOnly Property Key() As String
    Get
      On Error GoTo ErrorHandler

      Key = mstrKey

      Exit Property

ErrorHandler:
      TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Key(Get)", False)
      TheErrorManager.ReRaiseSavedErr(False)
    End Get
  End Property

  ''' <summary>
  ''' Compares x and y by exact Double equality and ignores Key, so (1.0, 2.0) equals (1.0, 2.0),
  ''' but a point off by rounding does not. And evaluates both comparisons. There is no error
  ''' handler, so a Nothing argument fails straight to the caller.
  ''' </summary>
  Default Public ReadOnly Property Equals_Renamed(ByVal Point As GmpPoint) As Boolean
    Get
      Equals_Renamed = ((x = Point.x) And (y = Point.y))
    End Get
  End Property

  Private Sub Class_Initialize_Renamed()
    On Error GoTo ErrorHandler

    ' A new GUID string per instance makes keys distinct; Key has no setter, so this assignment is
    ' the only one.
    mstrKey = System.Guid.NewGuid.ToString

    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
    TheErrorManager.ReRaiseSavedErr(False)
  End Sub

  Public Sub New()
    MyBase.New()
    Class_Initialize_Renamed()
  End Sub

  ''' <summary>
  ''' Nothing is released here, and the body has no work before Exit Sub.
  ''' </summary>
  Private Sub Class_Terminate_Renamed()
    On Error GoTo ErrorHandler


    Exit Sub

ErrorHandler:
    TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
    TheErrorManager.DisplaySavedErrAsException()
  End Sub

End Class

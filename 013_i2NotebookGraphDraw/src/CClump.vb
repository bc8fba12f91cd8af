Option Strict Off
Option Explicit On

Friend Class CClump

    '====================================
    'Description:
    'This class encapsulates a cluster point or clump in 2-D Cartesian
    'coordinates. A clump is created for each leaf node of the graph
    'by the Constructor. Clumps are then successively merged to form a
    'binary tree until only a single (root) clump remains.
    '
    'Notes:
    'See the description preceeding class clsClumpTree for more notes
    '
    '[Internal design]
    '
    '
    'Main class methods:
    '
    '   Class_Terminate()    Called when class instance destroyed
    '
    ' Initialisation
    '   InitialiseLeaf()     Initialise leaf clump
    ' InitialiseNonLeaf()    Initialise non-leaf clump
    '
    '   Destroy()            Must be called to clean up before terminate
    '
    ' ComputeRepulsiveForces()   Computes the repulsive forces for all leaf nodes
    '
    '
    ' Debugging:
    '
    '  PrintToFile()         Prints clump tree to file
    '
    '====================================

    Private Const strCOMPONENT_NAME As String = "CClump"

    '------------------------------------------------------------
    ' The following are member variables in strict alphabetical
    ' order (case-insensitive). Please keep in this order
    '------------------------------------------------------------

    '
    'This contains the integer id number which identifies the clump.
    'This member is once set when the clump is initialised and is not
    'subsequently changed. It must be unique for each instance of
    'the clump class.
    '
    Private mlngId As Integer
    '
    'This array contains the x, y position of the this clump's centre of
    'charge. Unlike the gmpPosition method or the mdblPosition array in
    'the Node class, sub 0 is not used.
    '
    Private mdblPosition() As Double
    '
    'This array contains the x, y repulsive forces developed from the
    'center of charge of this clump in the current traversal of the
    'clump set. Again, unlike the Node class, sub 0 is not used.
    '
    Private mdblRepulsion() As Double          'during a single traversal of the clumpset
    '                               'this contains the currently computed
    '                               'repulsive force
    '
    'This member variable contains the number of leaf nodes in the clump.
    '
    Private mlngCount As Integer      ' number of leaf nodes in clump
    '
    'This member variable is set when this clump is created as being
    'half the absolute distance between the center of charge of
    'the left and right subclumps plus the radii of these clumps.
    'If Left and right subclumps are at same location and radii are
    'zero then radius is also zero.
    '
    Private mdblRadius As Double       ' radius to include all leaf nodes
    ''' <summary>
    ''' Set alongside mdblRadius wherever that changes, so the interaction tests can compare squared
    ''' values directly.
    ''' </summary>
    Private mdblRadiusSquared As Double    ' Radius ^ 2 used for speed
    '
    'This member variable is set by the tree search algorithms as the
    'current smallest distance of this element to another element
    '
    Private mdblNearDistSquared As Double   ' squared distance to closet neighbour used by tree building
    '
    'This member variable is set by the tree search algorithms as the
    'closest neighbour to this element.
    '
    Private mobjNearClump As CClump
    '
    'This contains a pointer to the parent clump of the clump.
    'It is set to NOTHING if the clump is the root of the clump tree.
    '
    Private mobjUpClump As CClump      ' pointer to parent clump
    '
    'This contains a pointer to the left subclump of the clump.
    'It is set to NOTHING if the clump is an external leaf node.
    '
    Private mobjLeftClump As CClump    ' pointer to left child clump
    '
    'This contains a pointer to the right subclump of the clump.
    'It is set to NOTHING if the clump is an external leaf node.
    '
    Private mobjRightClump As CClump   ' pointer to right child clump
    '
    'This contains a pointer to the graphpack node associated with
    'this clump which may be used for heuristics. It is set
    'to NOTHING for a non-leaf clump.
    '
    Private mobjLeafNode As GraphPack.GmpNode  ' pointer to related node
    '
    'This member variable is used by the Rearrange method to prevent
    'clumps being rearranged twice in one pass.
    '
    Private mblnTag As Boolean             ' used to carry out propagated operations

    '------------------------------------------------------------
    ' The following are properties and functions shown in the order
    ' they are declared in the CPP file. Please keep in this order
    '------------------------------------------------------------

    'not exposed in CPP
    Default Public Property Position(ByVal i As Integer) As Double
        Get
            ' An index outside 0 to 2 raises an out-of-range error, which is saved and raised
            ' again to the caller.
            On Error GoTo ErrorHandler

            Position = mdblPosition(i)

            Exit Property

ErrorHandler:
            ' Every member follows this pattern: the error is recorded under this component and
            ' member name, then raised again.
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Position(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Double)
            On Error GoTo ErrorHandler

            mdblPosition(i) = Value

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Position(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    'NEW: For COM we cannot use Object references as parameters of properties
    'as COM object properties cannot have object references as parameters
    'this only used by gmp objects so change to this property instead
    Public Property Repulsion(ByVal i As Integer) As Double
        Get
            On Error GoTo ErrorHandler

            Repulsion = mdblRepulsion(i)

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Repulsion(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Double)
            On Error GoTo ErrorHandler

            mdblRepulsion(i) = Value

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Repulsion(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            On Error GoTo ErrorHandler

            Count = mlngCount

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Count(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property Radius() As Double
        Get
            On Error GoTo ErrorHandler

            Radius = mdblRadius

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Radius(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property RadiusSquared() As Double
        Get
            On Error GoTo ErrorHandler

            RadiusSquared = mdblRadiusSquared

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RadiusSquared(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public Property NearDistSquared() As Double
        Get
            On Error GoTo ErrorHandler

            NearDistSquared = mdblNearDistSquared

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NearDistSquared(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Double)
            On Error GoTo ErrorHandler

            mdblNearDistSquared = Value

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NearDistSquared(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public Property NearClump() As CClump
        Get
            On Error GoTo ErrorHandler

            NearClump = mobjNearClump

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NearClump(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As CClump)
            On Error GoTo ErrorHandler

            mobjNearClump = Value

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NearClump(Set)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public Property UpClump() As CClump
        Get
            On Error GoTo ErrorHandler

            UpClump = mobjUpClump

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "UpClump(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As CClump)
            On Error GoTo ErrorHandler

            mobjUpClump = Value

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "UpClump(Set)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public Property LeftClump() As CClump
        Get
            On Error GoTo ErrorHandler

            LeftClump = mobjLeftClump

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LeftClump(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As CClump)
            On Error GoTo ErrorHandler

            mobjLeftClump = Value

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LeftClump(Set)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public Property RightClump() As CClump
        Get
            On Error GoTo ErrorHandler

            RightClump = mobjRightClump

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RightClump(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As CClump)
            On Error GoTo ErrorHandler

            mobjRightClump = Value

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RightClump(Set)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Public ReadOnly Property LeafNode() As GraphPack.GmpNode
        Get
            On Error GoTo ErrorHandler

            LeafNode = mobjLeafNode

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LeafNode(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property LeafCount() As Integer
        Get
            On Error GoTo ErrorHandler
            '
            ' Description:
            ' Returns in total the number of leaf nodes in a clump
            '
            ' Returns:    Number of leaf clumps
            '
            ' early return because pointless following path we already know
            ' produces 1
            If IsLeaf Then
                LeafCount = 1
                Exit Property
            End If

            ' Follows the current links, so unlike Count it is right straight after a Grab. A
            ' non-leaf is expected to have both children set.
            LeafCount = mobjLeftClump.LeafCount + mobjRightClump.LeafCount

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "LeafCount(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property IsRoot() As Boolean
        Get
            On Error GoTo ErrorHandler
            '
            ' Returns True if the clump is the root of the tree
            '
            IsRoot = (mobjUpClump Is Nothing)

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsRoot(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property IsLeaf() As Boolean
        Get
            On Error GoTo ErrorHandler

            ' Leaf status comes from LeafNode, not from the child links.
            IsLeaf = Not (mobjLeafNode Is Nothing)

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsLeaf(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public ReadOnly Property IsNonLeaf() As Boolean
        Get
            On Error GoTo ErrorHandler

            IsNonLeaf = (mobjLeafNode Is Nothing)

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "IsNonLeaf(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
    End Property

    Public Property Tag() As Boolean
        Get
            On Error GoTo ErrorHandler
            '
            ' Description:
            ' Returns the flag of the clump
            '
            Tag = mblnTag

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Tag(Get)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ErrorHandler
            '
            ' Description:
            ' Sets a flag in the speicifed clump
            '
            mblnTag = Value

            Exit Property

ErrorHandler:
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Tag(Let)", False)
            TheErrorManager.ReRaiseSavedErr(False)
        End Set
    End Property

    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrorHandler

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub New()
        MyBase.New()
        ReDim mdblPosition(2)
        ReDim mdblRepulsion(2)
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        On Error GoTo ErrorHandler

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        TheErrorManager.DisplaySavedErrAsException()
    End Sub

    ''' <summary>
    ''' NearDistSquared starts at 0 here. SetPositions raises it before near clumps are searched.
    ''' </summary>
    Public Sub InitialiseLeaf(ByRef objNode As GraphPack.GmpNode, ByRef dblX As Double, ByRef dblY As Double, ByRef lngId As Integer)
        On Error GoTo ErrorHandler

        mlngId = lngId     ' id of leaf clump

        ' Initialise the position, and repulsive forces
        mdblPosition(1) = dblX
        mdblPosition(2) = dblY

        mdblRepulsion(1) = 0
        mdblRepulsion(2) = 0

        ' Count is 1 for a leaf
        mlngCount = 1

        ' radii are all zero for a leaf clump; other member vars
        ' are 0 or NOTHING, as described in the member definitions
        mdblRadius = 0
        mdblRadiusSquared = 0
        mdblNearDistSquared = 0
        mobjNearClump = Nothing
        mobjUpClump = Nothing
        mobjLeftClump = Nothing
        mobjRightClump = Nothing
        mobjLeafNode = objNode
        mblnTag = False

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InitialiseLeaf", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Builds a parent over two existing clumps and links both back to it. Both children must
    ''' already be initialised. Their Counts are at least 1, which keeps the division below away
    ''' from zero.
    ''' </summary>
    Public Sub InitialiseNonLeaf(ByRef objLeftClump As CClump, ByRef objRightClump As CClump, ByRef lngId As Integer)
        On Error GoTo ErrorHandler

        Dim lngLeftCount As Integer
        Dim lngRightCount As Integer
        Dim lngTotalCount As Integer
        Dim dblLeftPos(2) As Double
        Dim dblRightPos(2) As Double
        Dim dblDiff(2) As Double
        Dim dblLeftRadius As Double
        Dim dblRightRadius As Double
        Dim i As Integer

        ' member values computed from arguments before use (and before
        ' set in member vars)
        lngLeftCount = objLeftClump.Count        ' left and and right
        lngRightCount = objRightClump.Count      ' subclump counts
        lngTotalCount = lngLeftCount + lngRightCount
        dblLeftRadius = objLeftClump.Radius   ' get radii of left
        dblRightRadius = objRightClump.Radius ' and right subclumps

        For i = 1 To 2
            dblLeftPos(i) = objLeftClump.Position(i)  ' get positions of
            dblRightPos(i) = objRightClump.Position(i) ' left and right subclumps
            ' diff of positions
            dblDiff(i) = dblLeftPos(i) - dblRightPos(i)
        Next i

        mlngId = lngId           ' id of non-leaf clump

        For i = 1 To 2
            ' Count-weighted centre of charge. Worked example: 3 leaves centred at x = 0 and 1
            ' leaf at x = 4 give x = (3 * 0 + 1 * 4) / 4 = 1.
            mdblPosition(i) = (lngLeftCount * dblLeftPos(i) + lngRightCount * dblRightPos(i)) / lngTotalCount
            mdblRepulsion(i) = 0
        Next i

        'count
        mlngCount = lngTotalCount

        ' radii include radii of both clump
        mdblRadius = (VecAbs(dblDiff) + dblLeftRadius + dblRightRadius) / 2
        mdblRadiusSquared = mdblRadius * mdblRadius

        ' squared distance to closet neighbour as yet unset
        ' and consequently near neighbour clump/node is nothing
        mdblNearDistSquared = 0
        mobjNearClump = Nothing

        ' set up link to left right clumps
        mobjUpClump = Nothing
        mobjLeftClump = objLeftClump
        ' Parent links are kept two-way. Destroy clears them again.
        objLeftClump.UpClump = Me    ' create reverse link as well
        mobjRightClump = objRightClump
        objRightClump.UpClump = Me   ' create reverse link as well

        ' initial tag value
        mblnTag = False

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "InitialiseNonLeaf", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    Public Sub Destroy()
        On Error GoTo ErrorHandler
        '
        ' Destroys (i.e. breaks circular links to enable class release by
        ' VB garbage collector
        '
        ' Because the instances of this class are held in another pool this is called
        ' by the owning pool instead of Class_Terminate
        '
        ' if is non leaf destroy child clumps
        ' this should call destroy recursively for this clump
        If (IsNonLeaf) Then
            ' Recursion only runs downward, so calling this on the root releases the whole tree.
            ' When called on a subtree, its parent still links to it.
            mobjLeftClump.Destroy()
            mobjRightClump.Destroy()
        End If

        mobjNearClump = Nothing
        mobjUpClump = Nothing   ' break circular pointers so that object can be cleaned up
        mobjLeftClump = Nothing
        mobjRightClump = Nothing
        mobjLeafNode = Nothing

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Destroy", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' The first index of dblPosition and dblRepulsion is each leaf's LeafNode.Index, and the
    ''' second is 1 for x and 2 for y. Only clumps at or below this one are updated.
    ''' </summary>
    Public Sub ComputeRepulsiveForces(ByRef dblPosition(,) As Double, ByRef dblRepulsion(,) As Double, ByRef dblAlpha As Double, ByRef dblDeltaSquared As Double, ByRef dblTargetLengthSquared As Double)
        On Error GoTo ErrorHandler

        ' Update the clump tree with the current node positions, evaluate the
        ' repulsive forces, pass them down to the leaf nodes and then
        ' rearrange the tree
        SetPositions(dblPosition)
        ' Order matters. SetPositions zeroes repulsions, resets near distances and clears tags.
        ' ComputeRepulsions then records the near clumps that Rearrange reads. GetRepulsions must
        ' run before Rearrange, because forces held on non-leaf clumps would otherwise be passed
        ' down along changed links.
        ComputeRepulsions(dblAlpha, dblDeltaSquared, dblTargetLengthSquared)
        GetRepulsions(dblRepulsion)
        Rearrange()

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ComputeRepulsiveForces", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Recomputes the tree from the leaves up, using the positions in dblPosition, and resets the
    ''' per-pass state. Count is recomputed for non-leaf clumps because Grab moves subtrees between
    ''' parents. A leaf keeps the Count of 1 set by InitialiseLeaf.
    ''' </summary>
    Friend Sub SetPositions(ByRef dblPosition(,) As Double)
        On Error GoTo ErrorHandler

        Dim lngLeftCount As Integer
        Dim lngRightCount As Integer
        Dim lngTotalCount As Integer
        Dim dblLeftPos(2) As Double
        Dim dblRightPos(2) As Double
        Dim dblDiff(2) As Double
        Dim dblLeftRadius As Double
        Dim dblRightRadius As Double
        Dim i As Integer
        Dim lngIndex As Integer

        If (IsLeaf) Then

            '''The position for the client node and the clump index for the
            '''leaf clump must be the same as the pool is synchronized
            '''Get the index of this clump - must be same as leaf clump index
            '''because the pools are synchronized
            lngIndex = mobjLeafNode.Index
            ' The row is this leaf's LeafNode.Index, and columns 1 and 2 hold x and y.
            mdblPosition(1) = dblPosition(lngIndex, 1)
            mdblPosition(2) = dblPosition(lngIndex, 2)

            ' radii are all zero for a leaf clump
            ' other member vars are 0 or NOTHING, as described
            ' in the member definitions
            mdblRadius = 0
            mdblRadiusSquared = 0

        Else

            ' Children must be updated first, because their counts, positions and radii feed this
            ' clump's values.
            mobjLeftClump.SetPositions(dblPosition)  ' recurse down the tree, calculating left child
            mobjRightClump.SetPositions(dblPosition) ' calculating right child

            ' member values computed from arguments before use (and before
            ' set in member vars)
            lngLeftCount = mobjLeftClump.Count           ' left and and right
            lngRightCount = mobjRightClump.Count         ' subclump counts
            lngTotalCount = lngLeftCount + lngRightCount
            dblLeftRadius = mobjLeftClump.Radius      ' get radii of left
            dblRightRadius = mobjRightClump.Radius    ' and right subclumps

            For i = 1 To 2
                dblLeftPos(i) = mobjLeftClump.Position(i)     ' get positions of
                dblRightPos(i) = mobjRightClump.Position(i)    ' left and right subclumps
                ' diff of positions
                dblDiff(i) = dblLeftPos(i) - dblRightPos(i)
            Next i

            For i = 1 To 2
                mdblPosition(i) = (lngLeftCount * dblLeftPos(i) + lngRightCount * dblRightPos(i)) / lngTotalCount
            Next i

            'count
            mlngCount = lngTotalCount

            ' radii include radii of both clump
            mdblRadius = (VecAbs(dblDiff) + dblLeftRadius + dblRightRadius) / 2
            mdblRadiusSquared = mdblRadius * mdblRadius

        End If

        ' these are required for both leaf and non leaf clumps
        ' but get set here for efficiency
        For i = 1 To 2
            ' ComputeInteractions and GetRepulsions only add to this, so it must start each pass
            ' at zero.
            mdblRepulsion(i) = 0
        Next i

        ' squared distance to closet neighbour as yet unset
        ' and consequently near neighbour clump/node is nothing
        mdblNearDistSquared = 1.0E+80   ' huge number for initial value
        ' Starting this high means the first interaction computed for this clump sets its near
        ' clump.
        mobjNearClump = Nothing

        ' initial tag value
        mblnTag = False

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "SetPositions", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Children are processed before the left-right interaction. That interaction only pairs clumps
    ''' from the left subtree with clumps from the right one, so every pair of leaves is covered
    ''' exactly once, at their lowest common ancestor.
    ''' </summary>
    Friend Sub ComputeRepulsions(ByRef dblAlpha As Double, ByRef dblDeltaSquared As Double, ByRef dblTargetLengthSquared As Double)

        ' Descripton:
        ' This method carries out the evaluation of the center of charge's repulsive forces
        ' on all of the other clumps. For each node, we traverse all of the clumps and evaluate
        ' the repulsive forces. As it is far too expensive to evaluate each node's repulsive
        ' forces on all of the others, we simplify the computations by approximating clusters
        ' of nodes as a single center of charge with a charge equivalent to the sum of the
        ' charges of the nodes.

        On Error GoTo ErrorHandler

        ' Arguments:
        ' [IN]      dblDeltaSquared = 1/(1 + 0.4 / target_length_squared), ranging between 0 and 1.
        ' [IN]      dblAlpha = 0.00025 * ratio_list_count * repulsive_force * 100 / (2). This
        '               parameter must also be multiplied by sqr(leafcount) for large graphs.
        ' [IN]      dblTargetLengthSquared = target_length_squared = (length_list_count * N) /
        '                               ( 240 000 - 800 * repulsive_force)
        '           where N = # of nodes and arcs, and repulsive_force is the value of the setting.
        ' [OUT]     Repulsive force components

        If (IsNonLeaf) Then

            ' request left and right subclumps of this clump to evaluate the
            ' repulsive forces.
            mobjLeftClump.ComputeRepulsions(dblAlpha, dblDeltaSquared, dblTargetLengthSquared)
            mobjRightClump.ComputeRepulsions(dblAlpha, dblDeltaSquared, dblTargetLengthSquared)

            ' Request a recomputation of the interaction between the two clumps: mobjRightClump
            ' exerts a charging force on mobjLeftClump.
            mobjLeftClump.ComputeInteractions(mobjRightClump, dblAlpha, dblDeltaSquared, dblTargetLengthSquared)

        End If 'not leaf

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ComputeRepulsions", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Accumulates the repulsion between this clump and objClump2. Whichever clump is too large for
    ''' the distance between them is split into its children until the pair can be treated as two
    ''' point charges. A leaf has radius zero, and dblComparingDist is positive when dblNorm and
    ''' dblDeltaSquared are. So a leaf never passes either radius test, and its Nothing children are
    ''' never followed. A smaller dblDeltaSquared lowers the comparison value and so splits more
    ''' often, trading speed for accuracy.
    ''' </summary>
    Friend Sub ComputeInteractions(ByRef objClump2 As CClump, ByRef dblAlpha As Double, ByRef dblDeltaSquared As Double, ByRef dblTargetLengthSquared As Double)

        ' Description:
        ' This method is called to evaluate the forces between clump1 (Me) and clump2.
        On Error GoTo ErrorHandler

        Dim objClump1 As CClump
        Dim dblPos1(2) As Double
        Dim dblPos2(2) As Double
        Dim dblDiff(2) As Double
        Dim dblNorm As Double
        Dim dblTempVar As Double
        Dim dblC1 As Double
        Dim dblC2 As Double
        Dim dblComparingDist As Double
        Dim i As Integer

        objClump1 = Me

        For i = 1 To 2
            dblPos1(i) = objClump1.Position(i)
            dblPos2(i) = objClump2.Position(i)
            dblDiff(i) = dblPos1(i) - dblPos2(i)                         'find vector
        Next i

        dblNorm = VecNorm(dblDiff)                               'find norm between point 1 and point 2

        ' Coincident centres would make the division by dblNorm below blow up. The fixed (1, 1)
        ' offset gives a finite force in a fixed direction, and the near-neighbour checks below
        ' see the replaced value.
        If (dblNorm < 1.0E-20) Then

            ' If positions of both clumps are identical, find some arbitrary
            ' positions so that forces will not be infinite
            For i = 1 To 2
                dblDiff(i) = 1
            Next i

            dblNorm = VecNorm(dblDiff)                                  'obtain norm of vector

        End If

        ' Update each clump's record of the closest neighbour
        If (dblNorm < objClump1.NearDistSquared) Then
            ' dblNorm is stored and compared as NearDistSquared. Both sides are updated here
            ' because the recursion keeps clump1 on the left side and clump2 on the right, so this
            ' pair never comes back with the roles swapped.
            objClump1.NearClump = objClump2          'record objClump2 as new near neighbour
            objClump1.NearDistSquared = dblNorm
        End If
        If (dblNorm < objClump2.NearDistSquared) Then
            objClump2.NearClump = objClump1          'record clump1 as the near neighbour (using new norm)
            objClump2.NearDistSquared = dblNorm
        End If

        ' Comparing distance value is modified so parent and children radii
        ' can be compared directly without having to recalculate distance.
        dblComparingDist = dblNorm * dblDeltaSquared

        ' When the parent covers more area with its center of charge than the first and second child
        ' clumps cover with the two centers, the forces between the two interacting centers are
        ' computed (recursive condition is to use the center of charge instead of recursing down
        ' to the children or leaf nodes--thus simplifying the computations needed).

        ' When the children cover more area with their centers of charge than the parent, the
        ' forces on objClump1 from the left and right child of objClump2 are computed by recursion
        ' (because the computations of these forces are more complicated, we must recurse down
        ' using the children of objClump2 to see whether the condition is met again).

        If ((objClump1.RadiusSquared > dblComparingDist) And (objClump1.RadiusSquared > objClump2.RadiusSquared)) Then

            ' Compute interaction between the children of clump1 and clump2
            objClump1.LeftClump.ComputeInteractions(objClump2, dblAlpha, dblDeltaSquared, dblTargetLengthSquared)
            objClump1.RightClump.ComputeInteractions(objClump2, dblAlpha, dblDeltaSquared, dblTargetLengthSquared)

        ElseIf (objClump2.RadiusSquared > dblComparingDist) Then

            ' Compute interaction by recursing for children of clump2 because clump2 more area covered
            ' than by child centers and both centers within sensitivity radius of each center of charge
            objClump1.ComputeInteractions((objClump2.LeftClump), dblAlpha, dblDeltaSquared, dblTargetLengthSquared)
            objClump1.ComputeInteractions((objClump2.RightClump), dblAlpha, dblDeltaSquared, dblTargetLengthSquared)

        Else

            ' Compute "repulsive forces" based on the two charges of the clumps and the charge represented. The
            ' constants used and charges represented by the parents have been calculated such that the forces
            ' exerted currently exactly balance the attraction forces.
            dblTempVar = dblTargetLengthSquared / dblNorm            'repulsive forces are derivatives of sum of charges
            ' Worked example: dblTargetLengthSquared = 1, dblNorm = 4, Count 1 for clump1 and 3
            ' for clump2, dblDiff = (2, 0). Then dblTempVar = 0.25, dblC1 = 0.25 and dblC2 = 0.75.
            ' Clump1 gains (1.5, 0) and clump2 gains (-0.5, 0). Each side's push is scaled by the
            ' other side's count.
            dblC1 = dblTempVar * objClump1.Count      'constant, temp var for C1
            dblC2 = dblTempVar * objClump2.Count      'constant, temp var for C2 = counts * targetLength ^ 2 / (dx * dx + dy * dy)

            For i = 1 To 2
                ' dblDiff points from clump2 to clump1, so adding pushes clump1 away and
                ' subtracting pushes clump2 away. A force landing on a non-leaf clump stays there
                ' until GetRepulsions passes it down to every leaf inside.
                objClump1.Repulsion(i) = objClump1.Repulsion(i) + dblC2 * dblDiff(i)     ' accumulates repulsive force on 1st object
                objClump2.Repulsion(i) = objClump2.Repulsion(i) - dblC1 * dblDiff(i)     ' accumulates repulsive force on 2nd object
            Next i

        End If

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ComputeInteractions", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub


    ''' <summary>
    ''' Pushes each non-leaf clump's accumulated force down the tree. Each leaf's total is written
    ''' into dblRepulsion at its LeafNode.Index. A leaf's result is the sum of the forces on it and
    ''' on all its ancestors.
    ''' </summary>
    Friend Sub GetRepulsions(ByRef dblRepulsion(,) As Double)

        ' Simply summate repulsion vectors
        On Error GoTo ErrorHandler

        Dim lngIndex As Integer        'index for array
        Dim i As Integer         'coordinate being operated on (x or y)

        If (IsLeaf) Then

            ' Find the index position in dblRepulsion to put the repulsive force values
            lngIndex = mobjLeafNode.Index   'leaf nodes, index on same number in graph
            dblRepulsion(lngIndex, 1) = mdblRepulsion(1)      'record repulsion results, updating
            dblRepulsion(lngIndex, 2) = mdblRepulsion(2)

        Else

            ' Summate repulsive force to left child for components x and y
            For i = 1 To 2
                ' The parent's force is added into the child before recursing, so it reaches every
                ' leaf below. This changes the child's stored Repulsion, so this method must run
                ' once per SetPositions.
                mobjLeftClump.Repulsion(i) = mobjLeftClump.Repulsion(i) + mdblRepulsion(i)
            Next i

            ' Recurse down to get the left leaf to repulsive force
            mobjLeftClump.GetRepulsions(dblRepulsion)

            ' Summate repulsive force to right child for components x and y
            For i = 1 To 2
                mobjRightClump.Repulsion(i) = mobjRightClump.Repulsion(i) + mdblRepulsion(i)
            Next i

            ' Recurse down to get the right leaf to repulsive force
            mobjRightClump.GetRepulsions(dblRepulsion)

        End If

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "GetRepulsions", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Walks the tree from the top down, calling Grab on every clump. This clump stays tagged while
    ''' its subtree is walked, so no Grab below it picks this clump as a near clump. The tag is
    ''' cleared afterwards.
    ''' </summary>
    Friend Sub Rearrange()
        On Error GoTo ErrorHandler

        ' Tag current clump
        mblnTag = True

        ' Grab the node in the clump by rearranging links
        ' if appropriate
        Grab()

        If (IsNonLeaf) Then

            ' Recurse down left and right branches of tree
            mobjLeftClump.Rearrange()
            mobjRightClump.Rearrange()

        End If

        ' reset tag in this clump so double axis rearrangements can
        ' be carried out - propagated operation
        mblnTag = False
        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Rearrange", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Relinks the tree so that this clump and its near clump become siblings. UP1 is this clump's
    ''' parent, BELOW1 the near clump, UP2 the near clump's parent, BELOW2 the parent of UP2, and
    ''' base the sibling of BELOW1. Afterwards UP2 sits under UP1 where this clump was, this clump
    ''' sits under UP2 where base was, and base sits under BELOW2 where UP2 was. Count, Position and
    ''' Radius of the moved clumps and their ancestors are not updated here. They stay stale until
    ''' the next SetPositions recomputes them from the leaves up.
    ''' </summary>
    Friend Function Grab() As Boolean

        ' Description
        ' This function is called to operate on a specified clump by rearranging
        ' links to attempt to move coupled clumps that are far apart into
        ' the same trace. If the move is made, True is returned.
        On Error GoTo ErrorHandler

        ' Declare function in algorithmic order
        Dim dblPos() As Double               ' position vectors
        Dim i As Integer

        ' Other variables
        Dim UP1 As CClump                    ' upper and lower clumps
        Dim BELOW1 As CClump                 ' below r1
        Dim base As CClump
        Dim UP2 As CClump
        Dim BELOW2 As CClump
        Dim dblDistance As Double

        ' Algorithm:
        Grab = False                                    'initialise grab to result of false
        ' Redimension position arrays
        ReDim dblPos(2)                            'start algorithm

        '   1. Inspect if current clump desires to be moved closer. If it does and is open for rearrangement
        '   (has an up and near clump), then see if the distance between it and the nearby clump is smaller than
        '   the distance between it and the two far apart clumps. If these conditions are satisfied, the
        '   rearrangement is done.

        ' set up variables
        UP1 = mobjUpClump                            ' clump being compared
        ' The near clump is Nothing before ComputeRepulsions has run and after a Grab has cleared
        ' it, and the root has no parent. Either case returns False.
        BELOW1 = mobjNearClump

        ' Have all necessary links been set up?
        If (UP1 Is Nothing Or BELOW1 Is Nothing) Then Exit Function

        ' Has near clump already been rearranged?
        If (BELOW1.Tag) Then
            ' Rearrange keeps a clump tagged while it walks that clump's subtree, and Grab tags
            ' each UP2 it moves. In either case the near clump is left where it is.
            Exit Function ' condition 10 in dpg, done to prevent crossovers
        End If

        ' Calculate distance between this clump and its up and near clump. Note that we need
        ' calculate only the distance squared to test the rearrangement condition and the
        ' difference between the position vectors is required
        For i = 1 To 2
            dblPos(i) = mdblPosition(i) - UP1.Position(i)
        Next i
        ' dblDistance comes from the same VecNorm whose result ComputeInteractions stores in
        ' NearDistSquared, so the test below compares like with like. The move only goes ahead
        ' when the near clump is closer than this clump's own parent.
        dblDistance = VecNorm(dblPos)

        ' Compare near distance with distance--if dist2 < dist1squared, could be to be moved closer
        If (mdblNearDistSquared < dblDistance) Then

            ' Contine rearrangement because object is not part of a line of clumps but is
            ' further away from its parent than the near clump normally is (condition 2 criterion 1).
            ' This condition ensures that the rearrangement of the links between a clump and its
            ' parent will only be done when the clump is distant from its parent relative to the
            ' closest neighbour of the clump.  Thus, when the object is part of a line going outward
            ' from a center of clustering or local root, its distance to its parent is not larger than
            ' the distance from the clump to its nearest neighbour.

            ' Carry out move. Get grandparent and up clump
            UP2 = BELOW1.UpClump

            ' If UP2 is Nothing, the near clump is the root. If BELOW2 is Nothing, UP2 is the
            ' root. Neither has the two levels above it that the relinking needs.
            If (UP2 Is Nothing) Then Exit Function ' condition 4 in dpg, done in case structure at top of case
            BELOW2 = UP2.UpClump

            If (BELOW2 Is Nothing) Then Exit Function ' Junior clump has no parent

            ' base is the sibling of BELOW1 under UP2
            If (BELOW1 Is UP2.RightClump) Then
                ' base has to be captured now, because its slot under UP2 is overwritten with this
                ' clump further down.
                base = UP2.LeftClump
            Else
                base = UP2.RightClump
            End If

            ' If this clump and the near clump share the same parent there is
            ' nothing to rearrange
            If (mobjUpClump Is BELOW1.UpClump) Then Exit Function

            ' UP2 takes the place of this clump under UP1
            If (mobjUpClump.LeftClump Is Me) Then
                ' This test must run while mobjUpClump still names UP1. mobjUpClump only moves to
                ' UP2 after both of UP1's and UP2's child slots have been rewritten.
                mobjUpClump.LeftClump = UP2
            Else
                mobjUpClump.RightClump = UP2
            End If

            ' Set UP2 to point to UP1.
            UP2.UpClump = mobjUpClump

            ' If BELOW1 is the left (right) child of UP2, make this clump the right (left) child,
            ' and make this clump point to UP2.
            If (Not BELOW1 Is UP2.RightClump) Then
                ' UP2's child slots are still unchanged when the test above reads them, so this
                ' clump lands in the slot base held, never in BELOW1's.
                UP2.RightClump = Me
            Else
                UP2.LeftClump = Me
            End If
            mobjUpClump = UP2

            ' base takes the place of UP2 under BELOW2
            If (UP2 Is BELOW2.RightClump) Then
                ' Only UP2.UpClump has changed so far, not BELOW2's child slots, so this test
                ' still finds where UP2 hung under BELOW2.
                BELOW2.RightClump = base
            Else
                BELOW2.LeftClump = base
            End If
            base.UpClump = BELOW2

            ' Tag up2 so we know it has been moved
            UP2.Tag = True

            ' Nullify all near neighbours (including possible duplicates)
            mobjNearClump = Nothing
            ' UP2 stays tagged until SetPositions clears every tag, so no later Grab in this pass
            ' uses it as a near clump. With these near links cleared, Grab returns False at once
            ' for each clump touched here for the rest of the pass, so links recorded before the
            ' move cannot drive a second move. New near links are only recorded by the next
            ' ComputeRepulsions pass.
            BELOW1.NearClump = Nothing
            UP1.NearClump = Nothing
            UP2.NearClump = Nothing
            BELOW2.NearClump = Nothing
            base.NearClump = Nothing

            ' something was changed
            Grab = True ' obviously here the rearrangement is successful and the clump is moved closer to its closest neighbour.

        End If

        ' exit
        Exit Function

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Grab", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Function

    Public Sub PrintToFile(ByRef strPathName As String)
        On Error GoTo ErrorHandler

        Exit Sub

ErrorHandler:
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "PrintToFile", False)
        TheErrorManager.ReRaiseSavedErr(False)
    End Sub


End Class

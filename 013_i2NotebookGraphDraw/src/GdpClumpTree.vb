' Builds a binary tree of clumps over the nodes of a graph and uses it to supply per-node
' repulsive forces for a layout. Initialise makes one leaf clump per node from the given
' positions, keeps a lookup from node Index to leaf, and pairs the leaves by recursive splitting
' under new parent clumps numbered in creation order. ComputeRepulsions runs the full force pass
' through the top clump only once every RepulsionFrequency calls. On the calls between, it fills
' the output from the values the leaf clumps hold. Initialise must run before ComputeRepulsions,
' and Delta and the target length reach the force pass only as squares.
Option Strict Off
Option Explicit On

Imports i2.Notebook.GraphPack

Public Class GdpClumpTree
    
    ''' <summary>
    ''' Component name passed with every error report raised by this class.
    ''' </summary>
    Private Const strCOMPONENT_NAME As String = "GdpClumpTree"
    
    Private mobjGraph As GmpGraph
    ''' <summary>
    ''' Leaf clump per node, stored at the node's Index so ComputeRepulsions can go from a node
    ''' straight to its leaf.
    ''' </summary>
    Private mobjNodeClumps() As CClump
    Private mobjTopClump As CClump
    ''' <summary>
    ''' Running clump number: leaves take 1 to N in the order the graph enumerates its nodes, and
    ''' parents made by BuildClumpTree continue from N+1.
    ''' </summary>
    Private mlngClumpCount As Integer
    Private mdblTargetLength As Double
    Private mdblTargetLengthSquared As Double
    Private mdblDelta As Double
    Private mdblDeltaSquared As Double
    ''' <summary>
    ''' RepulsionFrequency is how many ComputeRepulsions calls share one full pass;
    ''' mlngRepulsionCount counts down and reaches zero on the call that runs it.
    ''' </summary>
    Private mlngRepulsionFrequency As Integer
    Private mlngRepulsionCount As Integer
    
    
    Public Property Delta() As Double
        Get
            On Error GoTo ErrorHandler
            
            Delta = mdblDelta
            
            Exit Property
            
ErrorHandler: 
            
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Delta(Get)", False)
            
            TheErrorManager.ReRaiseSavedErr(False)
            
        End Get
        Set(ByVal Value As Double)
            On Error GoTo ErrorHandler
            
            mdblDelta = Value
            ' The square is kept in step here because ComputeRepulsions passes only
            ' mdblDeltaSquared to the clump force pass.
            mdblDeltaSquared = mdblDelta * mdblDelta
            
            Exit Property
            
ErrorHandler: 
            
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Delta(Let)", False)
            
            TheErrorManager.ReRaiseSavedErr(False)
            
        End Set
    End Property
    
    
    Public Property RepulsionFrequency() As Integer
        Get
            On Error GoTo ErrorHandler
            
            RepulsionFrequency = mlngRepulsionFrequency
            
            Exit Property
            
ErrorHandler: 
            
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RepulsionFrequency(Get)", False)
            
            TheErrorManager.ReRaiseSavedErr(False)
            
        End Get
        Set(ByVal Value As Integer)
            On Error GoTo ErrorHandler
            
            mlngRepulsionFrequency = Value
            ' Setting the countdown to 1 makes the very next ComputeRepulsions call run a full
            ' pass under the new frequency.
            mlngRepulsionCount = 1
            
            Exit Property
            
ErrorHandler: 
            
            TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RepulsionFrequency(Let)", False)
            
            TheErrorManager.ReRaiseSavedErr(False)
            
        End Set
    End Property
    
    
    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrorHandler
        
        mobjGraph = Nothing
        mobjTopClump = Nothing
        mlngClumpCount = 0
        mdblTargetLength = 0
        mdblTargetLengthSquared = 0
        ' Defaults: Delta 0.3 (squared 0.09) and a full pass on every fourth call, starting with
        ' the first since the countdown begins at 1.
        mdblDelta = 0.3
        mdblDeltaSquared = mdblDelta * mdblDelta
        mlngRepulsionFrequency = 4
        mlngRepulsionCount = 1
        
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
        
        ' The tree exists only after Initialise, which also sets the graph, so the graph test
        ' guards teardown. A graph with no nodes has no tree.
        If Not (mobjGraph Is Nothing) Then
            mobjGraph = Nothing
            mobjNodeClumps = Nothing
            
            If Not (mobjTopClump Is Nothing) Then mobjTopClump.Destroy()
            mobjTopClump = Nothing
        End If
        
        Exit Sub
        
ErrorHandler: 
        
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
        
        ' Errors during teardown are shown rather than re-raised, so releasing the object does not
        ' throw.
        TheErrorManager.DisplaySavedErrAsException()
        
    End Sub
    
    
    ''' <summary>
    ''' dblPosition is read by node Index, with column 1 as x and column 2 as y; TargetLength is
    ''' kept with its square, which is what the force pass receives.
    ''' </summary>
    Public Sub Initialise(ByRef Graph As GmpGraph, ByRef dblPosition(,) As Double, ByRef TargetLength As Double)
        On Error GoTo ErrorHandler
        
        Dim dblX As Double, dblY As Double
        Dim lngNodeIndex As Integer
        Dim lngNNodes As Integer
        Dim objClumpArray() As CClump
        Dim objNode As GmpNode
        Dim objClump As CClump
        
        mobjGraph = Graph
        mdblTargetLength = TargetLength
        mdblTargetLengthSquared = mdblTargetLength * mdblTargetLength
        
        lngNNodes = mobjGraph.NodeCount
        ' Sized by the graph's NodeIndex rather than NodeCount, while the loop below stores into
        ' it at each node's Index.
        ReDim mobjNodeClumps(mobjGraph.NodeIndex)
        
        ' Working list of leaves used from element 1 to NodeCount, element 0 staying empty;
        ' BuildClumpTree works on ranges of it.
        ReDim objClumpArray(lngNNodes)
        mlngClumpCount = 0
        
        For	Each objNode In mobjGraph.Nodes
            mlngClumpCount = mlngClumpCount + 1
            
            lngNodeIndex = objNode.Index
            dblX = dblPosition(lngNodeIndex, 1)
            dblY = dblPosition(lngNodeIndex, 2)
            
            objClump = New CClump
            
            objClump.InitialiseLeaf(objNode, dblX, dblY, mlngClumpCount)
            
            
            mobjNodeClumps(lngNodeIndex) = objClump
            objClumpArray(mlngClumpCount) = objClump
            
        Next objNode
        
        
        If lngNNodes > 0 Then
            ' The whole list is built starting on coordinate 1; with no nodes there is nothing to
            ' build and no top clump.
            mobjTopClump = BuildClumpTree(objClumpArray, 1, lngNNodes, 0, 1)
        Else
            mobjTopClump = Nothing
        End If
        
        ' Only the temporary list is released; the leaves stay reachable through mobjNodeClumps
        ' and the tree.
        Erase objClumpArray
        
        Exit Sub
        
ErrorHandler: 
        
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise", False)
        
        TheErrorManager.ReRaiseSavedErr(False)
        
    End Sub
    
    
    
    ''' <summary>
    ''' Returns the root of a subtree over elements lngFirstIndex to lngLastIndex: one element is
    ''' returned as is, two become children of a new parent, and three or more are split near the
    ''' middle with both halves built on the other coordinate. A range of n leaves yields n - 1 new
    ''' parents, so N nodes end with 2N - 1 clumps.
    ''' </summary>
    Private Function BuildClumpTree(ByRef objClumpArray() As CClump, ByRef lngFirstIndex As Integer, ByRef lngLastIndex As Integer, ByRef lngClumpLevel As Integer, ByRef lngSortCoord As Integer) As CClump
        On Error GoTo ErrorHandler
        
        Dim objClumpLeft As CClump
        Dim objClumpRight As CClump
        Dim objClumpTop As CClump
        Dim lngNElements As Integer
        Dim lngSortCoord2 As Integer
        Dim lngSplit As Integer
        
        lngNElements = lngLastIndex - lngFirstIndex + 1
        
        ' SortClumpArray receives the range start, its length and the coordinate index (1 or 2)
        ' before any case is chosen.
        SortClumpArray(objClumpArray, lngFirstIndex, lngNElements, lngSortCoord)
        
        If lngNElements = 1 Then
            objClumpTop = objClumpArray(lngFirstIndex)
        Else
            If lngNElements = 2 Then
                objClumpLeft = objClumpArray(lngFirstIndex)
                objClumpRight = objClumpArray(lngLastIndex)
                
                objClumpTop = New CClump
                
                mlngClumpCount = mlngClumpCount + 1
                
                objClumpTop.InitialiseNonLeaf(objClumpLeft, objClumpRight, mlngClumpCount)
                
                
            Else
                ' Alternates the coordinate: 1 gives 2 and 2 gives 1, so successive levels split
                ' on x and y in turn.
                lngSortCoord2 = (lngSortCoord Mod 2) + 1
                
                ' The division is floating point and the Integer assignment rounds half to even: 1
                ' to 4 gives 2.5, rounded to 2, so halves 1..2 and 3..4; 2 to 5 gives 3.5, rounded
                ' to 4, so halves 2..4 and 5..5. With three or more elements each half gets at
                ' least one.
                lngSplit = lngFirstIndex + lngLastIndex
                lngSplit = lngSplit / 2
                objClumpLeft = BuildClumpTree(objClumpArray, lngFirstIndex, lngSplit, lngClumpLevel + 1, lngSortCoord2)
                objClumpRight = BuildClumpTree(objClumpArray, lngSplit + 1, lngLastIndex, lngClumpLevel + 1, lngSortCoord2)
                objClumpTop = New CClump
                ' The parent is numbered after both subtrees, so every clump's number is higher
                ' than its children's.
                mlngClumpCount = mlngClumpCount + 1
                
                objClumpTop.InitialiseNonLeaf(objClumpLeft, objClumpRight, mlngClumpCount)
                
                
            End If
            
            
        End If
        
        BuildClumpTree = objClumpTop
        
        Exit Function
        
ErrorHandler: 
        
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BuildClumpTree", False)
        
        TheErrorManager.ReRaiseSavedErr(False)
        
    End Function
    
    
    ''' <summary>
    ''' Countdown trace with the default frequency 4: the count starts at 1, so calls 1, 5, 9 run
    ''' the full pass and calls 2 to 4, 6 to 8 copy each leaf's Repulsion into dblRepulsion. A
    ''' frequency of zero or below leaves the countdown at or under zero after the first full pass,
    ''' so later calls only copy.
    ''' </summary>
    Public Sub ComputeRepulsions(ByRef dblPosition(,) As Double, ByRef dblRepulsion(,) As Double, ByRef dblAlpha As Double)
        On Error GoTo ErrorHandler
        
        Dim lngNodeIndex As Integer
        Dim objClump As CClump
        Dim objNode As GmpNode
        
        mlngRepulsionCount = mlngRepulsionCount - 1
        
        If mlngRepulsionCount = 0 Then
            ' With an empty graph there is no top clump, so a full pass writes nothing, yet the
            ' countdown is still reset.
            If Not (mobjTopClump Is Nothing) Then mobjTopClump.ComputeRepulsiveForces(dblPosition, dblRepulsion, dblAlpha, mdblDeltaSquared, mdblTargetLengthSquared)
            
            mlngRepulsionCount = mlngRepulsionFrequency
        Else
            
            ' Relies on Initialise having set mobjGraph and a leaf for every node Index; both
            ' columns of each node's dblRepulsion row are overwritten.
            For	Each objNode In mobjGraph.Nodes
                lngNodeIndex = objNode.Index
                objClump = mobjNodeClumps(lngNodeIndex)
                dblRepulsion(lngNodeIndex, 1) = objClump.Repulsion(1)
                dblRepulsion(lngNodeIndex, 2) = objClump.Repulsion(2)
            Next objNode
            
        End If
        
        Exit Sub
        
ErrorHandler: 
        
        TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ComputeRepulsions", False)
        
        TheErrorManager.ReRaiseSavedErr(False)
        
    End Sub
    
    
    
    
End Class

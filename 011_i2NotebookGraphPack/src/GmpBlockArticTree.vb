' Builds and holds the block-and-articulation tree of a GmpGraph. Initialise runs
' BiConnectedComponents to give each edge a numbered block and to list the cut nodes. It wraps
' both in GmpBlock and GmpArtic objects that point to each other, and fills the node, edge and
' articulation lookup maps. FindCentralBlock then picks a root block near the middle of the tree,
' and CalculateBeyonds orients the tree from that root, setting parent links and counting the
' nodes beyond each articulation; setting RootBlock repeats that orientation. Every member records
' its errors through TheErrorManager under its own name and re-raises them.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Public Class GmpBlockArticTree
    
    ''' <summary>
    ''' Name passed to TheErrorManager so that saved errors show which class raised them.
    ''' </summary>
    Const strCOMPONENT_NAME As String = "GmpBlockArticTree"
    ''' <summary>
    ''' GUID string made once in the constructor, so each instance has its own key.
    ''' </summary>
    Private mstrKey As String
    
    'Graph object
    Dim mobjGraph As GmpGraph
    
    'Properties to add throughout processing
    Private mvarTreeProp As Object
    ''' <summary>
    ''' Stays Nothing until Initialise runs, and also when the graph yields no blocks.
    ''' </summary>
    Private mobjRootBlock As GmpBlock
    
    ''' <summary>
    ''' mobjBlocks wraps the same mobjBlockList, and mobjBlockMap holds caller values per block.
    ''' </summary>
    Private mobjBlocks As GmpBlocks
    Private mobjBlockList As GmpBlockList
    Private mobjBlockMap As GmpBlockMap
    
    ''' <summary>
    ''' Same arrangement as the three block fields, applied to articulations.
    ''' </summary>
    Private mobjArtics As GmpArtics
    Private mobjArticList As GmpArticList
    Private mobjArticMap As GmpArticMap
    
    'A map pointing Node -> Artic (only for articulation nodes)
    Private mobjNodeArtic As GmpNodeMap
    
    'A map pointing Node -> Block
    Private mobjNodeBlock As GmpNodeMap
    
    'A map pointing edge -> Block
    Private mobjEdgeBlock As GmpEdgeMap
    
    Public ReadOnly Property Key() As String
        Get
            ' On an error the handler saves it with this component and member name, then re-raises
            ' it to the caller; every member below follows this pattern.
            On Error GoTo ErrLabel
            
            Key = mstrKey
            Exit Property
        
ErrLabel: 
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Key(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property
    
    Public ReadOnly Property Graph() As GmpGraph
        Get
            On Error GoTo ErrLabel
            
            Graph = mobjGraph
            Exit Property
        
ErrLabel: 
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Graph(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property
    
    ''' <summary>
    ''' Holds one caller-defined value for the whole tree; nothing in this class reads it.
    ''' </summary>
    Public Property TreeProp() As Object
        Get
            On Error GoTo ErrLabel
            
            If IsReference(mvarTreeProp) Then
                TreeProp = mvarTreeProp
            Else
                TreeProp = mvarTreeProp
            End If
            Exit Property
        
ErrLabel: 
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TreeProp(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
        Set(ByVal Value As Object)
            On Error GoTo ErrLabel
            
            mvarTreeProp = Value
            Exit Property
        
ErrLabel: 
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TreeProp(Set)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Set
    End Property
    
    Public ReadOnly Property Blocks() As GmpBlocks
        Get
            On Error GoTo ErrLabel
            
            Blocks = mobjBlocks
            Exit Property
        
ErrLabel: 
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Blocks(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property
    
    Public ReadOnly Property BlockCount() As Integer
        Get
            On Error GoTo ErrLabel
            
            ' Counts every block made in Initialise, including those given to isolated nodes; it
            ' is 0 before Initialise.
            BlockCount = mobjBlockList.Count
            Exit Property
        
ErrLabel: 
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BlockCount(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property
    
    Public Property RootBlock() As GmpBlock
        Get
            On Error GoTo ErrLabel
            
            RootBlock = mobjRootBlock
            Exit Property
        
ErrLabel: 
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RootBlock(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
        Set(ByVal Value As GmpBlock)
            On Error GoTo ErrLabel
            
            ' Only a different block starts the work: CalculateBeyonds re-runs from it, so
            ' ParentArtic, ParentBlock and BeyondCount all face away from the new root.
            If ((Value Is mobjRootBlock) = False) Then
                mobjRootBlock = Value
                Call CalculateBeyonds(mobjRootBlock, Nothing)
            End If
            
            Exit Property
        
ErrLabel: 
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "RootBlock(Set)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Set
    End Property
    
    ''' <summary>
    ''' For a node inside one block this returns that block, and for an isolated node its own block.
    ''' For an articulation node it returns the first block in that articulation's Blocks list, as
    ''' set at the end of Initialise.
    ''' </summary>
    Default Public ReadOnly Property NodeBlock(ByVal Node As GmpNode) As GmpBlock
        Get
            On Error GoTo ErrLabel
            
            NodeBlock = mobjNodeBlock.Item(Node)
            Exit Property
        
ErrLabel: 
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeBlock(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property
    
    Public ReadOnly Property EdgeBlock(ByVal Edge As GmpEdge) As GmpBlock
        Get
            On Error GoTo ErrLabel
            
            EdgeBlock = mobjEdgeBlock.Item(Edge)
            Exit Property
        
ErrLabel: 
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "EdgeBlock(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property
    
    ''' <summary>
    ''' Caller values for each block, kept in mobjBlockMap and keyed by the block object.
    ''' </summary>
    Public Property BlockProp(ByVal Block As GmpBlock) As Object
        Get
            On Error GoTo ErrLabel
            
            If mobjBlockMap.ObjectValues Then
                BlockProp = mobjBlockMap.Item(Block)
            Else
                BlockProp = mobjBlockMap.Item(Block)
            End If
            Exit Property
        
ErrLabel: 
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BlockProp(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
        Set(ByVal Value As Object)
            On Error GoTo ErrLabel
            
            mobjBlockMap.Item(Block) = Value
            Exit Property
        
ErrLabel: 
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "BlockProp(Set)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Set
    End Property
    
    Public ReadOnly Property Artics() As GmpArtics
        Get
            On Error GoTo ErrLabel
            
            Artics = mobjArtics
            Exit Property
        
ErrLabel: 
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Artics(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property
    
    Public ReadOnly Property ArticCount() As Integer
        Get
            On Error GoTo ErrLabel
            
            ' Equals the number of articulation nodes that BiConnectedComponents reported.
            ArticCount = mobjArticList.Count
            Exit Property
        
ErrLabel: 
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ArticCount(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property
    
    'Note that this function only works for articulation nodes:
    Public ReadOnly Property NodeArtic(ByVal Node As GmpNode) As GmpArtic
        Get
            On Error GoTo ErrLabel
            
            ' Initialise tests the result with Is Nothing, so non-articulation nodes are expected
            ' to read back as Nothing from the map seeded by InitGraph with a Nothing default.
            NodeArtic = mobjNodeArtic.Item(Node)
            Exit Property
        
ErrLabel: 
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "NodeArtic(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
    End Property
    
    Public Property ArticProp(ByVal Artic As GmpArtic) As Object
        Get
            On Error GoTo ErrLabel
            
            If mobjArticMap.ObjectValues Then
                ArticProp = mobjArticMap.Item(Artic)
            Else
                ArticProp = mobjArticMap.Item(Artic)
            End If
            Exit Property
        
ErrLabel: 
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ArticProp(Get)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Get
        Set(ByVal Value As Object)
            On Error GoTo ErrLabel
            
            mobjArticMap.Item(Artic) = Value
            Exit Property
        
ErrLabel: 
            Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "ArticProp(Set)")
            Call TheErrorManager.ReRaiseSavedErr()
        End Set
    End Property
    
    
    
    'UPGRADE_NOTE: Class_Initialize was upgraded to Class_Initialize_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Private Sub Class_Initialize_Renamed()
        On Error GoTo ErrLabel
        
        mstrKey = System.Guid.NewGuid.ToString()
        
        mobjGraph = Nothing
        
        mobjRootBlock = Nothing
        
        ' The list is made before the wrapper so that Blocks exposes the very items held in
        ' mobjBlockList.
        mobjBlockList = New GmpBlockList
        
        mobjBlocks = New GmpBlocks
        Call mobjBlocks.Initialise(mobjBlockList)
        
        mobjBlockMap = New GmpBlockMap
        
        mobjArticList = New GmpArticList
        
        mobjArtics = New GmpArtics
        Call mobjArtics.Initialise(mobjArticList)
        
        mobjArticMap = New GmpArticMap
        
        mobjNodeArtic = New GmpNodeMap
        
        mobjNodeBlock = New GmpNodeMap
        
        mobjEdgeBlock = New GmpEdgeMap
        
        Exit Sub
        
ErrLabel: 
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Class_Initialize")
        Call TheErrorManager.ReRaiseSavedErr()
        
    End Sub
    ''' <summary>
    ''' Only makes the empty containers; the tree exists once Initialise has run.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Call Class_Initialize_Renamed()
    End Sub
    
    
    
    ' No finalizer runs TearDown: it broke the reference cycles between blocks and articulations,
    ' which the garbage collector frees by itself, and at finalization the lists and their items
    ' may already be finalized.
    
    Public Sub Initialise(ByRef Graph As GmpGraph)
        
        On Error GoTo ErrLabel
        
        Dim objBlock As GmpBlock
        Dim vntBlockArray() As GmpBlock
        Dim objEdge As GmpEdge
        Dim objEdgeBlockMap As GmpEdgeMap
        Dim objArtic As GmpArtic
        Dim lngBlockCount As Integer
        Dim lngBlockIndex As Integer
        Dim lngArticInnerIndex As Integer
        Dim objNode As GmpNode
        Dim vntArticNodesList As GmpNodeList
        
        ' Nothing here clears the lists or maps first, so an instance takes one Initialise call; a
        ' second call would append a further set of blocks and articulations.
        mobjGraph = Graph
        
        objEdgeBlockMap = New GmpEdgeMap
        
        'Find articulation nodes
        vntArticNodesList = New GmpNodeList
        ' Fills objEdgeBlockMap with a block number for each edge and vntArticNodesList with the
        ' cut nodes, and returns the block count. The numbers are used directly as vntBlockArray
        ' indices below, so they must fall in 1 to lngBlockCount.
        lngBlockCount = BiConnectedComponents(mobjGraph, objEdgeBlockMap, vntArticNodesList)
        
        '!!! Use 'Articulation Nodes' list to define articulation array
        lngBlockIndex = 0
        'UPGRADE_WARNING: Couldn't resolve default property of object vntArticNodesList.GetEnumerator. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        mobjNodeArtic.InitGraph(mobjGraph, Nothing)
        ' Articulations are numbered 1, 2, ... in list order. lngBlockIndex is only a counter
        ' here, and the block loop reuses it as its loop variable.
        For Each objNode In vntArticNodesList
            objArtic = New GmpArtic
            lngBlockIndex = lngBlockIndex + 1
            Call objArtic.Initialise(objNode, lngBlockIndex)
            mobjNodeArtic.Item(objNode) = objArtic
            Call mobjArticList.InsertLast(objArtic)
        Next objNode
        
        'Set up array
        ReDim vntBlockArray(lngBlockCount)
        ' ReDim gives slots 0 to lngBlockCount; slot 0 stays empty so that block numbers and array
        ' indices match.
        For lngBlockIndex = 1 To lngBlockCount
            vntBlockArray(lngBlockIndex) = New GmpBlock
            Call vntBlockArray(lngBlockIndex).Initialise(mobjGraph, lngBlockIndex)
            Call mobjBlockList.InsertLast(vntBlockArray(lngBlockIndex))
        Next lngBlockIndex
        
        'Set up parent block pointers on articulation nodes and nodes on block lists
        'UPGRADE_WARNING: Couldn't resolve default property of object mobjGraph.Edges.GetEnumerator. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        For Each objEdge In mobjGraph.Edges
            objBlock = vntBlockArray(objEdgeBlockMap.Item(objEdge))
            Call objBlock.AddEdge(objEdge)
            mobjEdgeBlock.Item(objEdge) = objBlock
            
            ' The node-to-block entry is rewritten on every edge. All edges of a non-articulation
            ' node lie in one block, so the writes agree; an articulation node keeps whichever
            ' block came last, and the artic loop below corrects it.
            objNode = objEdge.Source
            Call objBlock.AddNode(objNode)
            mobjNodeBlock.Item(objNode) = objBlock
            objArtic = NodeArtic(objNode)
            ' Only articulation endpoints get two-way links; an articulation with several edges in
            ' one block reaches AddArtic and AddBlock once per such edge.
            If (objArtic Is Nothing) = False Then
                Call objBlock.AddArtic(objArtic)
                Call objArtic.AddBlock(objBlock)
            End If
            
            objNode = objEdge.Target
            Call objBlock.AddNode(objNode)
            mobjNodeBlock.Item(objNode) = objBlock
            objArtic = NodeArtic(objNode)
            If (objArtic Is Nothing) = False Then
                Call objBlock.AddArtic(objArtic)
                Call objArtic.AddBlock(objBlock)
            End If
        Next objEdge
        
        'Orphan nodes
        lngArticInnerIndex = lngBlockCount
        'UPGRADE_WARNING: Couldn't resolve default property of object mobjGraph.Nodes.GetEnumerator. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        For Each objNode In mobjGraph.Nodes
            ' Each isolated node gets a block counted down from the highest number: with
            ' lngBlockCount 5, two isolated nodes take blocks 5 and 4. This relies on the returned
            ' count covering these nodes and on those top numbers having no edges.
            If objNode.UEdges.Count = 0 Then
                objBlock = vntBlockArray(lngArticInnerIndex)
                Call objBlock.AddNode(objNode)
                mobjNodeBlock.Item(objNode) = objBlock
                lngArticInnerIndex = lngArticInnerIndex - 1
            End If
        Next objNode
        
        'Set up map pointing Articulation Nodes -> Blocks containing them
        'UPGRADE_WARNING: Couldn't resolve default property of object mobjArticList.GetEnumerator. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        For Each objArtic In mobjArticList
            objNode = objArtic.Node
            ' Points each articulation node at the first block in its list, replacing the
            ' last-edge block from the edge loop.
            objBlock = objArtic.Blocks.First
            mobjNodeBlock.Item(objNode) = objBlock
        Next objArtic
        
        'Set up 'Central' Block
        Call FindCentralBlock()
        Exit Sub
    
ErrLabel: 
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "Initialise")
        Call TheErrorManager.ReRaiseSavedErr()
    End Sub
    
    ''' <summary>
    ''' Drops the graph and lookup maps, tears down every block and articulation, then clears their
    ''' lists. Afterwards counts and lookups raise errors instead of returning data.
    ''' </summary>
    Private Sub TearDown()
        
        On Error GoTo ErrLabel
        
        Dim objBlock As GmpBlock
        Dim objArtic As GmpArtic
        
        mobjGraph = Nothing
        
        mobjRootBlock = Nothing
        
        mobjNodeArtic = Nothing
        mobjNodeBlock = Nothing
        mobjEdgeBlock = Nothing
        
        mobjBlocks = Nothing
        
        Call mobjBlockMap.Clear()
        mobjBlockMap = Nothing
        
        'UPGRADE_WARNING: Couldn't resolve default property of object mobjBlockList.GetEnumerator. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        For Each objBlock In mobjBlockList
            ' Blocks are torn down before the list is cleared, because the list is the only path
            ' to them here.
            Call objBlock.TearDown()
        Next objBlock
        Call mobjBlockList.Clear()
        mobjBlockList = Nothing
        
        mobjArtics = Nothing
        
        Call mobjArticMap.Clear()
        mobjArticMap = Nothing
        
        'UPGRADE_WARNING: Couldn't resolve default property of object mobjArticList.GetEnumerator. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        For Each objArtic In mobjArticList
            Call objArtic.TearDown()
        Next objArtic
        Call mobjArticList.Clear()
        mobjArticList = Nothing
        
        Exit Sub
        
ErrLabel: 
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "TearDown")
        Call TheErrorManager.ReRaiseSavedErr()
        
    End Sub
    
    Private Sub FindCentralBlock()
        
        On Error GoTo ErrLabel
        
        Dim objBlock As GmpBlock
        
        ' With no blocks there is no root, and with one block it is the root; only two or more
        ' blocks need the walk.
        If mobjBlockList.Count = 0 Then
            mobjRootBlock = Nothing
        Else
            objBlock = mobjBlockList.First
            If mobjBlockList.Count = 1 Then
                mobjRootBlock = objBlock
            Else
                ' This first pass orients the tree from the first block, giving WalkToCentralBlock
                ' the BeyondCount values it starts from.
                Call CalculateBeyonds(objBlock, Nothing)
                mobjRootBlock = WalkToCentralBlock(objBlock)
            End If
            ' The walk rewrites BeyondCount on the articulations it crosses, and the parent links
            ' still face the first block. Re-running from the chosen root makes all three settings
            ' agree with it.
            Call CalculateBeyonds(mobjRootBlock, Nothing)
        End If
        
        Exit Sub
        
ErrLabel: 
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "FindCentralBlock")
        Call TheErrorManager.ReRaiseSavedErr()
    End Sub
    
    ''' <summary>
    ''' Depth-first pass that returns the number of nodes in the part of the tree entered through
    ''' objPreviousArtic, counting the entry node. Example: from root {a,b,c}, where c also joins
    ''' {c,d} and {c,e,f}, it returns 6.
    ''' </summary>
    Private Function CalculateBeyonds(ByRef objBlock As GmpBlock, ByRef objPreviousArtic As GmpArtic) As Integer
        
        On Error GoTo ErrLabel
        
        Dim objArtic As GmpArtic
        Dim objSubBlock As GmpBlock
        Dim lngBeyondCount As Integer
        Dim lngSubBeyondCount As Integer
        
        'Update total on block
        objBlock.ParentArtic = objPreviousArtic
        
        'Start walking from the top downwards
        lngBeyondCount = 0
        'UPGRADE_WARNING: Couldn't resolve default property of object objBlock.Artics.GetEnumerator. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        For Each objArtic In objBlock.Artics
            ' Skipping the entry articulation here, and the calling block below, stops the
            ' recursion from going back up, since blocks and articulations point to each other
            ' both ways.
            If (objArtic Is objPreviousArtic)=False Then
                objArtic.ParentBlock = objBlock
                lngSubBeyondCount = 0
                'UPGRADE_WARNING: Couldn't resolve default property of object objArtic.Blocks.GetEnumerator. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                For Each objSubBlock In objArtic.Blocks
                    If (objSubBlock Is objBlock)=False Then
                        ' Each sub-block's total includes the shared articulation node, so 1 is
                        ' taken off per sub-block. For c above: (2-1)+(3-1)=3, which counts d, e
                        ' and f.
                        lngSubBeyondCount = lngSubBeyondCount + CalculateBeyonds(objSubBlock, objArtic) - 1
                    End If
                Next objSubBlock
                objArtic.BeyondCount = lngSubBeyondCount
                lngBeyondCount = lngBeyondCount + lngSubBeyondCount
            End If
        Next objArtic
        ' Adds this block's own nodes, so the root {a,b,c} gives 3+3=6.
        lngBeyondCount = lngBeyondCount + objBlock.NodeCount
        CalculateBeyonds = lngBeyondCount
        Exit Function
        
ErrLabel: 
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "CalculateBeyonds")
        Call TheErrorManager.ReRaiseSavedErr()
        
    End Function
    
    
    ''' <summary>
    ''' Greedy walk from the start block. It measures how unevenly nodes are spread behind the
    ''' current block's articulations, then steps across the heaviest articulation into its heaviest
    ''' block. It stops when the spread no longer falls or the best step leads back.
    ''' </summary>
    Private Function WalkToCentralBlock(ByRef objStartBlock As GmpBlock) As GmpBlock
        
        On Error GoTo ErrLabel
        
        Dim lngAvNodeDistance As Integer
        Dim lngSubtreeSize As Integer
        Dim lngDeviation As Integer
        Dim lngMaxDeviation As Integer
        Dim lngDist As Integer
        Dim objArtic As GmpArtic
        Dim objMaxDistArtic As GmpArtic
        Dim objBlock As GmpBlock
        Dim objSubBlock As GmpBlock
        Dim objMaxDistBlock As GmpBlock
        Dim objPreviousBlock As GmpBlock
        Dim objPreviousArtic As GmpArtic
        Dim lngPrevArticValue As Integer
        Dim lngPrevLowestDeviation As Integer
        
        objBlock = objStartBlock
        objPreviousBlock = Nothing
        objPreviousArtic = Nothing
        lngPrevArticValue = 0
        lngPrevLowestDeviation = 0
        
        Do
            
            lngMaxDeviation = 0
            lngSubtreeSize = 0
            objMaxDistArtic = Nothing
            
            'UPGRADE_WARNING: Couldn't resolve default property of object objBlock.Artics.GetEnumerator. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            For Each objArtic In objBlock.Artics
                'Accumulate volumes
                lngSubtreeSize = lngSubtreeSize + objArtic.BeyondCount
                
                'Identify the Maximum Leg
                If objArtic.BeyondCount > lngMaxDeviation Then
                    objMaxDistArtic = objArtic
                    lngMaxDeviation = objArtic.BeyondCount
                End If
            Next objArtic
            
            If objBlock.ArticCount > 1 Then
                ' Integer division throughout: counts 6, 2 and 1 give an average of 9\3=3 and a
                ' deviation of (3+1+2)\3=2.
                lngAvNodeDistance = lngSubtreeSize \ objBlock.ArticCount
                
                '- if we move from this block onto the largest child, how far
                '  from the middle of our legs will we get?
                lngDeviation = 0
                'UPGRADE_WARNING: Couldn't resolve default property of object objBlock.Artics.GetEnumerator. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                For Each objArtic In objBlock.Artics
                    If objArtic.BeyondCount >= lngAvNodeDistance Then
                        lngDeviation = lngDeviation + objArtic.BeyondCount - lngAvNodeDistance
                    Else
                        lngDeviation = lngDeviation + lngAvNodeDistance - objArtic.BeyondCount
                    End If
                Next objArtic
                lngDeviation = lngDeviation \ objBlock.ArticCount
            Else
                lngAvNodeDistance = 0
                ' One articulation leaves nothing to balance, so the whole outside count becomes
                ' the deviation; with none it is 0.
                lngDeviation = lngSubtreeSize
            End If
            
            '- if we cannot improve upon the deviation from the average,
            '  then we are going round in circles
            If (objPreviousBlock Is Nothing)=False And lngDeviation >= lngPrevLowestDeviation Then
                ' The step did not strictly lower the deviation, so the walk returns to the
                ' previous block and restores the crossed articulation's old count, making the
                ' counts describe the tree from that block again.
                objPreviousArtic.BeyondCount = lngPrevArticValue
                WalkToCentralBlock = objPreviousBlock
                Exit Function
            End If
            
            '- move from this block onto the largest child block
            objMaxDistBlock = Nothing
            lngMaxDeviation = 0
            'UPGRADE_WARNING: Couldn't resolve default property of object objMaxDistArtic.Blocks.GetEnumerator. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            For Each objSubBlock In objMaxDistArtic.Blocks
                If (objSubBlock Is objBlock)=False Then
                    lngDist = objSubBlock.NodeCount - 1
                    'UPGRADE_WARNING: Couldn't resolve default property of object objSubBlock.Artics.GetEnumerator. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    For Each objArtic In objSubBlock.Artics
                        If (objArtic Is objMaxDistArtic)=False Then
                            lngDist = lngDist + objArtic.BeyondCount
                        End If
                    Next objArtic
                    If lngDist > lngMaxDeviation Then
                        lngMaxDeviation = lngDist
                        objMaxDistBlock = objSubBlock
                    End If
                End If
            Next objSubBlock
            
            ' If the heaviest side is the block just left, the current block is kept.
            If (objMaxDistBlock Is objPreviousBlock) Then Exit Do
            
            objPreviousArtic = objMaxDistArtic
            lngPrevArticValue = objMaxDistArtic.BeyondCount
            ' Re-expresses the crossed articulation's count as seen from the new block: all nodes
            ' not on the new block's side, minus the articulation itself. Example: outside 9,
            ' chosen side 6, and a current block of 4 nodes give 9-6+4-1=6.
            objMaxDistArtic.BeyondCount = lngSubtreeSize - lngMaxDeviation + objBlock.NodeCount - 1
            ' Stored so the next block must beat this deviation before the walk continues.
            lngPrevLowestDeviation = lngDeviation
            objPreviousBlock = objBlock
            objBlock = objMaxDistBlock
            
        Loop
        
        WalkToCentralBlock = objBlock
        Exit Function
        
ErrLabel: 
        Call TheErrorManager.SaveError(Err, strCOMPONENT_NAME, "WalkToCentralBlock")
        Call TheErrorManager.ReRaiseSavedErr()
    End Function
End Class

' Tests and repairs connectivity of a GmpGraph treated as undirected, walking each node's UEdges
' whatever their direction. ConnectedComponents labels nodes with a stack-driven traversal, and
' IsConnected checks the count it returns. BiConnectedComponents drives the recursive lowpoint
' search in BiConnCompsDfs to label edges by block and to find cut nodes, and IsBiConnected checks
' its count. MakeConnected and MakeBiConnected add edges to the graph and report them in NewEdges;
' MakeBiConnected calls MakeConnected first, so its single search from the first node reaches
' every node. Every routine saves any error with this module's name and its own name, then
' re-raises it.
Option Strict On
Option Explicit On

Friend Module MComponents

    Private Const strCOMPONENT_NAME As String = "MComponents"

    ''' <summary>
    ''' Gives True only for exactly one component, so an empty graph, whose count is 0, gives False.
    ''' </summary>
    Public Function IsConnected(ByRef Graph As GmpGraph) As Boolean
        On Error GoTo FAILURE

        Dim lngCompCount As Integer
        Dim objCompNum As New GmpNodeMap

        lngCompCount = ConnectedComponents(Graph, objCompNum)
        IsConnected = (lngCompCount = 1)

        Exit Function

FAILURE:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "IsConnected", False)
        TheErrorManager().ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Numbers the components from 1 upward in CompNum, with 0 meaning a node not yet reached; for
    ''' example, nodes a-b plus an isolated c give a and b the label 1, c the label 2, and a result
    ''' of 2.
    ''' </summary>
    Public Function ConnectedComponents(ByRef Graph As GmpGraph, ByRef CompNum As GmpNodeMap) As Integer
        On Error GoTo FAILURE

        Dim objQ As New GmpNodeStack
        Dim objV As GmpNode
        Dim objW As GmpNode
        Dim objE As GmpEdge
        Dim lngCurrComp As Integer

        lngCurrComp = 0
        ' Every node must start at 0, because the outer loop treats 0 as not yet reached by any
        ' earlier traversal.
        CompNum.InitGraph(Graph, 0)
        For Each objV In Graph.Nodes
            If CInt(CompNum.Item(objV)) = 0 Then
                lngCurrComp = lngCurrComp + 1
                ' Each node is labelled when it is pushed rather than when it is popped, so it is
                ' never pushed twice.
                CompNum.Item(objV) = lngCurrComp
                objQ.Push(objV)
                Do While objQ.Count > 0
                    objV = objQ.Pop
                    For Each objE In objV.UEdges
                        ' objE(objV) is used as the neighbour across objE, so edges are followed
                        ' in either direction.
                        objW = objE(objV)
                        If CInt(CompNum.Item(objW)) = 0 Then
                            CompNum.Item(objW) = lngCurrComp
                            objQ.Push(objW)
                        End If
                    Next
                Loop
            End If
        Next objV
        ConnectedComponents = lngCurrComp

        Exit Function

FAILURE:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "ConnectedComponents", False)
        TheErrorManager().ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Whenever the scan meets a node that no earlier traversal reached, it adds an edge from the
    ''' graph's first node to that node and then marks that node's whole component; for example,
    ''' components {a,b}, {c} and {d}, with a first, gain the edges a-c and a-d.
    ''' </summary>
    Public Sub MakeConnected(ByRef Graph As GmpGraph, ByRef NewEdges As GmpEdgeList)
        On Error GoTo FAILURE

        Dim objIsConnected As New GmpNodeMap
        Dim objOld As GmpNode
        Dim objV As GmpNode
        Dim objW As GmpNode
        Dim objQ As New GmpNodeStack
        Dim objE As GmpEdge

        ' MakeBiConnected relies on this call to start NewEdges fresh and then appends its own
        ' edges after it.
        NewEdges.Clear()
        objIsConnected.InitGraph(Graph, False)
        objOld = Graph.Nodes.First
        For Each objV In Graph.Nodes
            If Not CBool(objIsConnected.Item(objV)) Then
                ' The first node begins the first component, so it needs no edge to itself.
                If objV IsNot objOld Then
                    objE = Graph.CreateEdge(objOld, objV, Nothing)
                    NewEdges.InsertLast(objE)
                End If
                objIsConnected.Item(objV) = True
                objQ.Push(objV)
                Do While objQ.Count > 0
                    objV = objQ.Pop
                    For Each objE In objV.UEdges
                        objW = objE(objV)
                        If Not CBool(objIsConnected.Item(objW)) Then
                            objIsConnected.Item(objW) = True
                            objQ.Push(objW)
                        End If
                    Next
                Loop
            End If
        Next objV

        Exit Sub

FAILURE:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "MakeConnected", False)
        TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Gives True only for exactly one block; each node without edges counts as a block of its own.
    ''' </summary>
    Public Function IsBiConnected(ByRef Graph As GmpGraph) As Boolean
        On Error GoTo FAILURE

        Dim objCompNum As New GmpEdgeMap
        Dim lngCompCount As Integer

        lngCompCount = BiConnectedComponents(Graph, objCompNum)
        IsBiConnected = (lngCompCount = 1)

        Exit Function

FAILURE:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "IsBiConnected", False)
        TheErrorManager().ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Returns the number of blocks: each block found by the search counts once, and each node
    ''' without edges adds one more. CompNum ends up mapping each edge the search reached to its
    ''' block number. When Artics is given, it is filled with the nodes whose edges lie in more than
    ''' one block.
    ''' </summary>
    Public Function BiConnectedComponents(ByRef Graph As GmpGraph, ByRef CompNum As GmpEdgeMap, Optional ByRef Artics As GmpNodeList = Nothing) As Integer
        On Error GoTo FAILURE

        Dim objNewDfsNum As New GmpNodeMap
        Dim objE As GmpEdge
        Dim objEdgeStack As GmpEdgeList
        Dim objLowPoint As New GmpNodeMap
        Dim objV As GmpNode
        Dim fScanned As New GmpEdgeMap
        Dim lngCurrComp As Integer
        Dim lngDfsCount As Integer
        Dim lngCurrNodeComp As Integer

        objEdgeStack = New GmpEdgeList
        lngCurrComp = 0
        lngDfsCount = 0

        CompNum.Clear()

        For Each objV In Graph.Nodes
            objNewDfsNum.Item(objV) = 0
            objLowPoint.Item(objV) = 0
        Next objV
        For Each objE In Graph.Edges
            fScanned.Item(objE) = False
        Next objE
        ' Each unnumbered node starts a new search tree, so disconnected graphs are covered;
        ' lngDfsCount and lngCurrComp carry over from one tree to the next.
        For Each objV In Graph.Nodes
            If CInt(objNewDfsNum.Item(objV)) = 0 Then
                BiConnCompsDfs(objV, CompNum, lngDfsCount, lngCurrComp, objNewDfsNum, objLowPoint, fScanned, objEdgeStack)
            End If
        Next objV

        Dim fArtics As Boolean
        fArtics = Not (Artics Is Nothing)
        If fArtics Then Artics.Clear()
        For Each objV In Graph.Nodes
            ' An isolated node lies on no edge, so the search gives it no block; counting it here
            ' makes a lone node a component.
            If objV.UEdges.Count = 0 Then
                lngCurrComp = lngCurrComp + 1
            ElseIf fArtics Then
                ' A node is reported once, as soon as one of its edges lies in a different block
                ' from its first edge.
                lngCurrNodeComp = CInt(CompNum.Item(objV.UEdges.First))
                For Each objE In objV.UEdges
                    If CInt(CompNum.Item(objE)) <> lngCurrNodeComp Then
                        Artics.InsertLast(objV)
                        Exit For
                    End If
                Next objE
            End If
        Next objV

        BiConnectedComponents = lngCurrComp

        Exit Function

FAILURE:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "BiConnectedComponents", False)
        TheErrorManager().ReRaiseSavedErr(False)
    End Function

    ''' <summary>
    ''' Gives objV the next search number and pushes tree edges and back edges on objEdgeStack.
    ''' objLowPoint tracks the smallest search number reachable from objV's subtree through one back
    ''' edge.
    ''' </summary>
    Private Sub BiConnCompsDfs(ByRef objV As GmpNode, ByRef objCompNum As GmpEdgeMap, _
                            ByRef lngDfsCount As Integer, ByRef lngCompCount As Integer, _
                            ByRef objDfsNum As GmpNodeMap, ByRef objLowPoint As GmpNodeMap, _
                            ByRef objScanned As GmpEdgeMap, ByRef objEdgeStack As GmpEdgeList)
        On Error GoTo FAILURE

        Dim objW As GmpNode
        Dim objE As GmpEdge
        Dim objPoppedEdge As GmpEdge

        lngDfsCount += 1
        objDfsNum.Item(objV) = lngDfsCount
        objLowPoint.Item(objV) = lngDfsCount

        For Each objE In objV.UEdges
            objW = objE(objV)
            If CInt(objDfsNum.Item(objW)) = 0 Then
                objEdgeStack.InsertLast(objE)
                ' Marking the tree edge keeps the child from pushing it again as a back edge when
                ' it sees its parent across that edge.
                objScanned.Item(objE) = True
                BiConnCompsDfs(objW, objCompNum, lngDfsCount, lngCompCount, objDfsNum, objLowPoint, objScanned, objEdgeStack)
                ' When no back edge from w's subtree climbs above v, the edges pushed since objE,
                ' including objE, form one block. For example, in triangle a, b, c numbered 1, 2,
                ' 3: c's back edge gives low(c)=1 and so low(b)=1; back at a, low(b)=1 >= 1, so
                ' all three edges are popped as block 1.
                If CInt(objLowPoint.Item(objW)) >= CInt(objDfsNum.Item(objV)) Then
                    lngCompCount = lngCompCount + 1
                    Do
                        objPoppedEdge = objEdgeStack.PopLast
                        objCompNum.Item(objPoppedEdge) = lngCompCount
                    Loop While objPoppedEdge IsNot objE
                Else
                    objLowPoint.Item(objV) = IIf((CInt(objLowPoint.Item(objV)) < CInt(objLowPoint.Item(objW))), objLowPoint.Item(objV), objLowPoint.Item(objW))
                End If
            ElseIf (CInt(objDfsNum.Item(objW)) < CInt(objDfsNum.Item(objV))) And Not CBool(objScanned.Item(objE)) Then
                objEdgeStack.InsertLast(objE)
                objLowPoint.Item(objV) = IIf((CInt(objLowPoint.Item(objV)) < CInt(objDfsNum.Item(objW))), objLowPoint.Item(objV), objDfsNum.Item(objW))
            End If
        Next objE

        Exit Sub

FAILURE:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "BiConnCompsDfs", False)
        TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Adds edges until no node separates the graph; NewEdges receives both the connecting edges
    ''' from MakeConnected and those added by the search.
    ''' </summary>
    Public Sub MakeBiConnected(ByRef Graph As GmpGraph, ByRef NewEdges As GmpEdgeList)
        On Error GoTo FAILURE

        Dim objReached As New GmpNodeMap
        Dim lngDfsCount As Integer
        Dim objDfsNum As New GmpNodeMap
        Dim objLowPoint As New GmpNodeMap
        Dim objV As GmpNode
        Dim objParent As New GmpNodeMap

        NewEdges.Clear()

        ' Zero nodes or one node needs no edges, and with no nodes the search would have no start
        ' node.
        If Graph.NodeCount <= 1 Then Exit Sub
        'Trivialfall abfangen
        'zuerst zusammenhängend machen, falls noch nicht geschehen
        MakeConnected(Graph, NewEdges)

        ' Because MakeConnected has already run, a single search from the first node reaches every
        ' node.
        lngDfsCount = 0
        For Each objV In Graph.Nodes
            objReached.Item(objV) = False
            objDfsNum.Item(objV) = 0
            objParent.Item(objV) = Nothing
            objLowPoint.Item(objV) = 0
        Next objV

        MakeBiConnectedDfs(Graph, _
                            Graph.Nodes.First, _
                            lngDfsCount, _
                            objReached, _
                            objDfsNum, _
                            objLowPoint, _
                            objParent, _
                            NewEdges)
        Exit Sub

FAILURE:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "MakeBiConnected", False)
        TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' objV12 is the far end of objV's first edge. If a child w has a lowpoint equal to objV's
    ''' number, its subtree hangs only on objV. An edge from objV12 to w joins that subtree to the
    ''' rest; when w is objV12 itself, the edge goes from w to objV's parent instead. Testing
    ''' equality is enough, because each child takes its parent's number into its lowpoint across
    ''' the parent edge.
    ''' </summary>
    Private Sub MakeBiConnectedDfs(ByRef objGraph As GmpGraph, ByRef objV As GmpNode, _
                                    ByRef lngDfsCount As Integer, ByRef objReached As GmpNodeMap, _
                                    ByRef objDfsNum As GmpNodeMap, ByRef objLowPoint As GmpNodeMap, _
                                    ByRef objParent As GmpNodeMap, ByRef objNewEdges As GmpEdgeList)
        On Error GoTo FAILURE

        Dim objE As GmpEdge
        Dim objW As GmpNode
        Dim objNewEdge As GmpEdge
        Dim objV12 As GmpNode

        lngDfsCount += 1
        objDfsNum.Item(objV) = lngDfsCount
        objLowPoint.Item(objV) = lngDfsCount
        objReached.Item(objV) = True
        objE = objV.UEdges.First
        ' A node with no edges keeps a lowpoint equal to its own number and has nothing to
        ' explore.
        If objE Is Nothing Then Exit Sub
        objV12 = objE(objV)
        For Each objE In objV.UEdges
            objW = objE(objV)
            If Not CBool(objReached.Item(objW)) Then
                objParent.Item(objW) = objV
                MakeBiConnectedDfs(objGraph, objW, lngDfsCount, objReached, objDfsNum, objLowPoint, objParent, objNewEdges)
                ' For example, on path a-b-c searched from a, with b's first edge leading to a:
                ' low(c)=2 equals b's number and c is not b's objV12, which is a, so edge a-c is
                ' added. Back at a, low(b)=1 equals a's number, but b is a's objV12 and a has no
                ' parent, so nothing more is added and a triangle results.
                If CInt(objLowPoint.Item(objW)) = CInt(objDfsNum.Item(objV)) Then
                    'the following IF is important only for SelfLinks and MultiEdges
                    If (objW Is objV12) And (Not (objParent.Item(objV) Is Nothing)) Then
                        objNewEdge = objGraph.CreateEdge(CType(objW, Object), objParent.Item(objV), Nothing)
                        objNewEdges.InsertLast(objNewEdge)
                    End If
                    If objW IsNot objV12 Then
                        objNewEdge = objGraph.CreateEdge(objV12, objW, Nothing)
                        objNewEdges.InsertLast(objNewEdge)
                    End If
                End If
                objLowPoint.Item(objV) = IIf((CInt(objLowPoint.Item(objV)) < CInt(objLowPoint.Item(objW))), objLowPoint.Item(objV), objLowPoint.Item(objW))
            Else
                ' Neighbours already reached, the parent included, lower objV's lowpoint to their
                ' own search number.
                objLowPoint.Item(objV) = IIf((CInt(objLowPoint.Item(objV)) < CInt(objDfsNum.Item(objW))), objLowPoint.Item(objV), objDfsNum.Item(objW))
            End If
        Next objE

        Exit Sub

FAILURE:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "MakeBiConnectedDfs", False)
        TheErrorManager().ReRaiseSavedErr(False)
    End Sub

    ''' <summary>
    ''' Numbers the nodes from 1 to n and keeps one edge from each run that CompareEdgesUndirected
    ''' rates equal. It loads those edges into the split-component engine and gives True only when
    ''' the engine builds exactly one component.
    ''' </summary>
    Public Function IsTriConnected(ByRef Graph As GmpGraph) As Boolean
        On Error GoTo FAILURE

        Dim lngCurrNum As Integer
        Dim objEdges As GmpEdgeList
        Dim objEdge As GmpEdge
        Dim objNode As GmpNode
        Dim objNodeNum As New GmpNodeMap
        lngCurrNum = 0
        Dim objSplitEngine As Interop.GRAPHPACKUTILLib.SplitCompEngine
        Dim objEdges2 As GmpEdgeList

        For Each objNode In Graph.Nodes
            lngCurrNum = lngCurrNum + 1
            objNodeNum.Item(objNode) = lngCurrNum
        Next objNode

        objEdges = Graph.Edges.List
        objEdges.Sort(AddressOf CompareEdgesUndirected, False)

        objEdges2 = New GmpEdgeList

        ' Sorting puts equal edges side by side, so popping the followers that compare equal to
        ' the kept edge drops parallel edges.
        Do While objEdges.Count > 0
            objEdge = objEdges.PopFirst
            objEdges2.InsertLast(objEdge)
            Do While objEdges.Count > 0
                If CompareEdgesUndirected(objEdge, objEdges.First) = 0 Then
                    objEdges.PopFirst()
                Else
                    Exit Do
                End If
            Loop
        Loop

        objSplitEngine = New Interop.GRAPHPACKUTILLib.SplitCompEngineClass
        objSplitEngine.Init(Graph.NodeCount, objEdges2.Count)

        For Each objEdge In objEdges2
            ' The engine takes nodes by the 1-based numbers stored in objNodeNum.
            lngCurrNum = objSplitEngine.SetEdge(CInt(objNodeNum.Item(objEdge.Source)), CInt(objNodeNum.Item(objEdge.Target)))
        Next objEdge
        objSplitEngine.BuildSplitComps()

        IsTriConnected = (objSplitEngine.CompCount = 1)

        Exit Function

FAILURE:
        TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "IsTriConnected", False)
        TheErrorManager().ReRaiseSavedErr(False)
    End Function

End Module

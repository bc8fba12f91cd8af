Option Strict Off
Option Explicit On

''' <summary>
''' Two maps describe the forest: mobjCanonicalEdge gives each Edge its parent, with a root mapped
''' to itself, and mlngEdgeRank gives each Edge its rank. Only a root's rank is ever read or raised;
''' the rank of an Edge attached below another stays as it was.
''' </summary>
Public Class GmpEdgePartition
	'------------------------------------------------------------------------------
	' Class GmpEdgePartition
	
	' Partitions Edges into disjoint sets.
	
	' Uses a simple implementation of Tarjan's disjoint-set
	' algorithm (see Knuth "The Art of Computer Programming",
	' Data Manipulation volume 1).
	
	' This class implements a partition of Edges
	' by combining two classical optimisations to handle unions
	' and finds efficiently:
	'
	'      1. unions by rank
	'      2. find with path compression
	'
	' The latter are used to implement basic union
	' and split functionality.  Traversal of a disjoint set is also
	' provided.
	
	' The partition of Edges is represented as a forest.
	' Nodes in the forest that have no parent are called roots.
	' Every disjoint subset of Edges has a unique root node.
	
	' Finds balance the height of sub-trees as close as possible to 1,
	' by comparing the heights and selecting the tallest root of the
	' sub-trees to be the parent of the other.
	
	' Path compression is carried out after each find operation making
	' the forest “shorter” and reducing the cost of subsequent finds.
	' In effect, each parent node along the find path is made the grand-parent.
	' This operation approximates to the optimum performance for a tree with
	' fixed height.
	
	' Further details can be found in:
	' Knuth “The Art of Computer Programming” volume 1, section 2.3.3.
	
	' Cormen, Leiserson, Rivest “Introduction to Algorithms”, chapter 22.
	' Quoting from this:
	' “This [method] achieves the asymptotically fastest running time and is thus
	' in more of a theoretical interest.  (The simpler [...] is as fast for
	' all practical purposes.)
	
	'------------------------------------------------------------------------------
	
	'===============================================================================
	' Class GmpEdgePartition
	'===============================================================================
	
	Private Const strCOMPONENT_NAME As String = "GmpEdgePartition"
	
	Private mobjCanonicalEdge As GmpEdgeMap ' Canonical edge of each element.
	''' <summary>
	''' Ranks are stored as Integers, so this map holds non-object values; storing a reference value
	''' here would raise error 5019.
	''' </summary>
	Private mlngEdgeRank As GmpEdgeMap ' Edge rank for path compression.
	
	Private mobjEdgeList As GmpEdgeList ' list of the Edges in the partition
	' useful if we know objects are initialised in partition.
	Private mobjEdges As GmpEdges ' default collection, returned to users.
	
	'-------------------------------------------------------------------------------
	' Implementation of GmpGroups Collection
	'-------------------------------------------------------------------------------
	
	Public ReadOnly Property EdgeCount() As Integer
		' Returns the number of Edges in the collection.
		
		' Interface to embedded collection.
		
		Get
			On Error GoTo ErrorHandler
			EdgeCount = mobjEdgeList.Count
			
			Exit Property
ErrorHandler: 
			TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "EdgeCount(Get)", False)
			TheErrorManager().ReRaiseSavedErr(False)
		End Get
	End Property
	
	Default Public ReadOnly Property Contains(ByVal Edge As GmpEdge) As Boolean
		' Returns TRUE if the specified Edge belongs to this collection.
		
		' Interface to embedded collection.
		
		Get
			On Error GoTo ErrorHandler
			' Membership comes from the Edge list, not the maps, so it covers every Edge passed to
			' MakeBlock.
			Contains = mobjEdgeList.Contains(Edge)
			
			Exit Property
ErrorHandler: 
			TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Contains(Get)", False)
			TheErrorManager().ReRaiseSavedErr(False)
		End Get
	End Property
	
	'-------------------------------------------------------------------------------
	' Implementation of GmpGroups Methods
	'-------------------------------------------------------------------------------
	
	Public Sub MakeBlock(ByRef Edge As GmpEdge)
		'  Make the specified Edges into a single block,
		'  each Edge will be canonical while that block remains.
		
		'  Initialise Edges to be in separate singleton blocks.
		'  (Using this in connection with Unions (which creates bigger blocks from
		'  smaller ones) ensures all canonical tree heights remain <<O(n))
		'  Singleton sets have rank 0 since a single node has no children.
		
		On Error GoTo ErrorHandler
		
		' Both maps are written unconditionally, so calling this for an Edge already in the
		' partition makes it a root of rank 0 again and drops its link to its former parent. Every
		' Edge passed to SameBlock, UnionBlocks or FindCanonical must have gone through here
		' first, since reading an unmapped Edge raises error 5018.
		mobjEdgeList.InsertLast(Edge)
		mobjCanonicalEdge.Item(Edge) = Edge
		mlngEdgeRank.Item(Edge) = 0
		
		Exit Sub
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "MakeBlock", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	
	Public Sub InitList(ByRef Edges As GmpEdgeList)
		On Error GoTo ErrorHandler
Dim objEdge As GmpEdge
Dim en As System.Collections.IEnumerator
		
		en = Edges.GetEnumerator
		Do While en.MoveNext
			objEdge = en.Current
			' Existing blocks are kept; each listed Edge is added as a singleton, and one already
			' present is reset to a singleton root.
			MakeBlock(objEdge)
		Loop
		If TypeOf en Is System.IDisposable Then
			TryCast(en, System.IDisposable).Dispose()
		End If
		
		Exit Sub
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InitList", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	
	Public Sub InitGraph(ByRef Graph As GmpGraph)
		On Error GoTo ErrorHandler
Dim objEdge As GmpEdge
Dim en As System.Collections.IEnumerator
		
		en = Graph.Edges.GetEnumerator
		Do While en.MoveNext
			objEdge = en.Current
			MakeBlock(objEdge)
		Loop
		If TypeOf en Is System.IDisposable Then
			TryCast(en, System.IDisposable).Dispose()
		End If
		
		Exit Sub
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "InitGraph", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	
	Public Function SameBlock(ByRef Edge1 As GmpEdge, ByRef Edge2 As GmpEdge) As Boolean
		' Returns True if the specified Edge objects belong in the same
		' block, False otherwise.
		
		' _CanonicalEdge is lazily evaluated, so it may vary in between operations.
		' Therefore it is not safe to test for SameBlock by comparing the
		' result of FindCanonical.
		
		On Error GoTo ErrorHandler
Dim objEdgeX As GmpEdge
Dim objEdgeY As GmpEdge
		
		objEdgeX = FindCanonicalEdge(Edge1)
		objEdgeY = FindCanonicalEdge(Edge2)
		
		' Both finds run with no union between them, so each block has a single root at this
		' moment and reference equality decides membership.
		SameBlock = objEdgeX Is objEdgeY
		
		Exit Function
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "SameBlock", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Function
	
	Public Function UnionBlocks(ByRef Edge1 As GmpEdge, ByRef Edge2 As GmpEdge) As GmpEdge
		' Unite the blocks specified Edge objects belong to, if they have
		' not already been united.  Return the new canonical Edge.
		
		' The algorithm used is a simple approximation of “union by rank”.
		' Before the union is carried out, we know the relative heights
		' of the two trees to be united.  The lower rank tree is attached to
		' the parent node of the higher rank tree.
		' There is no chance of a tie (since approximation would have applied).
		' If ranks are equal, the parent node is attached to the child.
		' This maintains the invariant “parent rank is never less than child rank”.
		' If the trees indeed have the same height already, the parent node must
		' have at leat its rank increased by 1 to carry the increased height of
		' the child sub-tree, maintaining the invariant “parent rank > child rank”.
		
Dim objCanonicalEdgeX As GmpEdge
Dim objCanonicalEdgeY As GmpEdge
		
		On Error GoTo ErrorHandler
		
		UnionBlocks = Nothing
		
		' Get the canonical elements forming roots of sub-trees.
		objCanonicalEdgeX = FindCanonicalEdge(Edge1)
		objCanonicalEdgeY = FindCanonicalEdge(Edge2)
		
		' Unite them if they are different (note root reference equality).
		If objCanonicalEdgeX Is objCanonicalEdgeY = False Then
			UnionBlocks = LinkCanonicalEdges(objCanonicalEdgeX, objCanonicalEdgeY)
		Else
			UnionBlocks = objCanonicalEdgeX
		End If
		
		Exit Function
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "UnionBlocks", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Function
	
	Public Sub SplitBlocks(ByRef Edges As GmpEdgeList)
		' Splits the Edges into unit blocks.  Because the implementation is
		' asymptotically optimal, it is not possible to split a block of
		' Edges into two or more subsets without recomputing the sets from scratch.
		
		' Reinitialise Edges in their own blocks.
		
		On Error GoTo ErrorHandler
		
		TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NOT_IMPLEMENTED, strCOMPONENT_NAME)
		
		Exit Sub
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "SplitBlocks", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	
	Public Sub MakeCanonical(ByRef Edge As GmpEdge)
		' Allows a user to specify an Edge to be the canonical element of the
		' block it is currently contained in.
		
		'  *** Not yet implemented ***
		
		On Error GoTo ErrorHandler
		
		TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NOT_IMPLEMENTED, strCOMPONENT_NAME)
		
		Exit Sub
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "MakeCanonical", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	
	Public Function FindCanonical(ByRef Edge As GmpEdge) As GmpEdge
		' Returns a representative Edge for the block containing
		' the specified Edge.
		
		' In all respects the canonical element is indistinguishable
		' from other Edges in the block.  However, two block operations
		' will give the same canonical Edge:  provided no unions are
		' performed in between.
		
		On Error GoTo ErrorHandler
		
		' Successive calls return the same root only while no union happens in between, since a
		' union can place another Edge above it.
		FindCanonical = FindCanonicalEdge(Edge)
		
		Exit Function
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "FindCanonical", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Function
	
	Public Function CanonicalEdges() As GmpEdgeList
		' Returns a collection of the canonical Edge objects in the partition.
		
		On Error GoTo ErrorHandler
		
		' To implement this, GmpEdgePartition would need to be completed.
		' We would need to be able to iterate through the blocks and
		' append any Edges that currently took themselves as their canonical
		' Edge to the output collection.
		
		CanonicalEdges = Nothing
		TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NOT_IMPLEMENTED, strCOMPONENT_NAME)
		
		Exit Function
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "CanonicalEdges", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Function
	
	Public Function BlockEdges(ByRef Edge As GmpEdge) As GmpEdgeList
		' Returns a collection of Edge objects in the same
		' block as the one specified.
		
		On Error GoTo ErrorHandler
		
		' See comment in method CanonicalEdges.
		
		BlockEdges = Nothing
		TheErrorManager().RaiseError(GmpGraphManager.GmpGraphErrors.ERR_NOT_IMPLEMENTED, strCOMPONENT_NAME)
		
		Exit Function
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "BlockEdges", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Function
	
	'-------------------------------------------------------------------------------
	' Implementation of GmpGroups Private routines.
	'-------------------------------------------------------------------------------
	
	Private Function FindCanonicalEdge(ByRef objEdge As GmpEdge) As GmpEdge
		' Returns the canonical Edge of a block Edge is carrying out a
		' pass involving a find.  Carries out path compression:  each previous
		' canonical Edge in the find path becomes the grandparent of the Edge.
		
		On Error GoTo ErrorHandler
		
Dim objCurrent As GmpEdge
		
		' The recursion descends to the root, then on the way back sets every Edge on the path to
		' point straight at it. For a chain A to B to C with C the root, one find on A leaves both
		' A and B pointing at C. Recursion depth is the tree height, which union by rank keeps at
		' most log2 of the block size.
		objCurrent = mobjCanonicalEdge.Item(objEdge)
		If objEdge Is objCurrent = False Then
			objCurrent = FindCanonicalEdge(objCurrent)
			mobjCanonicalEdge.Item(objEdge) = objCurrent
		End If
		
		FindCanonicalEdge = objCurrent
		
		Exit Function
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "FindCanonicalEdge", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Function
	
	Private Function LinkCanonicalEdges(ByRef objEdgeX As GmpEdge, ByRef objEdgeY As GmpEdge) As GmpEdge
		' Returns the canonical Edge
		
		' Looks at the relative rank of each node:  attach lower rank
		' tree to the higher rank tree and increment rank if ranks are equal.
		
		On Error GoTo ErrorHandler
		
Dim lngXRank As Integer
Dim lngYRank As Integer
		
		lngXRank = mlngEdgeRank.Item(objEdgeX)
		lngYRank = mlngEdgeRank.Item(objEdgeY)
		' A strictly higher rank wins and no rank changes, because the shorter tree adds no
		' height. For ranks 2 and 1, X keeps rank 2 and becomes Y's parent.
		If lngXRank > lngYRank Then
			' Attach Y to X, X is parent.
			mobjCanonicalEdge.Item(objEdgeY) = objEdgeX
			LinkCanonicalEdges = objEdgeX
			Exit Function
		ElseIf lngXRank = lngYRank Then
			' Attach X to Y and increment Y's rank, Y is parent.
			mlngEdgeRank.Item(objEdgeY) = lngYRank + 1
			' On a tie Y's rank is raised before X is attached, so two rank-1 roots end up under Y
			' with rank 2.
			mobjCanonicalEdge.Item(objEdgeX) = objEdgeY
			LinkCanonicalEdges = objEdgeY
			Exit Function
		Else
			' Attach X to Y, Y is parent.
			mobjCanonicalEdge.Item(objEdgeX) = objEdgeY
			LinkCanonicalEdges = objEdgeY
		End If
		
		Exit Function
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "LinkCanonicalEdges", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Function
	
	Private Sub PathCompression()
		' Manually carries out path compression.
		' Optional optimisation.
		
		' By default, path compression is carried out automatically by the
		' FindCanonicalEdge function.  However if find operations are
		' much less common than changes to the partition it may be faster to
		' remove this operation from the find and deliberately perform it once
		' in a while (say after changes to the partition before queries), by
		' calling PathCompression directly.
		
		On Error GoTo ErrorHandler
		
Dim objEdge As GmpEdge
Dim objCanonicalEdge As GmpEdge
Dim en As System.Collections.IEnumerator
		
		en = mobjEdgeList.GetEnumerator
		Do While en.MoveNext
			objEdge = en.Current
			' The result is discarded; the find is called only for its side effect of pointing
			' each Edge directly at its root.
			objCanonicalEdge = FindCanonicalEdge(objEdge)
		Loop
		If TypeOf en Is System.IDisposable Then
			TryCast(en, System.IDisposable).Dispose()
		End If
		
		Exit Sub
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "PathCompression", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	
	'-------------------------------------------------------------------------------
	'  Implementation of Initialise and Terminate
	'-------------------------------------------------------------------------------
	
	Private Sub Class_Initialize_Renamed()
		' Initialise member variables.
		
		On Error GoTo ErrorHandler
		
		mobjEdgeList = New GmpEdgeList
		mobjEdges = New GmpEdges
		mobjEdges.Initialise(mobjEdgeList)
		
		mobjCanonicalEdge = New GmpEdgeMap
		mlngEdgeRank = New GmpEdgeMap
		
		Exit Sub
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Initialize", False)
		TheErrorManager().ReRaiseSavedErr(False)
	End Sub
	
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	Private Sub Class_Terminate_Renamed()
		' Destroy member variables.
		
		On Error GoTo ErrorHandler
		
		mobjEdges = Nothing
		mobjEdgeList = Nothing
		
		mobjCanonicalEdge = Nothing
		mlngEdgeRank = Nothing
		
		Exit Sub
ErrorHandler: 
		TheErrorManager().SaveError(Err, strCOMPONENT_NAME, "Class_Terminate", False)
		TheErrorManager().DisplaySavedErrAsException()
	End Sub
	
	Protected Overrides Sub Finalize()
		Class_Terminate_Renamed()
		MyBase.Finalize()
	End Sub
End Class

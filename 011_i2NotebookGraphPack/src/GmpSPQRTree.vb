Option Strict Off
Option Explicit On
''' <summary>
''' An SPQR-tree as its skeletons read it: each tree node has a type and a skeleton, and each tree
''' edge has its virtual edge in the skeleton of its source and of its target.
''' </summary>
Public Class GmpSPQRTree

    Public Enum GmpSPQRNodeType
        S_Node = 0
        P_Node = 1
        R_Node = 2
    End Enum

    Private mobjNodeType As New GmpNodeMap
    Private mobjSkeleton As New GmpNodeMap
    Private mobjEdgeSource As New GmpEdgeMap
    Private mobjEdgeTarget As New GmpEdgeMap

    Default Public ReadOnly Property NodeType(ByVal TreeNode As GmpNode) As GmpSPQRNodeType
        Get
            NodeType = mobjNodeType(TreeNode)
        End Get
    End Property

    Public ReadOnly Property Skeleton(ByVal TreeNode As GmpNode) As GmpSkeleton
        Get
            Skeleton = mobjSkeleton(TreeNode)
        End Get
    End Property

    Public ReadOnly Property SkeletonEdgeSource(ByVal TreeEdge As GmpEdge) As GmpEdge
        Get
            SkeletonEdgeSource = mobjEdgeSource(TreeEdge)
        End Get
    End Property

    Public ReadOnly Property SkeletonEdgeTarget(ByVal TreeEdge As GmpEdge) As GmpEdge
        Get
            SkeletonEdgeTarget = mobjEdgeTarget(TreeEdge)
        End Get
    End Property
End Class

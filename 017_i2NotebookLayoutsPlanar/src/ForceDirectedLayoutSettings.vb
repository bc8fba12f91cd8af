''' <summary>
''' Holds the options that a ForceDirectedLayoutEngine and its calculator read. The public
''' properties cover target length, animation, and which vertices are fixed. The Friend properties
''' cover the phases, repulsion, boundary shape and Barnes-Hut settings, which can be set only from
''' inside the assembly. The copy constructor copies all ten fields one by one, so a new field must
''' be added there as well as here.
''' </summary>
Public Class ForceDirectedLayoutSettings

#Region "Members"

    ''' <summary>
    ''' This default of 80 applies unless a caller sets TargetLength.
    ''' </summary>
    Private mTargetLength As Double = 80
    Private mInternalAnimation As Boolean = False
    ''' <summary>
    ''' The default fixes no vertices, so the engine builds an empty constraint map.
    ''' </summary>
    Private mConstraints As PublicEnums.CompactPeacockConstraintOptions _
        = PublicEnums.CompactPeacockConstraintOptions.NoConstraints
    ''' <summary>
    ''' Nothing by default. The engine only reads it for EntityAttribute, where it is compared
    ''' with each attribute's class name.
    ''' </summary>
    Private mEntityAttributeName As String

    ''' <summary>
    ''' Both phases are enabled by default.
    ''' </summary>
    Private mRunPhase1 As Boolean = True
    Private mRunPhase2 As Boolean = True
    Private mVertexEdgeRepulsion As Boolean = False
    Private mEllipsoidalBoundaries As Boolean = False
    Private mUseBarnesHut As Boolean = True
    ''' <summary>
    ''' The default theta of 0.7 sits alongside UseBarnesHut, which defaults to True.
    ''' </summary>
    Private mBarnesHutTheta As Double = 0.7

#End Region

#Region "Constructor"

    Public Sub New()
        'do nothing
    End Sub

    ''' <summary>
    ''' The copy is taken field by field. Changing the copy later does not affect the source
    ''' settings object.
    ''' </summary>
    Public Sub New(settings As ForceDirectedLayoutSettings)
        mTargetLength = settings.TargetLength
        mInternalAnimation = settings.InternalAnimation
        mConstraints = settings.Constraints
        mEntityAttributeName = settings.EntityAttributeName

        mRunPhase1 = settings.RunPhase1
        mRunPhase2 = settings.RunPhase2
        mVertexEdgeRepulsion = settings.VertexEdgeRepulsion
        mEllipsoidalBoundaries = settings.EllipsoidalBoundaries
        mUseBarnesHut = settings.UseBarnesHut
        mBarnesHutTheta = settings.BarnesHutTheta
    End Sub

#End Region

#Region "General"

    Public Property TargetLength As Double
        Get
            Return mTargetLength
        End Get
        Set(value As Double)
            mTargetLength = value
        End Set
    End Property

    ''' <summary>
    ''' When True, the engine snapshots the starting layout at construction and animates in
    ''' DisplayResults. When False, it renders the computed layout once.
    ''' </summary>
    Public Property InternalAnimation As Boolean
        Get
            Return mInternalAnimation
        End Get
        Set(value As Boolean)
            mInternalAnimation = value
        End Set
    End Property

#End Region

#Region "Constraints"

    ''' <summary>
    ''' EntityAttribute is the only value that makes the engine read EntityAttributeName.
    ''' </summary>
    Public Property Constraints As PublicEnums.CompactPeacockConstraintOptions
        Get
            Return mConstraints
        End Get
        Set(value As PublicEnums.CompactPeacockConstraintOptions)
            mConstraints = value
        End Set
    End Property

    Public Property EntityAttributeName As String
        Get
            Return mEntityAttributeName
        End Get
        Set(value As String)
            mEntityAttributeName = value
        End Set
    End Property

#End Region

#Region "Not exposed"

    ''' <summary>
    ''' Friend properties are set only from inside the assembly; outside callers get the defaults
    ''' above.
    ''' </summary>
    Friend Property RunPhase1 As Boolean
        Get
            Return mRunPhase1
        End Get
        Set(value As Boolean)
            mRunPhase1 = value
        End Set
    End Property

    Friend Property RunPhase2 As Boolean
        Get
            Return mRunPhase2
        End Get
        Set(value As Boolean)
            mRunPhase2 = value
        End Set
    End Property

    Friend Property VertexEdgeRepulsion As Boolean
        Get
            Return mVertexEdgeRepulsion
        End Get
        Set(value As Boolean)
            mVertexEdgeRepulsion = value
        End Set
    End Property

    Friend Property EllipsoidalBoundaries As Boolean
        Get
            Return mEllipsoidalBoundaries
        End Get
        Set(value As Boolean)
            mEllipsoidalBoundaries = value
        End Set
    End Property

    Friend Property UseBarnesHut As Boolean
        Get
            Return mUseBarnesHut
        End Get
        Set(value As Boolean)
            mUseBarnesHut = value
        End Set
    End Property

    Friend Property BarnesHutTheta As Double
        Get
            Return mBarnesHutTheta
        End Get
        Set(value As Double)
            mBarnesHutTheta = value
        End Set
    End Property

#End Region
End Class

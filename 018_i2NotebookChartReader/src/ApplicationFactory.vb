Imports System.Runtime.InteropServices
Imports System.Windows.Forms

<Guid("9F4C74EB-D0C8-4DB7-83DB-F4CF9D029179")> _
<ProgId("ChartReader.ApplicationFactory.7")> _
<ComVisible(True)> _
<ClassInterface(ClassInterfaceType.None)> _
Public Class ApplicationFactory : Implements IClassFactory

#Region "private fields"
    ''' <summary>
    ''' The single factory, created on first use of Instance.
    ''' </summary>
    Private Shared s_instance As ApplicationFactory
    Private guidCLSID As Guid
    Private m_appInternal As ApplicationInternal
    Private m_lockCount As Integer
    Private m_instances As Integer   ' Number of instances of Application
#End Region

#Region "constructor"
    ''' <summary>
    ''' All instances share m_appInternal, so AppInternal must be set before the first call. The
    ''' count lets InstanceTerminating detect the last instance.
    ''' </summary>
    Public Sub CreateInstance(ByVal pUnkOuter As Object, ByRef riid As System.Guid, ByRef pvObject As Object) Implements IClassFactory.CreateInstance
        ' Create an instance of CApplication and return it in pvObject.
        ' This is for COM clients that only support the generate object interface (i.e. VB6) 
        pvObject = New Application(Me.m_appInternal, Me)
        Me.m_instances += 1
    End Sub

    ''' <summary>
    ''' A nonzero lock adds one and zero removes one. Only CanQuit reads the count.
    ''' </summary>
    Public Sub LockServer(ByVal lock As Integer) Implements IClassFactory.LockServer
        ' Increment/decrement the lock count.
        ' This must be implemented, but it is not used by cases
        If (lock <> 0) Then
            m_lockCount = m_lockCount + 1
        Else
            m_lockCount = m_lockCount - 1
        End If
    End Sub

#End Region

#Region "Singleton Constructor; consuming class calls: ApplicationFactory.Instance and "
    Friend Shared ReadOnly Property Instance() As ApplicationFactory
        Get
            If s_instance Is Nothing Then
                s_instance = New ApplicationFactory()
            End If
            Return s_instance
        End Get
    End Property

#End Region

#Region "starting the application"
    Friend Property AppInternal() As ApplicationInternal
        Get
            Return Me.m_appInternal
        End Get
        Set(ByVal Value As ApplicationInternal)
            Me.m_appInternal = Value
        End Set
    End Property

#End Region

#Region "terminating the application"
    Friend Sub InstanceTerminating()
        ' Decrement the number of instances and terminate the app 
        ' if it's not visible and all instances have terminated.
        Me.m_instances = Me.m_instances - 1
        ' A window left visible stays open after the last COM instance goes. Only a hidden one is
        ' closed.
        If ((m_instances <= 0) AndAlso (Not Me.m_appInternal.Visible)) Then
            Me.m_appInternal.Terminate()
        End If
    End Sub
    Friend ReadOnly Property CanQuit() As Boolean
        Get
            ' True only when there are no locks and no live instances.
            Return m_lockCount <= 0 And m_instances <= 0
        End Get
    End Property
#End Region

End Class

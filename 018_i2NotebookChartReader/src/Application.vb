Imports Interop.i2ChartReader
Imports System.Runtime.InteropServices

''' <summary>
''' COM-visible entry class. Clients get instances through ApplicationFactory.CreateInstance, which
''' hands every instance the same shared ApplicationInternal.
''' </summary>
<Guid("70028BD7-9618-41FB-8D1F-CA62967826BB")> _
<ProgId("ChartReader.Application.7")> _
<ComVisible(True)> _
<ClassInterface(ClassInterfaceType.AutoDispatch)> _
Public Class Application : Implements System.IDisposable

#Region "private fields"

    Private m_appInternal As ApplicationInternal
    Private m_appFactory As ApplicationFactory
    Private m_disposed As Boolean

#End Region

#Region "constructor"

    ''' <summary>
    ''' Private, so code outside this class cannot create it with New. Working instances come from
    ''' the Friend constructor.
    ''' </summary>
    Private Sub New()
        ' Need this hidden constructor to stop instancing using New
        Me.Init()
    End Sub

    Friend Sub New(ByVal appInternal As ApplicationInternal, ByVal appFactory As ApplicationFactory)
        Me.m_appInternal = appInternal
        Me.m_appFactory = appFactory
        Me.Init()
    End Sub

    ''' <summary>
    ''' Every new instance shows the window, so creating an object over COM always makes the reader
    ''' visible.
    ''' </summary>
    Private Sub Init()
        Me.m_appInternal.Visible = True
    End Sub
#End Region

#Region "properties"
    Public Property Visible() As Boolean
        Get
            Return Me.m_appInternal.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.m_appInternal.Visible = value
        End Set
    End Property

#End Region

#Region "interface methods"
    Public Sub LoadChart(ByVal path As String)
        Me.m_appInternal.LoadChart(path)
    End Sub
#End Region

#Region " IDisposible Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern

    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(Boolean) below.
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Each call reports to the factory, which closes the window once no instances remain and it is
    ''' hidden.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Each instance created by this COM class should call its Dispose()
        ' method before termination.
        ' Tell the singleton factory class Instance Terminating() so that it
        ' knows when it can quit.
        If Me.m_disposed Then Return
        Me.m_disposed = True
        Me.m_appFactory.InstanceTerminating()
        ' This class does not maintain unmanaged resources of its own.
    End Sub

#End Region

End Class

' Declares the standard COM class factory interface, so managed code can call a COM object's
' factory through its IUnknown-based vtable.
Imports System.Runtime.InteropServices

<ComImportAttribute()> _
<ComVisibleAttribute(True)> _
<GuidAttribute("00000001-0000-0000-C000-000000000046")> _
<InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown)> _
Public Interface IClassFactory
    ''' <summary>
    ''' Creates an object and returns the interface named by riid in pvObject.
    ''' </summary>
    Sub CreateInstance(<MarshalAs(UnmanagedType.IUnknown)> ByVal pUnkOuter As Object, ByRef riid As Guid, <MarshalAs(UnmanagedType.Interface)> ByRef pvObject As Object)
    ''' <summary>
    ''' Nonzero keeps the server loaded; zero releases that lock.
    ''' </summary>
    Sub LockServer(<MarshalAs(UnmanagedType.I4)> ByVal lock As Integer)
End Interface

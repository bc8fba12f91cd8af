Imports System.Runtime.InteropServices

Namespace Win32
''' <summary>
''' Only shared declarations. The private constructor stops instances.
''' </summary>
Friend NotInheritable Class Kernel32
  Private Sub New()
  End Sub

  ''' <summary>
  ''' SetLastError:=True lets Marshal.GetLastWin32Error report why one of these calls failed, if
  ''' read right after it. HandleRef keeps the handle's owner alive until the call returns.
  ''' </summary>
  <System.Runtime.InteropServices.DllImport("kernel32.dll", SetLastError:=True)> _
  Public Shared Function GlobalLock(ByVal hmem As HandleRef) As IntPtr
    ' Returns the actual IntPtr
  End Function

  <System.Runtime.InteropServices.DllImport("kernel32.dll", SetLastError:=True)> _
  Public Shared Function GlobalUnlock(ByVal hmem As HandleRef) As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Bool)> Boolean
    ' Returns True on success, Error code can be obtained with
    ' Marshal.GetLastWin32Error
  End Function

  <System.Runtime.InteropServices.DllImport("kernel32.dll", SetLastError:=True)> _
  Public Shared Function GlobalSize(ByVal hmem As HandleRef) As Integer
    ' Returns the byte size of the GlobalAlloc'd piece of memory
  End Function
End Class
End Namespace

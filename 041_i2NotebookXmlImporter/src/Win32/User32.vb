' Declares user32 entry points for finding a top-level window by class or title, sending a window
' a message, and calling WinHelp. The empty bodies are never run: DllImport routes each call to
' the named Unicode ("W") export.
Imports System.Runtime.InteropServices

Namespace Win32
''' <summary>
''' The private constructor stops instances; only the Shared declarations are used.
''' </summary>
Friend NotInheritable Class User32
  Private Sub New()
  End Sub

  ''' <summary>
  ''' Returns IntPtr.Zero when no window matches; because of SetLastError, the cause can then be
  ''' read with Marshal.GetLastWin32Error.
  ''' </summary>
  <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="FindWindowW", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, SetLastError:=True)> _
  Public Shared Function FindWindow( _
  ByVal className As String, _
  ByVal windowName As String) As IntPtr

  End Function

  ''' <summary>
  ''' HandleRef keeps its wrapper object from being collected while the call runs.
  ''' </summary>
  <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="SendMessageW", CharSet:=System.Runtime.InteropServices.CharSet.Unicode)> _
  Public Shared Function SendWindowMessage(ByVal hwnd As HandleRef, ByVal msg As WindowMessage, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer

  End Function

  <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="WinHelpW", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, SetLastError:=True)> _
  Public Shared Function WinHelp( _
  ByVal hwnd As HandleRef, _
  ByVal helpPath As String, _
  ByVal command As WinHelpCommand, _
  ByVal data As IntPtr) As Boolean
  End Function

End Class
End Namespace

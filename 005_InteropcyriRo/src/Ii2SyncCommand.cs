/*
 * Declares a one-method IUnknown-based COM interface. DoCommand takes no arguments, and a failing
 * HRESULT from it surfaces in .NET as an exception.
 */
namespace Interop.cyriRo {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [Guid("29C44E0D-28D6-4C95-8DEF-A666763F5B70")]
    public interface Ii2SyncCommand {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DoCommand();
    }
}

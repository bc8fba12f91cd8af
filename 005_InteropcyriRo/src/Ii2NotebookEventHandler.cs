/*
 * Declares an IUnknown-based COM callback with one method, NotebookEnterIdleAfter, which receives
 * an integer Count by value and returns nothing.
 */
namespace Interop.cyriRo {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [Guid("29C44E07-28D6-4C95-8DEF-A666763F5B70")]
    public interface Ii2NotebookEventHandler {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void NotebookEnterIdleAfter([In] int Count);
    }
}

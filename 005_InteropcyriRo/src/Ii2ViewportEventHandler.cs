/*
 * Declares a COM callback whose one method, ViewportAreaChangeAfter, passes the affected viewport
 * to the handler as an interface pointer and expects no result.
 */
namespace Interop.cyriRo {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [Guid("29C44E0F-28D6-4C95-8DEF-A666763F5B70")]
    public interface Ii2ViewportEventHandler {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ViewportAreaChangeAfter([In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
    }
}

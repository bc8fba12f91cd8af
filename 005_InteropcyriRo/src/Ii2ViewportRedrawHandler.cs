/*
 * Declares a COM callback whose ViewportRedraw method receives a viewport. Its GUID does not share
 * the suffix used by the neighbouring interfaces.
 */
namespace Interop.cyriRo {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("898B27B8-A23F-49A6-81D1-051C6C05A349")]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface Ii2ViewportRedrawHandler {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ViewportRedraw([In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
    }
}

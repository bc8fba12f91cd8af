/*
 * Declares an IUnknown-based COM interface for a property page. Callers set a control through the
 * write-only Control property, read IsPageDirty and Title, and call Apply, which returns a bool.
 */
namespace Interop.cyriRo {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [Guid("29C44FA6-28D6-4C95-8DEF-A666763F5B70")]
    public interface Ii2PropertyPage {
        /// <summary>
        /// Accessors occupy vtable slots in declaration order, so these DispIds play no part in
        /// calls through this IUnknown-based interface.
        /// </summary>
        [DispId(1610678272)]
        object Control {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.IUnknown)]
            set;
        }
        [DispId(1610678273)]
        bool IsPageDirty {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        [DispId(1610678274)]
        string Title {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Apply();
    }
}

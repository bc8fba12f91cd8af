/*
 * Declares a COM interface whose single method, GetPages, receives a GUID collection object and
 * returns nothing, so any result can only pass through that object.
 */
namespace Interop.cyriRo {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("29C44FA5-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface Ii2SpecifyPropertyPages {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetPages([In, MarshalAs(UnmanagedType.Interface)] LNGuidCollection Pages);
    }
}

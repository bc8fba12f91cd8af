/*
 * Declares an IUnknown-based COM interface for options. InitialiseOptions receives a registry key
 * as a BSTR, and OnOptionsChanged is a parameterless notification with no result.
 */
namespace Interop.cyriRo {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("29C44E08-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface Ii2Options {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void InitialiseOptions([In, MarshalAs(UnmanagedType.BStr)] string RegistryKey);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnOptionsChanged();
    }
}

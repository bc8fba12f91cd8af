/*
 * Declares an IUnknown-based COM interface for themes. ThemeChanged is a bare notification, and
 * SetThemeColours passes a colours object to the implementation as a COM interface pointer.
 */
namespace Interop.cyriRo {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("29C4FF9A-28D6-4C95-8DEF-A666763F5B70")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface Ii2UIThemeScope {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ThemeChanged();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetThemeColours([In, MarshalAs(UnmanagedType.Interface)] LNUIThemeColours colours);
    }
}

using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Interop.i2NotebookPalette {
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FHidden)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("29C44EC0-28D6-4C95-8DEF-A666763F5B70")]
    public interface _DPaletteSiteControl {
        /// <summary>
        /// Hands back raw IUnknown; callers cast to the interface they need.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        object GetPaletteInterface();

        /// <summary>
        /// -552 is the standard ActiveX dispatch id for the About box.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        void AboutBox();
    }
}

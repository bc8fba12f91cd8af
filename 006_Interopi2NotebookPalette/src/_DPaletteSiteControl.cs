using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Interop.i2NotebookPalette {
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FHidden)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("29C44EC0-28D6-4C95-8DEF-A666763F5B70")]
    public interface _DPaletteSiteControl {
        /// <summary>
        /// The control's own size and list settings; the ActiveX wrapper exposes Width and Height
        /// as CtlWidth and CtlHeight, since a WinForms control already has those names.
        /// </summary>
        [DispId(1)]
        int Width { get; set; }

        [DispId(2)]
        int Height { get; set; }

        [DispId(3)]
        int MaxListWidth { get; set; }

        [DispId(4)]
        int ListDropDownHeight { get; set; }

        [DispId(5)]
        bool IsVertical { get; set; }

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

using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Interop.i2NotebookPalette {
    /// <summary>
    /// Licensed control: creation needs a valid license. ComSourceInterfaces takes a
    /// double-null-terminated list of event interfaces.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("Interop.i2NotebookPalette._DPaletteSiteControlEvents\0\0")]
    [Guid("29C44DCD-28D6-4C95-8DEF-A666763F5B70")]
    public class i2LinkPaletteClass : _DPaletteSiteControl, i2LinkPalette, _DPaletteSiteControlEvents_Event {
        /// <summary>
        /// DispId must match _DPaletteSiteControl so both bindings reach one member.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        public virtual extern object GetPaletteInterface();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        public virtual extern void AboutBox();
    }
}

/*
 * Declares the creatable, licensed COM control class whose members forward through the runtime to
 * the native control, exposing _DPaletteSiteControl and raising events through
 * _DPaletteSiteControlEvents.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Interop.i2NotebookPalette {
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("Interop.i2NotebookPalette._DPaletteSiteControlEvents\0\0")]
    [Guid("29C44DCD-28D6-4C95-8DEF-A666763F5B70")]
    public class i2LinkPaletteClass : _DPaletteSiteControl, i2LinkPalette, _DPaletteSiteControlEvents_Event {
        /// <summary>
        /// Each DispId here matches the same member on _DPaletteSiteControl, so dispatch calls
        /// through either one reach the same native property.
        /// </summary>
        [DispId(1)]
        public virtual extern int Width { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(2)]
        public virtual extern int Height { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(3)]
        public virtual extern int MaxListWidth { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(4)]
        public virtual extern int ListDropDownHeight { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(5)]
        public virtual extern bool IsVertical { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// PreserveSig means no HRESULT-to-exception translation; the returned object is marshaled
        /// as a raw IUnknown pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        public virtual extern object GetPaletteInterface();

        /// <summary>
        /// -552 is the standard dispatch ID for an ActiveX control's About box.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        public virtual extern void AboutBox();
    }
}

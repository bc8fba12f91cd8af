/*
 * Declares the COM interface a windowed component exposes for toolbar handling: reading and
 * setting the toolbar, reporting docking, visibility and drag progress, and negotiating size. In
 * each Preferred method one dimension is plain input and the other is passed by ref, so the
 * implementation can overwrite the proposed value.
 */
namespace Interop.cyriRo {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("29C44F48-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface Ii2WindowedComponent {
        [DispId(1610678272)]
        Ii2AppToolbar Toolbar {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        /// <summary>
        /// For example, a caller passes Width 200 and Height 30. If the implementation sets Height
        /// to 40, the caller sees 40 after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void PreferredHeightWhenHorizontal([In] int Width, [In, Out] ref int Height);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void PreferredHeightWhenVertical([In] int Width, [In, Out] ref int Height);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void PreferredWidthWhenHorizontal([In, Out] ref int Width, [In] int Height);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void PreferredWidthWhenVertical([In, Out] ref int Width, [In] int Height);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ResetToolbar();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetToolbar([In, MarshalAs(UnmanagedType.Interface)] Ii2AppToolbar Toolbar, [In] bool NewToolbar);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ToolbarDockedStateChanged([In] bool NewStateDocked, [In] ToolbarDockStyle NewPosition);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ToolbarDrag();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ToolbarDragCancelled();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ToolbarDragFinished();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ToolbarDragStarted();
        /// <summary>
        /// EnableDefault is the only in-out value here. HWnd arrives as a 32-bit int.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ToolbarMouseDownDo([In] int MouseButton, [In] int HWnd, [In] int ScreenX, [In] int ScreenY, [In, Out] ref bool EnableDefault);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ToolbarShownStateChanged([In] bool NewStateVisible);
    }
}

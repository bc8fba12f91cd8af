/*
 * Declares the COM callback for OLE drag-and-drop over a chart, with a Do and an After method each
 * for enter, over, leave and drop. The data object crosses as a raw IUnknown, so the handler
 * receives it without a specific interface type. Effect is passed by ref to every method except
 * the leave pair, so the caller reads back any drop effect the handler sets. Only the Do methods
 * add the ref EnableDefault flag.
 */
namespace Interop.cyriRo {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("29C4FF90-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface Ii2OleMouseEventHandler {
        /// <summary>
        /// Button and Shift arrive as plain integers. The slot order of these eight methods fixes
        /// the vtable layout the native caller expects.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OleDragEnterAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.IUnknown)] object DataObject, [In, Out] ref int Effect, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OleDragEnterDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.IUnknown)] object DataObject, [In, Out] ref int Effect, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View, [In, Out] ref bool EnableDefault);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OleDragLeaveAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In, MarshalAs(UnmanagedType.IUnknown)] object DataObject, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
        /// <summary>
        /// View has no In attribute here, but a by-value parameter is marshalled as input by
        /// default, so it behaves like the other View parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OleDragLeaveDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In, MarshalAs(UnmanagedType.IUnknown)] object DataObject, [MarshalAs(UnmanagedType.Interface)] LNViewport View, [In, Out] ref bool EnableDefault);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OleDragOverAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.IUnknown)] object DataObject, [In, Out] ref int Effect, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OleDragOverDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.IUnknown)] object DataObject, [In, Out] ref int Effect, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View, [In, Out] ref bool EnableDefault);
        /// <summary>
        /// The drop pair takes no Button or Shift, only the chart coordinates, the data object,
        /// Effect and the view.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OleDropAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.IUnknown)] object DataObject, [In, Out] ref int Effect, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OleDropDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.IUnknown)] object DataObject, [In, Out] ref int Effect, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View, [In, Out] ref bool EnableDefault);
    }
}

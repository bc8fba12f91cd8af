/*
 * Declares a COM callback interface that reports notebook commands run on the application, a chart
 * or a viewport. Each target has a Do method and an After method. In the Do method, Succeeded and
 * EnableDefault are passed by ref, so the caller reads back any value the handler writes. The
 * After method receives Succeeded by value only, so nothing the handler does to it returns to the
 * caller.
 */
namespace Interop.cyriRo {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The interface is IUnknown-based, so calls bind to vtable slots in declaration order.
    /// Reordering or inserting methods here breaks binding to the native implementation.
    /// </summary>
    [ComImport]
    [Guid("29C44E06-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface Ii2NotebookCommandEventHandler {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void NotebookApplicationCommandAfter([In] int CommandId, [In] bool Succeeded);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void NotebookApplicationCommandDo([In] int CommandId, [In, Out] ref bool Succeeded, [In, Out] ref bool EnableDefault);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void NotebookChartCommandAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int CommandId, [In] bool Succeeded);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void NotebookChartCommandDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int CommandId, [In, Out] ref bool Succeeded, [In, Out] ref bool EnableDefault);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void NotebookChartCommandWithItemIdAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int CommandId, [In] int Parameter, [In] bool Succeeded);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void NotebookChartCommandWithItemIdDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int CommandId, [In] int Parameter, [In, Out] ref bool Succeeded, [In, Out] ref bool EnableDefault);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void NotebookViewportCommandAfter([In, MarshalAs(UnmanagedType.Interface)] LNViewport View, [In] int CommandId, [In] bool Succeeded);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void NotebookViewportCommandDo([In, MarshalAs(UnmanagedType.Interface)] LNViewport View, [In] int CommandId, [In, Out] ref bool Succeeded, [In, Out] ref bool EnableDefault);
    }
}

/*
 * Dispatches the chart engine's commands by number: a caller can run a command, or run one against
 * a chart item given by its Id, and can ask first whether either form is enabled.
 */
namespace Interop.cyriRo
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("29C44E2A-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(((System.Int16)(4304)))]
    public interface LNCommands : II2_Dispatch
    {
        /// <summary>
        /// Redeclared from II2_Dispatch with new so that it keeps its vtable slot ahead of the
        /// command methods; moving or dropping it would shift every call below.
        /// </summary>
        [DispId(1610743808)]
        new int GetpThis { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610743808)] [TypeLibFunc(((System.Int16)(65)))] get; }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809344)]
        bool CallCommand([In] int Command);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809345)]
        bool CallCommandWithItemId([In] int Command, [In] int ItemId);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809346)]
        bool IsCommandEnabled([In] int Command);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809347)]
        bool IsCommandWithItemIdEnabled([In] int Command, [In] int ItemId);
    }
}

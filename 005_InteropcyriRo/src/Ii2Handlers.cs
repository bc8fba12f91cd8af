/*
 * Declares the COM interfaces through which a host and its components talk: scope interfaces that
 * hand a component its application, handler interfaces for in-place text editing and chart mouse
 * events, and dual interfaces for a database class of an online source and its commands. The
 * handler interfaces are IUnknown-based, so their methods are called by vtable slot in the order
 * they are declared here. Reordering, inserting or removing a method shifts every later slot and
 * calls the wrong method. Most events come as a Do call, which can veto the default action through
 * EnableDefault, followed by an After call that cannot.
 */
namespace Interop.cyriRo
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Like Ii2ChartScope and Ii2ConnectorScope: the host hands a component its application.
    /// </summary>
    [Guid("1B136AA6-C48E-4465-9770-6C2C8C646CFF"), TypeLibType((short) 0x100), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface Ii2ApplicationScope
    {
        /// <summary>
        /// The application arrives as an IDispatch reference, so the component sees a late-bound
        /// object rather than a typed interface and must cast or call it by name.
        /// </summary>
        void SetApplication([In, MarshalAs(UnmanagedType.IDispatch)] object Application);
    }

    [Guid("8102C470-785B-4DCC-9016-2516C3805F38"), TypeLibType((short) 0x100), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface Ii2AuthorDescription
    {
        /// <summary>
        /// Both strings are BSTRs marshalled in and out by reference, so the callee can replace the
        /// caller's values in place; the result comes back as a bool.
        /// </summary>
        bool GetAuthorDescription([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Description, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Encrypted);
    }

    /// <summary>
    /// Declares no members and carries only its IID, so a caller can ask a component for it with
    /// QueryInterface or a cast, but cannot call anything through it.
    /// </summary>
    [Guid("6EBF844A-9F53-4C60-A69B-D3C38060C721"), TypeLibType((short) 0x100), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface Ii2AppToolbar
    {
    }

    /// <summary>
    /// Called around in-place editing of an item's text, in the order of the _DLinkDataEvents
    /// ChartItemText events. A Do handler that clears EnableDefault stops the step.
    /// </summary>
    [Guid("78186D57-CE0B-4B82-9EA4-81D5944AE442"), TypeLibType((short) 0x100), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface Ii2ChartItemTextEventHandler
    {
        /// <summary>
        /// The item is about to enter text editing; a handler that sets EnableDefault to false
        /// keeps the edit from starting.
        /// </summary>
        void ChartItemTextEditDo([In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, Out] ref bool EnableDefault);
        /// <summary>
        /// After call of the edit step; it has no EnableDefault, so a handler here can react but
        /// cannot stop anything.
        /// </summary>
        void ChartItemTextEditAfter([In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem);
        /// <summary>
        /// NewText is passed in by value as a BSTR, so changing it inside the handler does not
        /// alter the text that is confirmed; the handler can only let it through or refuse it with
        /// EnableDefault.
        /// </summary>
        void ChartItemTextConfirmDo([In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.BStr)] string NewText, [In, Out] ref bool EnableDefault);
        void ChartItemTextConfirmAfter([In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem);
        /// <summary>
        /// Cancelling has only an After call, so no handler can keep an edit from being cancelled.
        /// </summary>
        void ChartItemTextCancelAfter([In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem);
    }

    /// <summary>
    /// The mouse events of a chart; Ii2ChartMouseEventHandler2 repeats them and adds mouse moves.
    /// </summary>
    [Guid("37C56F32-FA1E-444C-AA82-02ADC88C45E7"), TypeLibType((short) 0x100), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface Ii2ChartMouseEventHandler
    {
        /// <summary>
        /// Events are listed alphabetically, After before Do, and the vtable slots follow that
        /// listing. Button and Shift are plain ints, and ChartItem and View are interface
        /// references.
        /// </summary>
        void ChartMouseDoubleClickAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
        /// <summary>
        /// A double click's Do call carries EnableDefault by reference; setting it to false keeps
        /// the chart's own double-click action from running.
        /// </summary>
        void ChartMouseDoubleClickDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View, [In, Out] ref bool EnableDefault);
        void ChartMouseDownAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
        void ChartMouseDownDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View, [In, Out] ref bool EnableDefault);
        /// <summary>
        /// Drag enter and drag leave pass no ChartItem, unlike the other drag events and the click
        /// events, so a handler for them gets only the chart, position and viewport.
        /// </summary>
        void ChartMouseDragEnterAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
        void ChartMouseDragEnterDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View, [In, Out] ref bool EnableDefault);
        void ChartMouseDragFinishAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
        void ChartMouseDragFinishDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View, [In, Out] ref bool EnableDefault);
        void ChartMouseDragLeaveAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
        void ChartMouseDragLeaveDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View, [In, Out] ref bool EnableDefault);
        void ChartMouseDragOverAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
        void ChartMouseDragOverDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View, [In, Out] ref bool EnableDefault);
        /// <summary>
        /// Drag start, drag over and drag finish each pass a ChartItem, and each has a Do that can
        /// veto its step through EnableDefault.
        /// </summary>
        void ChartMouseDragStartAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
        void ChartMouseDragStartDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View, [In, Out] ref bool EnableDefault);
        void ChartMouseUpAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
        void ChartMouseUpDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View, [In, Out] ref bool EnableDefault);
    }

    /// <summary>
    /// A database class of an online source, with the commands it offers for a menu. Execute and
    /// CanExecute take the command's argument, or Nothing.
    /// </summary>
    [ComImport, Guid("4B249496-ADC6-4253-9233-FB3AF22934F5"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface DBDatabaseClass : II2_Dispatch
    {
        /// <summary>
        /// Command is an indexed property, so it appears as the get_Command accessor marked
        /// SpecialName; CommandCount says how many indices there are.
        /// </summary>
        [DispId(0x60030000), SpecialName]
        DBDatabaseCommand get_Command([In] int Index);
        [DispId(0x60030001)]
        int CommandCount { get; }
    }

    /// <summary>
    /// One command of a database class: it is tested with CanExecute and run with Execute, both
    /// taking the same kind of argument.
    /// </summary>
    [ComImport, Guid("070E3C6D-89D8-464D-BEC8-5B2B2F9FF998"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface DBDatabaseCommand : II2_Dispatch
    {
        /// <summary>
        /// Parameter is marshalled as a VARIANT, so any value can be passed, and passing null sends
        /// an empty one.
        /// </summary>
        [DispId(0x60030000)]
        bool CanExecute([In, MarshalAs(UnmanagedType.Struct)] object Parameter);
        [DispId(0x60030001)]
        void Execute([In, MarshalAs(UnmanagedType.Struct)] object Parameter);
        /// <summary>
        /// Name is read-only; it is the text a caller can show for the command.
        /// </summary>
        [DispId(0x60030002)]
        string Name { get; }
    }
}

/*
 * Declares COM interfaces that managed code uses to call into or implement the extension points of
 * a native chart component. These cover chart mouse event hooks, setters that hand an object a
 * chart, connector or locale, command and menu item descriptions and their collections,
 * incremental layout settings, and name queries. Every interface is IUnknown-based and marked
 * ComImport, so calls go through the vtable in declaration order and the runtime supplies each
 * body. Member order, parameter types and marshalling attributes must therefore match the native
 * definitions exactly. Menu types nest: a collection yields items whose SubMenu is again a
 * collection.
 */
namespace Interop.cyriRo
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Adds paired "Do" and "After" callbacks for double-click, button down and up, move, and the
    /// drag stages on top of Ii2ChartMouseEventHandler. The TypeLibType value 0x100 is
    /// TypeLibTypeFlags.FOleAutomation, which marks the interface as using only
    /// Automation-compatible types.
    /// </summary>
    [Guid("29C4FF8F-28D6-4C95-8DEF-A666763F5B70"), TypeLibType((short) 0x100), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface Ii2ChartMouseEventHandler2 : Ii2ChartMouseEventHandler
    {
        /// <summary>
        /// Receives the same chart, button, shift, position, item and viewport arguments as
        /// ChartMouseDoubleClickDo, but has no EnableDefault flag. An implementation therefore has
        /// no channel to report a choice back through this call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ChartMouseDoubleClickAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
        /// <summary>
        /// EnableDefault is [In, Out] by reference, so the caller's value arrives and whatever the
        /// implementation leaves in it is marshalled back. With no MarshalAs attribute, the bool
        /// crosses as a VARIANT_BOOL, which is the COM default for interface methods.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ChartMouseDoubleClickDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View, [In, Out] ref bool EnableDefault);
        /// <summary>
        /// Same argument list as ChartMouseDoubleClickAfter, reported for a button-down event.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ChartMouseDownAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
        /// <summary>
        /// Same shape as ChartMouseDoubleClickDo, so the EnableDefault value written here is
        /// returned to the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ChartMouseDownDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View, [In, Out] ref bool EnableDefault);
        /// <summary>
        /// Unlike most methods in this interface, the drag-enter pair carries no ChartItem
        /// argument, only the chart, button, shift, coordinates and viewport.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ChartMouseDragEnterAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
        /// <summary>
        /// Like ChartMouseDragEnterAfter it lacks ChartItem, but it adds the by-reference
        /// EnableDefault flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ChartMouseDragEnterDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View, [In, Out] ref bool EnableDefault);
        /// <summary>
        /// Drag-finish callbacks take a ChartItem argument, as drag start and drag over do.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ChartMouseDragFinishAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
        /// <summary>
        /// EnableDefault follows the same in-out rule as the other Do methods.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ChartMouseDragFinishDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View, [In, Out] ref bool EnableDefault);
        /// <summary>
        /// Drag leave, like drag enter, omits ChartItem.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ChartMouseDragLeaveAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
        /// <summary>
        /// Chart, button, shift, coordinates and viewport, plus the in-out EnableDefault flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ChartMouseDragLeaveDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View, [In, Out] ref bool EnableDefault);
        /// <summary>
        /// Drag-over signature matches the other item-bearing After methods.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ChartMouseDragOverAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
        /// <summary>
        /// Drag-over Do variant, carrying the in-out EnableDefault flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ChartMouseDragOverDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View, [In, Out] ref bool EnableDefault);
        /// <summary>
        /// Drag-start After variant, with ChartItem included.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ChartMouseDragStartAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
        /// <summary>
        /// Drag-start Do variant, with ChartItem and the in-out EnableDefault flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ChartMouseDragStartDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View, [In, Out] ref bool EnableDefault);
        /// <summary>
        /// Button-up After variant, with the same argument set as ChartMouseDownAfter.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ChartMouseUpAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
        /// <summary>
        /// Button-up Do variant, with the same argument set as ChartMouseDownDo.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ChartMouseUpDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View, [In, Out] ref bool EnableDefault);
        /// <summary>
        /// Move After variant. Button and Shift are passed as plain 32-bit ints with no conversion.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ChartMouseMoveAfter([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View);
        /// <summary>
        /// Last slot in this interface's vtable, so any member added after it must also exist at
        /// that position natively.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ChartMouseMoveDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] int Button, [In] int Shift, [In] int ChartX, [In] int ChartY, [In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In, MarshalAs(UnmanagedType.Interface)] LNViewport View, [In, Out] ref bool EnableDefault);
    }

    /// <summary>
    /// A single setter that hands an implementing object a chart.
    /// </summary>
    [Guid("29C44DF1-28D6-4C95-8DEF-A666763F5B70"), TypeLibType((short) 0x100), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface Ii2ChartScope
    {
        /// <summary>
        /// The chart is typed as object and marshalled as IDispatch rather than LNChart. Any object
        /// passed must therefore be exposable through IDispatch.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetChart([In, MarshalAs(UnmanagedType.IDispatch)] object Chart);
    }

    /// <summary>
    /// TypeLibType 0x110 combines FOleAutomation with FHidden. Exposes read-only access to command
    /// entries by count and index.
    /// </summary>
    [Guid("29C44DF3-28D6-4C95-8DEF-A666763F5B70"), TypeLibType((short) 0x110), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface Ii2CommandCollection
    {
        /// <summary>
        /// Read-only count of entries reachable through the indexer.
        /// </summary>
        [DispId(0x60070000)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// DispId 0 is DISPID_VALUE, which makes this indexer the default member for late-bound
        /// callers. Whether Index starts at zero or one is not fixed here, so it must follow the
        /// native collection.
        /// </summary>
        [DispId(0)]
        Ii2CommandUI this[[In] int Index] { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    /// <summary>
    /// Has no TypeLibType attribute, unlike most interfaces here. Describes how a command is shown:
    /// texts, pictures and a help call.
    /// </summary>
    [Guid("29C44DF4-28D6-4C95-8DEF-A666763F5B70"), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface Ii2CommandUI
    {
        /// <summary>
        /// A BStr return is converted to a managed string by the marshaller, which then frees the
        /// native BSTR.
        /// </summary>
        [DispId(0x60070000)]
        string MenuText { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Returns the picture through the stdole IPicture interface.
        /// </summary>
        [DispId(0x60070001)]
        stdole.IPicture Picture { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Returns the same kind of picture typed as the stdole StdPicture coclass interface, which
        /// is dispatch-capable for late-bound use.
        /// </summary>
        [DispId(0x60070002)]
        stdole.StdPicture PictureDisp { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Read-only text exposed for a status display, returned as a BSTR.
        /// </summary>
        [DispId(0x60070003)]
        string StatusText { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Read-only tooltip text, returned as a BSTR.
        /// </summary>
        [DispId(0x60070004)]
        string TooltipText { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Takes no arguments and returns nothing, so any failure can surface only as a COM error
        /// HRESULT, which becomes an exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void CallHelpOn();
    }

    /// <summary>
    /// Exposes only a read-only name.
    /// </summary>
    [Guid("29C44DF5-28D6-4C95-8DEF-A666763F5B70"), TypeLibType((short) 0x100), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface Ii2Component
    {
        /// <summary>
        /// BSTR return, converted and freed by the marshaller as for the other string getters.
        /// </summary>
        [DispId(0x60070000)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
    }

    /// <summary>
    /// Counterpart of Ii2ChartScope that hands over a connector instead of a chart.
    /// </summary>
    [Guid("29C44DF7-28D6-4C95-8DEF-A666763F5B70"), TypeLibType((short) 0x100), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface Ii2ConnectorScope
    {
        /// <summary>
        /// Like SetChart, takes an object marshalled as IDispatch.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetConnector([In, MarshalAs(UnmanagedType.IDispatch)] object Connector);
    }

    /// <summary>
    /// Two read-write properties; each getter and setter occupies its own vtable slot, in
    /// declaration order.
    /// </summary>
    [Guid("29C44DFD-28D6-4C95-8DEF-A666763F5B70"), ComImport, TypeLibType((short) 0x100), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface Ii2IncrementalLayout
    {
        /// <summary>
        /// The setter's [param: In] attribute makes the value travel to the native side only.
        /// </summary>
        [DispId(0x60070000)]
        int FirstChartItemId { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        /// <summary>
        /// The bool crosses as a VARIANT_BOOL in both the getter and the setter.
        /// </summary>
        [DispId(0x60070002)]
        bool LayoutIncrementally { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
    }

    /// <summary>
    /// A single setter that passes a locale value to the implementing object.
    /// </summary>
    [Guid("29C44E03-28D6-4C95-8DEF-A666763F5B70"), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType((short) 0x100)]
    public interface Ii2LocaleScope
    {
        /// <summary>
        /// LocaleID is passed as a plain 32-bit int with no conversion.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetLocale([In] int LocaleID);
    }

    /// <summary>
    /// A menu hook with one method.
    /// </summary>
    [Guid("29C44FD5-28D6-4C95-8DEF-A666763F5B70"), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType((short) 0x100)]
    public interface Ii2MenuEventHandler
    {
        /// <summary>
        /// Unlike the mouse Do methods it has no EnableDefault flag. It receives an
        /// Ii2MenuItemCollection, whose Add and Remove members let an implementation edit the menu.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ShowMenuDo([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In, MarshalAs(UnmanagedType.Interface)] LNMenuPositions MenuPositions, [In, MarshalAs(UnmanagedType.Interface)] Ii2MenuItemCollection Menu);
    }

    /// <summary>
    /// Has no TypeLibType attribute. A read-only description of one menu entry, plus two actions.
    /// </summary>
    [Guid("29C44FD6-28D6-4C95-8DEF-A666763F5B70"), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface Ii2MenuItem
    {
        /// <summary>
        /// The Checked and Enabled states are read-only here; nothing in this interface sets them.
        /// </summary>
        [DispId(0x60070000)]
        bool Checked { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Separate pictures exist for checked and disabled states, alongside Picture.
        /// </summary>
        [DispId(0x60070001)]
        stdole.IPicture CheckedPicture { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Description text, returned as a BSTR.
        /// </summary>
        [DispId(0x60070002)]
        string Description { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Disabled-state picture, typed as stdole IPicture.
        /// </summary>
        [DispId(0x60070003)]
        stdole.IPicture DisabledPicture { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Read-only enabled state, marshalled as a VARIANT_BOOL.
        /// </summary>
        [DispId(0x60070004)]
        bool Enabled { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Menu text, returned as a BSTR.
        /// </summary>
        [DispId(0x60070005)]
        string MenuText { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Default picture, typed as stdole IPicture.
        /// </summary>
        [DispId(0x60070006)]
        stdole.IPicture Picture { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Read-only separator flag, marshalled as a VARIANT_BOOL.
        /// </summary>
        [DispId(0x60070007)]
        bool Separator { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Returns another Ii2MenuItemCollection, which lets menus nest to any depth.
        /// </summary>
        [DispId(0x60070008)]
        Ii2MenuItemCollection SubMenu { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Execute takes no arguments, so the item must already hold whatever it needs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Execute();
        /// <summary>
        /// ShowHelp likewise takes no arguments and returns nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ShowHelp();
    }

    /// <summary>
    /// A mutable menu list. Items are fetched through a method rather than an indexer, unlike
    /// Ii2CommandCollection.
    /// </summary>
    [Guid("29C44FD7-28D6-4C95-8DEF-A666763F5B70"), TypeLibType((short) 0x100), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComImport]
    public interface Ii2MenuItemCollection
    {
        /// <summary>
        /// Read-only count of items in the collection.
        /// </summary>
        [DispId(0x60070000)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Item is an ordinary vtable method, so late-bound default-member lookup does not apply to
        /// it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Ii2MenuItem Item([In] int Index);
        /// <summary>
        /// MenuPosition is an enum, so it crosses as its underlying integer value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Add([In, MarshalAs(UnmanagedType.Interface)] Ii2MenuItem Item, [In] MenuPosition Position);
        /// <summary>
        /// Removes by index, using the same index convention as Item.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Remove([In] int Index);
    }

    /// <summary>
    /// Two read-only bools, each marshalled as a VARIANT_BOOL.
    /// </summary>
    [Guid("29C44DFB-28D6-4C95-8DEF-A666763F5B70"), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType((short) 0x100)]
    public interface Ii2MenuState
    {
        /// <summary>
        /// Checked state, readable only.
        /// </summary>
        [DispId(0x60070000)]
        bool CheckedState { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Enabled state, readable only.
        /// </summary>
        [DispId(0x60070001)]
        bool EnabledState { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
    }

    /// <summary>
    /// Exposes a single read-only class name.
    /// </summary>
    [Guid("29C44E04-28D6-4C95-8DEF-A666763F5B70"), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType((short) 0x100)]
    public interface Ii2NamedClass
    {
        /// <summary>
        /// BSTR return, converted to a managed string and freed by the marshaller.
        /// </summary>
        [DispId(0x60070000)]
        string ClassName { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
    }
}

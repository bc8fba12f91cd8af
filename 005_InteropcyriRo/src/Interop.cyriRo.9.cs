/*
 * Declares four COM interfaces that managed code uses to call into an unmanaged component: a
 * graphic viewport, an extended viewport, a collection of string identifiers and a horizontal
 * layout. None of the members has a managed body; each call crosses into COM, where it binds
 * either through the vtable slot given by declaration order or through its DispId. Dispatch ids
 * share a pattern: 0x6002 in the high word for GetpThis, 0x6003 for the first declared level and
 * 0x6004 for the additions in LNGraphicViewport2. Failing HRESULTs come back as exceptions because
 * no member sets PreserveSig.
 */
namespace Interop.cyriRo
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Security;

    /// <summary>
    /// The Guid has to match the interface identifier the component answers to in QueryInterface,
    /// or casting a COM object to this type fails. FDual exposes the members both through the
    /// vtable and by DispId, and FNonExtensible says the dispatch set is fixed, with no members
    /// added at run time.
    /// </summary>
    [Guid("29C44E45-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType((TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FOleAutomation))]
    [ComImport]
    public interface LNGraphicViewport : II2_Dispatch
    {
        /// <summary>
        /// Hidden and restricted, so type browsers and late-bound script clients don't see it; it
        /// returns a raw int and not a typed object.
        /// </summary>
        [DispId(0x60020000)]
        int GetpThis { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020000), TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] get; }
        /// <summary>
        /// The returned pointer is marshaled as a COM interface and wrapped in a runtime callable
        /// wrapper typed as LNCommands; a null pointer comes back as null.
        /// </summary>
        [DispId(0x60030000)]
        LNCommands Commands { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x60030000), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x60030001)]
        int CommandState { [DispId(0x60030001), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Inside a COM interface a bool parameter or return marshals as a two-byte VARIANT_BOOL by
        /// default, so the component sees -1 for true and 0 for false.
        /// </summary>
        [DispId(0x60030002)]
        bool GridShown { [DispId(0x60030002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: In] [DispId(0x60030002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        /// <summary>
        /// Travels as a 4-byte single-precision float; the range it accepts is set by the component
        /// and is not checked here.
        /// </summary>
        [DispId(0x60030004)]
        float Scaling { [DispId(0x60030004), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: In] [DispId(0x60030004), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        /// <summary>
        /// Get-only; ScreenX, ScreenY, ViewHeight and ViewWidth can only be read from this side.
        /// </summary>
        [DispId(0x60030006)]
        int ScreenX { [DispId(0x60030006), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x60030007)]
        int ScreenY { [DispId(0x60030007), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x60030008)]
        bool TimeBarVisible { [DispId(0x60030008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: In] [DispId(0x60030008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(0x6003000a)]
        int ViewHeight { [DispId(0x6003000a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x6003000b)]
        int ViewWidth { [DispId(0x6003000b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// ViewX and ViewY can be read and written; each setter is a separate call sharing the
        /// getter's DispId, and assigning both sends two calls, one after the other.
        /// </summary>
        [DispId(0x6003000c)]
        int ViewX { [DispId(0x6003000c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: In] [DispId(0x6003000c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(0x6003000e)]
        int ViewY { [DispId(0x6003000e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: In] [DispId(0x6003000e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        /// <summary>
        /// ZoomPointX and ZoomPointY are read and written separately, so a new point set through
        /// them reaches the component one coordinate at a time.
        /// </summary>
        [DispId(0x60030010)]
        int ZoomPointX { [DispId(0x60030010), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: In] [DispId(0x60030010), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(0x60030012)]
        int ZoomPointY { [DispId(0x60030012), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: In] [DispId(0x60030012), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }

        /// <summary>
        /// Takes both coordinates in one call, unlike setting ViewX and ViewY one after the other.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030014)]
        void ScrollTo([In] int X, [In] int Y);
        /// <summary>
        /// Takes the same three arguments as ZoomAndPanTo below; the two differ only in the DispId
        /// and vtable slot they reach.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030015)]
        void SmoothZoomAndPanTo([In] int X, [In] int Y, [In] float Scaling);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030016)]
        void ZoomAndPanTo([In] int X, [In] int Y, [In] float Scaling);
    }

    /// <summary>
    /// Has its own Guid, so a component object that answers only to LNGraphicViewport fails the
    /// cast to this type. FDispatchable is set here and not on the base.
    /// </summary>
    [Guid("29C44FC6-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType((TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FOleAutomation))]
    [ComImport]
    public interface LNGraphicViewport2 : LNGraphicViewport
    {
        #region Imported methods and properties

        /// <summary>
        /// Each base member is declared again with new, in the base's order and with the same
        /// DispIds, because the runtime builds a COM interface's vtable only from the members
        /// declared on that interface. Reordering, removing or adding any of them moves the slots
        /// after it and calls would reach the wrong function.
        /// </summary>
        [DispId(0x60020000)]
        new int GetpThis { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020000), TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] get; }
        [DispId(0x60030000)]
        new LNCommands Commands { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x60030000), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x60030001)]
        new int CommandState { [DispId(0x60030001), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x60030002)]
        new bool GridShown { [DispId(0x60030002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: In] [DispId(0x60030002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(0x60030004)]
        new float Scaling { [DispId(0x60030004), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: In] [DispId(0x60030004), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(0x60030006)]
        new int ScreenX { [DispId(0x60030006), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x60030007)]
        new int ScreenY { [DispId(0x60030007), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x60030008)]
        new bool TimeBarVisible { [DispId(0x60030008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: In] [DispId(0x60030008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(0x6003000a)]
        new int ViewHeight { [DispId(0x6003000a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x6003000b)]
        new int ViewWidth { [DispId(0x6003000b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x6003000c)]
        new int ViewX { [DispId(0x6003000c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: In] [DispId(0x6003000c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(0x6003000e)]
        new int ViewY { [DispId(0x6003000e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: In] [DispId(0x6003000e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(0x60030010)]
        new int ZoomPointX { [DispId(0x60030010), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: In] [DispId(0x60030010), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(0x60030012)]
        new int ZoomPointY { [DispId(0x60030012), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: In] [DispId(0x60030012), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030014)]
        new void ScrollTo([In] int X, [In] int Y);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030015)]
        new void SmoothZoomAndPanTo([In] int X, [In] int Y, [In] float Scaling);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030016)]
        new void ZoomAndPanTo([In] int X, [In] int Y, [In] float Scaling);

        #endregion

        /// <summary>
        /// The members added at this level come after all the repeated ones, so their vtable slots
        /// follow the base layout; their DispIds use 0x6004 in the high word.
        /// </summary>
        [DispId(0x60040000)]
        bool IsANBView { [DispId(0x60040000), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// ThemeIconBarVisible, DragHandlesVisible and DragMode are read-write booleans, each
        /// marshaled as VARIANT_BOOL like GridShown.
        /// </summary>
        [DispId(0x60040001)]
        bool ThemeIconBarVisible { [DispId(0x60040001), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: In] [DispId(0x60040001), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(0x60040003)]
        bool DragHandlesVisible { [DispId(0x60040003), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: In] [DispId(0x60040003), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(0x60040005)]
        bool DragMode { [DispId(0x60040005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: In] [DispId(0x60040005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
    }

    /// <summary>
    /// Holds strings rather than Guid values: the indexer returns a BSTR and Add takes one, so
    /// callers pass and get identifiers as text.
    /// </summary>
    [Guid("29C44FA4-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType((TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FOleAutomation))]
    [ComImport]
    public interface LNGuidCollection : II2_Dispatch
    {
        [DispId(0x60020000)]
        int GetpThis { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020000), TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] get; }
        /// <summary>
        /// Read-only from this side; only Add, below, can grow the collection.
        /// </summary>
        [DispId(0x60030000)]
        int Count { [DispId(0x60030000), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// The BSTR the component returns is turned into a managed string and freed by the
        /// marshaller. Whether Index starts at 0 or 1 and what an out-of-range index does are up to
        /// the component; a failing HRESULT surfaces as an exception.
        /// </summary>
        [DispId(0x60030001)]
        string this[[In] int Index] { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x60030001), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }

        /// <summary>
        /// The managed string is copied into a new BSTR for the call and that copy is freed after
        /// it returns. Nothing here checks for duplicates.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030002)]
        void Add([MarshalAs(UnmanagedType.BStr), In] string Item);
    }

    /// <summary>
    /// Declares only GetpThis and three methods, so managed callers can add items, clear them and
    /// run a layout but cannot read the items back through this interface.
    /// </summary>
    [Guid("29C44F93-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType((TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FOleAutomation))]
    [ComImport]
    public interface LNHorizontalLayout : II2_Dispatch
    {
        /// <summary>
        /// The attributes are in a different order than on the other GetpThis members; attribute
        /// order does not change the dispatch id or the vtable slot.
        /// </summary>
        [DispId(0x60020000)]
        int GetpThis { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden), DispId(0x60020000)] get; }

        /// <summary>
        /// Items are identified only by an int Id; the IsOrdered flag travels as VARIANT_BOOL.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030000)]
        void AddItem([In] int Id, [In] bool IsOrdered);
        /// <summary>
        /// Takes no arguments and returns nothing, so callers cannot tell from here how many items
        /// were removed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030001)]
        void Clear();
        /// <summary>
        /// LayoutOptionMask is passed by value, and its flags are read by the component.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030002)]
        void Layout([In] LayoutOptionMask LayoutOptions);
    }
}

/*
 * Declares the managed view of a COM type library so C# code can drive a link view: dual
 * interfaces for a graphic viewport and a chart viewport, a dispatch-only control interface, a
 * dispatch-only event source, the creatable class that ties them together, and delegates for its
 * two events. No member has a managed body. Every call is routed by the runtime to the COM object
 * behind a runtime callable wrapper. Dual interfaces are bound through their vtable in declaration
 * order and also through IDispatch by DispId, while the two dispatch-only interfaces are reached
 * only by DispId. Reordering, removing or inserting members changes which native entry a call
 * reaches.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Diagnostics.Contracts;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.Versioning;
using System.Security;
using Interop.cyriRo;

namespace Interop.i2NotebookView
{
    #region Typelib 'i2NotebookView'

    #region 'LNGraphicViewport' Interface
    /// <summary>
    /// Imported dual interface: its Guid is the interface ID the runtime asks for through
    /// QueryInterface when a wrapper is cast to this type, so it must match the native definition
    /// exactly. Members stay in native vtable order, and moving one shifts every later call onto
    /// the wrong slot.
    /// </summary>
    [Guid("29C44E45-28D6-4C95-8DEF-A666763F5B70"), 
     TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable),
     InterfaceType(ComInterfaceType.InterfaceIsDual),
     ComImport]
    public interface LNGraphicViewport : II2_Dispatch
    {
        /// <summary>
        /// Flagged restricted and hidden on its getter, and returned as a 32-bit I4, so it cannot
        /// carry anything wider than 32 bits.
        /// </summary>
        [DispId(1610743808)]
        int GetpThis
        {
            [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)][return: MarshalAs(UnmanagedType.I4)]
            get;
        }

        [DispId(1610809344)]
        LNCommands Commands
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809344)][return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Read-only: only a getter is declared, so assigning it does not compile. It is a plain
        /// 32-bit integer, and no meaning for its bits is defined here.
        /// </summary>
        [DispId(1610809345)]
        int CommandState
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.I4)]
            get;
        }

        /// <summary>
        /// Read-write flag marshaled as VARIANT_BOOL, the 16-bit COM boolean in which true is -1
        /// and false is 0. The interop layer converts in both directions, so callers use ordinary
        /// bool values. The next DispId skips one number, as it does after every read-write
        /// property in these interfaces.
        /// </summary>
        [DispId(1610809346)]
        bool GridShown
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.VariantBool)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: MarshalAs(UnmanagedType.VariantBool), In]
            set;
        }

        /// <summary>
        /// Crosses as a 32-bit float (R4) in both directions, so a double has to be narrowed before
        /// assignment, for example 1.5 becomes 1.5f.
        /// </summary>
        [DispId(1610809348)]
        float Scaling
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.R4)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: MarshalAs(UnmanagedType.R4), In]
            set;
        }

        /// <summary>
        /// ScreenX and ScreenY have no setter, unlike ViewX and ViewY below.
        /// </summary>
        [DispId(1610809350)]
        int ScreenX
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.I4)]
            get;
        }

        [DispId(1610809351)]
        int ScreenY
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.I4)]
            get;
        }

        [DispId(1610809352)]
        bool TimeBarVisible
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.VariantBool)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: MarshalAs(UnmanagedType.VariantBool), In]
            set;
        }

        /// <summary>
        /// ViewHeight and ViewWidth are read-only 32-bit values. Only the origin, through ViewX and
        /// ViewY or the methods below, can be set from this interface.
        /// </summary>
        [DispId(1610809354)]
        int ViewHeight
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.I4)]
            get;
        }

        [DispId(1610809355)]
        int ViewWidth
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.I4)]
            get;
        }

        /// <summary>
        /// ViewX and ViewY each have a setter, so the origin can be moved one axis at a time.
        /// ScrollTo sets both coordinates in a single call.
        /// </summary>
        [DispId(1610809356)]
        int ViewX
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.I4)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: MarshalAs(UnmanagedType.I4), In]
            set;
        }

        [DispId(1610809358)]
        int ViewY
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.I4)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: MarshalAs(UnmanagedType.I4), In]
            set;
        }

        /// <summary>
        /// ZoomPointX and ZoomPointY are read-write 32-bit integers, set separately per axis.
        /// </summary>
        [DispId(1610809360)]
        int ZoomPointX
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.I4)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: MarshalAs(UnmanagedType.I4), In]
            set;
        }

        [DispId(1610809362)]
        int ZoomPointY
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.I4)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: MarshalAs(UnmanagedType.I4), In]
            set;
        }

        /// <summary>
        /// Arguments to all three methods are passed by value and marked In, so nothing is copied
        /// back to the caller.
        /// </summary>
        [DispId(1610809364)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ScrollTo([MarshalAs(UnmanagedType.I4), In] int X, [MarshalAs(UnmanagedType.I4), In] int Y);

        /// <summary>
        /// SmoothZoomAndPanTo and ZoomAndPanTo share one signature, with X and Y as I4 and Scaling
        /// as R4, and differ only in the native entry they reach. Swapping their order would
        /// silently call the other one.
        /// </summary>
        [DispId(1610809365)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SmoothZoomAndPanTo([MarshalAs(UnmanagedType.I4), In] int X, [MarshalAs(UnmanagedType.I4), In] int Y, [MarshalAs(UnmanagedType.R4), In] float Scaling);

        [DispId(1610809366)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ZoomAndPanTo([MarshalAs(UnmanagedType.I4), In] int X, [MarshalAs(UnmanagedType.I4), In] int Y, [MarshalAs(UnmanagedType.R4), In] float Scaling);
    }
    #endregion

    #region 'LNGraphicViewport2' Interface
    /// <summary>
    /// Extends LNGraphicViewport under its own interface ID. COM interop does not carry a base
    /// imported interface's slots into a derived one. Every inherited member is therefore
    /// redeclared with new, in the same order and with the same DispIds, ahead of the four added
    /// members, so the vtable matches the native layout.
    /// </summary>
    [Guid("29C44FC6-28D6-4C95-8DEF-A666763F5B70"), 
     TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable),
     InterfaceType(ComInterfaceType.InterfaceIsDual),
     ComImport]
    public interface LNGraphicViewport2 : LNGraphicViewport
    {
        /// <summary>
        /// Redeclared first, as in the base, so that every following member keeps its slot.
        /// </summary>
        [DispId(1610743808)]
        new int GetpThis
        {
            [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)][return: MarshalAs(UnmanagedType.I4)]
            get;
        }

        [DispId(1610809344)]
        new LNCommands Commands
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809344)][return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(1610809345)]
        new int CommandState
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.I4)]
            get;
        }

        [DispId(1610809346)]
        new bool GridShown
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.VariantBool)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: MarshalAs(UnmanagedType.VariantBool), In]
            set;
        }

        [DispId(1610809348)]
        new float Scaling
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.R4)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: MarshalAs(UnmanagedType.R4), In]
            set;
        }

        [DispId(1610809350)]
        new int ScreenX
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.I4)]
            get;
        }

        [DispId(1610809351)]
        new int ScreenY
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.I4)]
            get;
        }

        [DispId(1610809352)]
        new bool TimeBarVisible
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.VariantBool)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: MarshalAs(UnmanagedType.VariantBool), In]
            set;
        }

        [DispId(1610809354)]
        new int ViewHeight
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.I4)]
            get;
        }

        [DispId(1610809355)]
        new int ViewWidth
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.I4)]
            get;
        }

        [DispId(1610809356)]
        new int ViewX
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.I4)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: MarshalAs(UnmanagedType.I4), In]
            set;
        }

        [DispId(1610809358)]
        new int ViewY
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.I4)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: MarshalAs(UnmanagedType.I4), In]
            set;
        }

        [DispId(1610809360)]
        new int ZoomPointX
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.I4)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: MarshalAs(UnmanagedType.I4), In]
            set;
        }

        [DispId(1610809362)]
        new int ZoomPointY
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.I4)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: MarshalAs(UnmanagedType.I4), In]
            set;
        }

        /// <summary>
        /// These redeclared methods close the inherited block. The added members that follow use
        /// DispIds from a higher range.
        /// </summary>
        [DispId(1610809364)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        new void ScrollTo([MarshalAs(UnmanagedType.I4), In] int X, [MarshalAs(UnmanagedType.I4), In] int Y);

        [DispId(1610809365)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        new void SmoothZoomAndPanTo([MarshalAs(UnmanagedType.I4), In] int X, [MarshalAs(UnmanagedType.I4), In] int Y, [MarshalAs(UnmanagedType.R4), In] float Scaling);

        [DispId(1610809366)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        new void ZoomAndPanTo([MarshalAs(UnmanagedType.I4), In] int X, [MarshalAs(UnmanagedType.I4), In] int Y, [MarshalAs(UnmanagedType.R4), In] float Scaling);

        /// <summary>
        /// Read-only flag added by this interface, returned as VARIANT_BOOL and converted to bool.
        /// </summary>
        [DispId(1610874880)]
        bool IsANBView
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.VariantBool)]
            get;
        }

        /// <summary>
        /// ThemeIconBarVisible, DragHandlesVisible and DragMode are read-write booleans, and each
        /// setter takes a VARIANT_BOOL passed in.
        /// </summary>
        [DispId(1610874881)]
        bool ThemeIconBarVisible
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.VariantBool)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: MarshalAs(UnmanagedType.VariantBool), In]
            set;
        }

        [DispId(1610874883)]
        bool DragHandlesVisible
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.VariantBool)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: MarshalAs(UnmanagedType.VariantBool), In]
            set;
        }

        [DispId(1610874885)]
        bool DragMode
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.VariantBool)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: MarshalAs(UnmanagedType.VariantBool), In]
            set;
        }
    }
    #endregion

    #region 'LNViewport' Interface
    /// <summary>
    /// Separate dual interface with its own interface ID. It shares the GetpThis DispId with the
    /// graphic viewport interfaces but is a distinct type. Casting a wrapper to it performs
    /// QueryInterface, which throws InvalidCastException if the object does not implement it.
    /// </summary>
    [Guid("29C44E74-28D6-4C95-8DEF-A666763F5B70"), 
     TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable),
     InterfaceType(ComInterfaceType.InterfaceIsDual),
     ComImport]
    public interface LNViewport : II2_Dispatch
    {
        [DispId(1610743808)]
        int GetpThis
        {
            [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)][return: MarshalAs(UnmanagedType.I4)]
            get;
        }

        /// <summary>
        /// Returns the chart as an interface pointer typed from the referenced library and wrapped
        /// for managed use.
        /// </summary>
        [DispId(1610809344)]
        Interop.cyriRo.LNChart Chart
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809344)][return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// An enum with no MarshalAs attribute crosses as its underlying integer type.
        /// </summary>
        [DispId(1610809345)]
        Interop.cyriRo.ChartViewMode CurrentMode
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Takes a chart item as an interface pointer passed in only. The wrapper hands the native
        /// pointer of the given object to the COM method.
        /// </summary>
        [DispId(1610809346)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void EnsureChartItemDisplayedInViewport([MarshalAs(UnmanagedType.Interface), In] Interop.cyriRo.LNChartItem ChartItem);
    }
    #endregion

    #region '_DLinkView' Interface
    /// <summary>
    /// Dispatch-only interface: every call goes through IDispatch by DispId. Member order therefore
    /// has no effect, but each DispId must match the native value.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable), 
     Guid("29C44EBE-28D6-4C95-8DEF-A666763F5B70"), 
     InterfaceType(ComInterfaceType.InterfaceIsIDispatch),
     ComImport]
    public interface _DLinkView
    {
        /// <summary>
        /// Returns an object typed as IDispatch. The caller must cast it to a concrete interface,
        /// which queries the COM object and throws InvalidCastException if that interface is
        /// unsupported.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetViewInterface();
        /// <summary>
        /// Uses a negative DispId. Like every DispId here, it is not derived from member order and
        /// must match the native value exactly.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        void AboutBox();
    }
    #endregion

    #region '_DLinkViewEvents' Interface
    /// <summary>
    /// Outgoing event interface: the COM object calls these methods on a sink the caller connects,
    /// rather than the caller invoking them. Only dispatch binding is used, so each DispId is what
    /// routes a raised event to the right handler.
    /// </summary>
    [Guid("29C44EBF-28D6-4C95-8DEF-A666763F5B70"),
     InterfaceType(ComInterfaceType.InterfaceIsIDispatch), 
     TypeLibType(TypeLibTypeFlags.FDispatchable),
     ComImport]
    public interface _DLinkViewEvents
    {
        /// <summary>
        /// Raised with no arguments. A handler learns only that the event fired and must read
        /// viewport properties itself to get current values.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)] 
        void ViewportAreaChangeAfter();
        /// <summary>
        /// Passes the new mask before the old one, both as 32-bit integers. A handler can compare
        /// the two to find what differs; for example, new 5 and old 1 differ only in the bit worth
        /// 4.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)] 
        void CommandStateChangeAfter(int NewCommandMask, int OldCommandMask);
    }
    #endregion

    #region 'i2LinkView' CoClass
    [ComImport,
     TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl),
     ComSourceInterfaces("Interop.i2NotebookView._DLinkViewEvents\0\0"),
     ClassInterface(ClassInterfaceType.None),
     Guid("29C44EA6-28D6-4C95-8DEF-A666763F5B70")]
    public partial class i2LinkViewClass : _DLinkView, i2LinkView, _DLinkViewEvents_Event
    {
        /// <summary>
        /// Creating this class with new asks COM for the object by the class Guid. The FLicensed
        /// flag marks it as licensed, so creation can fail where no license is available. Its
        /// members have no managed body and are forwarded to the COM object, keeping the DispIds of
        /// _DLinkView so that late-bound and typed calls agree.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object GetViewInterface();

        /// <summary>
        /// ComSourceInterfaces names _DLinkViewEvents as the event source, with a double null
        /// ending the name list. ClassInterface None stops the runtime from generating a class
        /// interface, so only the listed interfaces are exposed.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        public virtual extern void AboutBox();
    }
    #endregion

    #region '_DLinkViewEvents' Delegates
    /// <summary>
    /// Its empty parameter list matches ViewportAreaChangeAfter, so an event sink can invoke it
    /// directly. ComVisible false keeps it out of any type library exported from this assembly.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DLinkViewEvents_ViewportAreaChangeAfterEventHandler();

    /// <summary>
    /// Parameter order mirrors CommandStateChangeAfter, new mask first, so handlers receive the
    /// values in the same positions the COM object sends them.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DLinkViewEvents_CommandStateChangeAfterEventHandler(int NewCommandMask, int OldCommandMask);

    #endregion

    #endregion
}

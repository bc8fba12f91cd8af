/*
 * Exposes a COM control to managed code: a licensed class that can be created, whose three methods
 * have no managed body and run inside the COM object, plus the delegate types that managed
 * handlers must match to receive the control's events. The class names _DLinkDataEvents as its
 * event source, so subscribing through it routes COM callbacks to delegates with the signatures
 * below. Every mouse event comes as a pair: a Do form carrying a ref bool EnableDefault that the
 * handler can write back to the control, and an After form without it.
 */
namespace Interop.cyriRo
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// The TypeLib flags mark the class as creatable, licensed and an ActiveX control, so creating
    /// it can depend on a valid license being available. ClassInterfaceType.None means no class
    /// interface is produced, so callers reach members through _DLinkData, i2LinkData or the event
    /// interface. The source-interface string ends with two null characters because the attribute
    /// reads a null-separated list terminated by a double null.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("29C44EA2-28D6-4C95-8DEF-A666763F5B70")]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    [ComSourceInterfacesAttribute("Interop.cyriRo._DLinkDataEvents\0\0")]
    public class i2LinkDataClass : _DLinkData, i2LinkData, _DLinkDataEvents_Event
    {
        
        /// <summary>
        /// Returns the chart as a raw IUnknown wrapped in object, so the caller must cast it to a
        /// specific COM interface before using it. Because the method is extern with InternalCall,
        /// the runtime forwards the call to the COM object by dispatch id 2.
        /// </summary>
        [DispIdAttribute(2)]
        [return: MarshalAsAttribute(UnmanagedType.IUnknown)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern System.Object GetChartInterface();
        
        /// <summary>
        /// Forwarded to the COM object by dispatch id 3. Whatever license state the control
        /// releases lives there, not in managed code.
        /// </summary>
        [DispIdAttribute(3)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void ReleaseLicense();
        
        /// <summary>
        /// Dispatch id -552 is the standard COM id for a control's About box, so containers can
        /// invoke it without knowing this class.
        /// </summary>
        [DispIdAttribute(-552)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void AboutBox();
    }

    /// <summary>
    /// ComVisible(false) on each delegate keeps it out of COM, since it exists only for managed
    /// handlers. The chart arrives as a late-bound IDispatch object.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_ModifiedSinceSaveAfterEventHandler([MarshalAsAttribute(UnmanagedType.IDispatch)] object Chart);
    
    /// <summary>
    /// Button and Shift are 16-bit values as the COM event sends them. ChartX and ChartY are 32-bit
    /// coordinates. ChartItem and View come in as IDispatch objects.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_MouseDoubleClickAfterEventHandler(short Button, short Shift, int ChartX, int ChartY, [MarshalAsAttribute(UnmanagedType.IDispatch)] object ChartItem, [MarshalAsAttribute(UnmanagedType.IDispatch)] object View);
    
    /// <summary>
    /// EnableDefault is passed by reference, so a value the handler assigns is returned to the
    /// control when the callback finishes.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_MouseDoubleClickDoEventHandler(short Button, short Shift, int ChartX, int ChartY, [MarshalAsAttribute(UnmanagedType.IDispatch)] object ChartItem, [MarshalAsAttribute(UnmanagedType.IDispatch)] object View, ref bool EnableDefault);
    
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_MouseDownAfterEventHandler(short Button, short Shift, int ChartX, int ChartY, [MarshalAsAttribute(UnmanagedType.IDispatch)] object ChartItem, [MarshalAsAttribute(UnmanagedType.IDispatch)] object View);
    
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_MouseDownDoEventHandler(short Button, short Shift, int ChartX, int ChartY, [MarshalAsAttribute(UnmanagedType.IDispatch)] object ChartItem, [MarshalAsAttribute(UnmanagedType.IDispatch)] object View, ref bool EnableDefault);
    
    /// <summary>
    /// The drag-enter pair carries no ChartItem argument, only the View, unlike the drag-over,
    /// drag-start and drag-finish events.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_MouseDragEnterAfterEventHandler(short Button, short Shift, int ChartX, int ChartY, [MarshalAsAttribute(UnmanagedType.IDispatch)] object View);
    
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_MouseDragEnterDoEventHandler(short Button, short Shift, int ChartX, int ChartY, [MarshalAsAttribute(UnmanagedType.IDispatch)] object View, ref bool EnableDefault);
    
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_MouseDragFinishAfterEventHandler(short Button, short Shift, int ChartX, int ChartY, [MarshalAsAttribute(UnmanagedType.IDispatch)] object ChartItem, [MarshalAsAttribute(UnmanagedType.IDispatch)] object View);
    
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_MouseDragFinishDoEventHandler(short Button, short Shift, int ChartX, int ChartY, [MarshalAsAttribute(UnmanagedType.IDispatch)] object ChartItem, [MarshalAsAttribute(UnmanagedType.IDispatch)] object View, ref bool EnableDefault);
    
    /// <summary>
    /// Like drag-enter, the drag-leave pair passes View but no ChartItem.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_MouseDragLeaveAfterEventHandler(short Button, short Shift, int ChartX, int ChartY, [MarshalAsAttribute(UnmanagedType.IDispatch)] object View);
    
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_MouseDragLeaveDoEventHandler(short Button, short Shift, int ChartX, int ChartY, [MarshalAsAttribute(UnmanagedType.IDispatch)] object View, ref bool EnableDefault);
    
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_MouseDragOverAfterEventHandler(short Button, short Shift, int ChartX, int ChartY, [MarshalAsAttribute(UnmanagedType.IDispatch)] object ChartItem, [MarshalAsAttribute(UnmanagedType.IDispatch)] object View);
    
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_MouseDragOverDoEventHandler(short Button, short Shift, int ChartX, int ChartY, [MarshalAsAttribute(UnmanagedType.IDispatch)] object ChartItem, [MarshalAsAttribute(UnmanagedType.IDispatch)] object View, ref bool EnableDefault);
    
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_MouseDragStartAfterEventHandler(short Button, short Shift, int ChartX, int ChartY, [MarshalAsAttribute(UnmanagedType.IDispatch)] object ChartItem, [MarshalAsAttribute(UnmanagedType.IDispatch)] object View);
    
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_MouseDragStartDoEventHandler(short Button, short Shift, int ChartX, int ChartY, [MarshalAsAttribute(UnmanagedType.IDispatch)] object ChartItem, [MarshalAsAttribute(UnmanagedType.IDispatch)] object View, ref bool EnableDefault);
    
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_MouseMoveAfterEventHandler(short Button, short Shift, int ChartX, int ChartY, [MarshalAsAttribute(UnmanagedType.IDispatch)] object ChartItem, [MarshalAsAttribute(UnmanagedType.IDispatch)] object View);
    
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_MouseMoveDoEventHandler(short Button, short Shift, int ChartX, int ChartY, [MarshalAsAttribute(UnmanagedType.IDispatch)] object ChartItem, [MarshalAsAttribute(UnmanagedType.IDispatch)] object View, ref bool EnableDefault);
    
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_MouseUpAfterEventHandler(short Button, short Shift, int ChartX, int ChartY, [MarshalAsAttribute(UnmanagedType.IDispatch)] object ChartItem, [MarshalAsAttribute(UnmanagedType.IDispatch)] object View);
    
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_MouseUpDoEventHandler(short Button, short Shift, int ChartX, int ChartY, [MarshalAsAttribute(UnmanagedType.IDispatch)] object ChartItem, [MarshalAsAttribute(UnmanagedType.IDispatch)] object View, ref bool EnableDefault);
    
    /// <summary>
    /// These three After events carry no arguments, so a handler must query the control itself for
    /// the new palette or selection state.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_PaletteChangeAfterEventHandler();
    
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_PaletteSelectionChangeAfterEventHandler();
    
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_SelectionChangeAfterEventHandler();
    
    /// <summary>
    /// Unlike the other Do delegates, this one has no EnableDefault flag. Both arguments are
    /// marshalled as COM interfaces, so a handler works with the menu collection and the positions
    /// object directly.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void _DLinkDataEvents_ShowMenuDoEventHandler([MarshalAsAttribute(UnmanagedType.Interface)] LNMenuPositions MenuPositions, [MarshalAsAttribute(UnmanagedType.Interface)] Ii2MenuItemCollection Menu);
}

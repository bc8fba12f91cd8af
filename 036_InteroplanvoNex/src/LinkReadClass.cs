/*
 * Declares the .NET view of a COM chart control, so managed code can create it, call it and handle
 * its notifications. LinkReadClass is an imported COM class: creating it asks COM for the object
 * by its class GUID, and its members are extern, so each call goes through the runtime to the
 * control. Outgoing calls use the dispatch interface _DLinkRead, where the control picks each
 * member by dispatch id rather than by name. Notifications arrive through _DLinkReadEvents, the
 * class's declared source interface, and reach managed code as events typed by the delegates at
 * the end. Notifications ending in Do pass a ref bool enableDefault that a handler may change, and
 * those ending in After pass no such flag.
 */
namespace Interop.lanvoNex
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Because of ComImport, constructing this class creates the COM object registered under this
    /// GUID, with no managed constructor. ClassInterfaceType.None means no class interface is
    /// generated, so callers reach the control through the interfaces listed in the base list. The
    /// flags mark it as creatable and as a control. The ComSourceInterfaces string lists source
    /// interface names separated by nulls and ends with a double null, so here it names
    /// _DLinkReadEvents as the only event source.
    /// </summary>
    [ComImport()]
    [Guid("29C44EA4-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FControl)]
    [ComSourceInterfaces("Interop.lanvoNex._DLinkReadEvents\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    public class LinkReadClass : _DLinkRead, LinkRead, _DLinkReadEvents_Event
    {
        /// <summary>
        /// The result is marshaled as a bare IUnknown and typed as object, so a caller must cast it
        /// to a specific COM interface before it can use it. Dispatch id 2 matches the same member
        /// on _DLinkRead, which keeps the class call and the interface call on one control member.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000002)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        public virtual extern object GetChartInterface();
        
        /// <summary>
        /// The text is marshaled as a BSTR, and the two flags and two short codes pass to the
        /// control unchanged. Whatever the control returns comes back as a bool, and the managed
        /// side does not check or change it. The short arguments are 16-bit, so a value beyond the
        /// short range must be narrowed by the caller before the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000003)]
        public virtual extern bool Search([MarshalAs(UnmanagedType.BStr)] string text, short area, bool searchLabel, bool searchIdentity, short action);
        
        /// <summary>
        /// Unlike the sequential positive ids of the other methods, this member uses a negative
        /// dispatch id, and the same id appears on _DLinkRead. It takes and returns nothing, so any
        /// result exists only inside the control.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        public virtual extern void AboutBox();

        /// <summary>
        /// Each event below is extern, so adding or removing a handler is done by the runtime's COM
        /// event support for the source interface named on the class, not by C# accessor bodies.
        /// The event name matches the _DLinkReadEvents method it relays, and the delegate type
        /// gives the handler signature.
        /// </summary>
        public virtual extern event _DLinkReadEvents_MouseDownDoEventHandler MouseDownDo;
        public virtual extern event _DLinkReadEvents_MouseDownAfterEventHandler MouseDownAfter;
        public virtual extern event _DLinkReadEvents_MouseUpDoEventHandler MouseUpDo;
        public virtual extern event _DLinkReadEvents_MouseUpAfterEventHandler MouseUpAfter;
        public virtual extern event _DLinkReadEvents_MouseDoubleClickDoEventHandler MouseDoubleClickDo;
        public virtual extern event _DLinkReadEvents_MouseDoubleClickAfterEventHandler MouseDoubleClickAfter;
        public virtual extern event _DLinkReadEvents_MouseDragStartDoEventHandler MouseDragStartDo;
        public virtual extern event _DLinkReadEvents_MouseDragStartAfterEventHandler MouseDragStartAfter;
        public virtual extern event _DLinkReadEvents_MouseDragOverDoEventHandler MouseDragOverDo;
        public virtual extern event _DLinkReadEvents_MouseDragOverAfterEventHandler MouseDragOverAfter;
        public virtual extern event _DLinkReadEvents_MouseDragFinishDoEventHandler MouseDragFinishDo;
        public virtual extern event _DLinkReadEvents_MouseDragFinishAfterEventHandler MouseDragFinishAfter;
        public virtual extern event _DLinkReadEvents_MouseDragEnterDoEventHandler MouseDragEnterDo;
        public virtual extern event _DLinkReadEvents_MouseDragEnterAfterEventHandler MouseDragEnterAfter;
        public virtual extern event _DLinkReadEvents_MouseDragLeaveDoEventHandler MouseDragLeaveDo;
        public virtual extern event _DLinkReadEvents_MouseDragLeaveAfterEventHandler MouseDragLeaveAfter;
        /// <summary>
        /// The add-end and add-link events pass the style and the end objects as dispatch objects.
        /// Their Do forms take a ref enableDefault, and the After forms pass only the new object.
        /// </summary>
        public virtual extern event _DLinkReadEvents_AddEndDoEventHandler AddEndDo;
        public virtual extern event _DLinkReadEvents_AddEndAfterEventHandler AddEndAfter;
        public virtual extern event _DLinkReadEvents_AddLinkDoEventHandler AddLinkDo;
        public virtual extern event _DLinkReadEvents_AddLinkAfterEventHandler AddLinkAfter;
        /// <summary>
        /// AttributeChangeAfter is declared before AttributeChangeDo here, while IconTypeChangeDo
        /// comes before IconTypeChangeAfter. Declaration order has no effect on the order in which
        /// the control raises them, because each is matched to its callback by dispatch id.
        /// </summary>
        public virtual extern event _DLinkReadEvents_AttributeChangeAfterEventHandler AttributeChangeAfter;
        public virtual extern event _DLinkReadEvents_IconTypeChangeDoEventHandler IconTypeChangeDo;
        public virtual extern event _DLinkReadEvents_IconTypeChangeAfterEventHandler IconTypeChangeAfter;
        public virtual extern event _DLinkReadEvents_AttributeChangeDoEventHandler AttributeChangeDo;
        /// <summary>
        /// These change notifications have no enableDefault flag. Several, such as the mode and
        /// selection changes, take no arguments at all, so a handler that needs the new state must
        /// read it back from the control.
        /// </summary>
        public virtual extern event _DLinkReadEvents_CurrentModeChangeAfterEventHandler CurrentModeChangeAfter;
        public virtual extern event _DLinkReadEvents_PaletteChangeAfterEventHandler PaletteChangeAfter;
        public virtual extern event _DLinkReadEvents_PaletteSelectionChangeAfterEventHandler PaletteSelectionChangeAfter;
        public virtual extern event _DLinkReadEvents_SelectionChangeAfterEventHandler SelectionChangeAfter;
        public virtual extern event _DLinkReadEvents_ModifiedSinceSaveAfterEventHandler ModifiedSinceSaveAfter;
        public virtual extern event _DLinkReadEvents_CommandStateChangeAfterEventHandler CommandStateChangeAfter;
        /// <summary>
        /// The chart-item text editing events pass the item as a dispatch object. Only the confirm
        /// Do event carries the proposed new text, as a BSTR string, and the cancel event has only
        /// an After form.
        /// </summary>
        public virtual extern event _DLinkReadEvents_ChartItemTextEditDoEventHandler ChartItemTextEditDo;
        public virtual extern event _DLinkReadEvents_ChartItemTextEditAfterEventHandler ChartItemTextEditAfter;
        public virtual extern event _DLinkReadEvents_ChartItemTextConfirmDoEventHandler ChartItemTextConfirmDo;
        public virtual extern event _DLinkReadEvents_ChartItemTextConfirmAfterEventHandler ChartItemTextConfirmAfter;
        public virtual extern event _DLinkReadEvents_ChartItemTextCancelAfterEventHandler ChartItemTextCancelAfter;
    }
    
    /// <summary>
    /// Hidden dispatch-only interface for the control's methods. Each call is made late-bound
    /// through IDispatch using the dispatch id on the member, so the ids here decide which control
    /// member runs. Changing one would send the call to a different member or fail.
    /// </summary>
    [ComImport()]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FHidden)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("29C44EBC-28D6-4C95-8DEF-A666763F5B70")]
    public interface _DLinkRead
    {
        /// <summary>
        /// The return is marshaled as IUnknown rather than IDispatch, so the object may not support
        /// late-bound calls and needs an explicit interface cast.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000002)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        object GetChartInterface();
        
        /// <summary>
        /// Because bool crosses COM, the default interop marshaling treats it as VARIANT_BOOL for
        /// both the return value and the two flag parameters. The string goes out as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000003)]
        bool Search([MarshalAs(UnmanagedType.BStr)] string text, short area, bool searchLabel, bool searchIdentity, short action);
        
        /// <summary>
        /// Same negative dispatch id as on the class. PreserveSig keeps the declared void signature
        /// instead of mapping a failure code onto an exception-raising wrapper.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        void AboutBox();
    }
    
    /// <summary>
    /// Outgoing dispatch interface that the control calls to raise notifications. The runtime maps
    /// each incoming dispatch id to the method with that DispId, then to the event of the same name
    /// on LinkReadClass. Ids run sequentially from 1 to 0x23, one per method.
    /// </summary>
    [ComImport()]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("29C44EBD-28D6-4C95-8DEF-A666763F5B70")]
    public interface _DLinkReadEvents
    {
        /// <summary>
        /// The mouse notifications all follow one shape: button and shift as 16-bit codes, chart
        /// coordinates as 32-bit ints, then the item under the pointer and the view as dispatch
        /// objects. Because enableDefault is by reference, the value a handler leaves in it is
        /// passed back to the control when the handler returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000001)]
        void MouseDownDo(short button, short shift, int chartX, int chartY, 
                        [MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                        [MarshalAs(UnmanagedType.IDispatch)] object view, 
                        ref bool enableDefault);
        
        /// <summary>
        /// After forms drop enableDefault, so a handler cannot send a value back through this
        /// callback. The argument order otherwise matches the Do form exactly, so one helper can
        /// serve both if it ignores the flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000002)]
        void MouseDownAfter(short button, short shift, int chartX, int chartY, 
                            [MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                            [MarshalAs(UnmanagedType.IDispatch)] object view);
        
        /// <summary>
        /// Id 3 follows the mouse-down pair at ids 1 and 2. Each gesture uses an odd id for its Do
        /// form and the next even id for its After form, and this pattern holds through id 0x10.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000003)]
        void MouseUpDo(short button, short shift, int chartX, int chartY, 
                        [MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                        [MarshalAs(UnmanagedType.IDispatch)] object view, 
                        ref bool enableDefault);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000004)]
        void MouseUpAfter(short button, short shift, int chartX, int chartY, 
                            [MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                            [MarshalAs(UnmanagedType.IDispatch)] object view);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000005)]
        void MouseDoubleClickDo(short button, short shift, int chartX, int chartY, 
                                [MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                [MarshalAs(UnmanagedType.IDispatch)] object view, 
                                ref bool enableDefault);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000006)]
        void MouseDoubleClickAfter(short button, short shift, int chartX, int chartY, 
                                    [MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                    [MarshalAs(UnmanagedType.IDispatch)] object view);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000007)]
        void MouseDragStartDo(short button, short shift, int chartX, int chartY, 
                                [MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                [MarshalAs(UnmanagedType.IDispatch)] object view, 
                                ref bool enableDefault);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000008)]
        void MouseDragStartAfter(short button, short shift, int chartX, int chartY, 
                                    [MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                    [MarshalAs(UnmanagedType.IDispatch)] object view);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000009)]
        void MouseDragOverDo(short button, short shift, int chartX, int chartY, 
                                [MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                [MarshalAs(UnmanagedType.IDispatch)] object view, 
                                ref bool enableDefault);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x0000000A)]
        void MouseDragOverAfter(short button, short shift, int chartX, int chartY, 
                                [MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                [MarshalAs(UnmanagedType.IDispatch)] object view);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x0000000B)]
        void MouseDragFinishDo(short button, short shift, int chartX, int chartY, 
                                [MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                [MarshalAs(UnmanagedType.IDispatch)] object view, 
                                ref bool enableDefault);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x0000000C)]
        void MouseDragFinishAfter(short button, short shift, int chartX, int chartY, 
                                    [MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                    [MarshalAs(UnmanagedType.IDispatch)] object view);
        
        /// <summary>
        /// The drag-enter and drag-leave callbacks have no chartItem parameter, only the view. A
        /// handler written for the other mouse events must not expect an item argument here,
        /// because the parameter lists differ in length.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x0000000D)]
        void MouseDragEnterDo(short button, short shift, int chartX, int chartY, 
                                [MarshalAs(UnmanagedType.IDispatch)] object view, 
                                ref bool enableDefault);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x0000000E)]
        void MouseDragEnterAfter(short button, short shift, int chartX, int chartY, 
                                    [MarshalAs(UnmanagedType.IDispatch)] object view);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x0000000F)]
        void MouseDragLeaveDo(short button, short shift, int chartX, int chartY, 
                                [MarshalAs(UnmanagedType.IDispatch)] object view, 
                                ref bool enableDefault);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000010)]
        void MouseDragLeaveAfter(short button, short shift, int chartX, int chartY, 
                                    [MarshalAs(UnmanagedType.IDispatch)] object view);
        
        /// <summary>
        /// ciStyle is the style of the end to be added, and chartX and chartY give the position.
        /// The new end object is passed only by the After form at id 0x12, so a Do handler works
        /// with the style and position alone.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000011)]
        void AddEndDo([MarshalAs(UnmanagedType.IDispatch)] object ciStyle, 
                        int chartX, 
                        int chartY, 
                        ref bool enableDefault);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000012)]
        void AddEndAfter([MarshalAs(UnmanagedType.IDispatch)] object end);
        
        /// <summary>
        /// The Do form passes the link style and both end objects before the link exists. The After
        /// form passes only the created link object.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000013)]
        void AddLinkDo([MarshalAs(UnmanagedType.IDispatch)] object linkStyle, 
                        [MarshalAs(UnmanagedType.IDispatch)] object endFrom, 
                        [MarshalAs(UnmanagedType.IDispatch)] object endTo, 
                        ref bool enableDefault);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000014)]
        void AddLinkAfter([MarshalAs(UnmanagedType.IDispatch)] object link);
        
        /// <summary>
        /// The After form passes the item and the attribute class but not the value, so a handler
        /// that needs the value has to read it from the item.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000015)]
        void AttributeChangeAfter([MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                    [MarshalAs(UnmanagedType.IDispatch)] object attributeClass);
        
        /// <summary>
        /// newType arrives as a dispatch object, not as a code, and enableDefault comes last, as in
        /// every Do callback.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000016)]
        void IconTypeChangeDo([MarshalAs(UnmanagedType.IDispatch)] object icon, 
                                [MarshalAs(UnmanagedType.IDispatch)] object newType, 
                                ref bool enableDefault);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000017)]
        void IconTypeChangeAfter([MarshalAs(UnmanagedType.IDispatch)] object icon);
        
        /// <summary>
        /// attributeValue is marshaled as UnmanagedType.Struct, which for an object parameter means
        /// a VARIANT. The handler therefore receives a boxed value of whatever variant type the
        /// control sends, or null for an empty variant, and should check its type before casting.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000018)]
        void AttributeChangeDo([MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                [MarshalAs(UnmanagedType.IDispatch)] object attributeClass, 
                                [MarshalAs(UnmanagedType.Struct)] object attributeValue, 
                                ref bool enableDefault);
        
        /// <summary>
        /// These four callbacks take no arguments and return nothing, so the only information a
        /// handler gets is that the notification arrived.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000019)]
        void CurrentModeChangeAfter();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x0000001A)]
        void PaletteChangeAfter();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x0000001B)]
        void PaletteSelectionChangeAfter();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x0000001C)]
        void SelectionChangeAfter();
        
        /// <summary>
        /// The chart whose saved state changed arrives as a dispatch object. The callback does not
        /// say whether it is now modified or clean.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x0000001D)]
        void ModifiedSinceSaveAfter([MarshalAs(UnmanagedType.IDispatch)] object chart);
        
        /// <summary>
        /// Both values are plain 32-bit ints, with the new value first. A handler that swaps the
        /// parameters would read the old state as the new one, since nothing in the signature tells
        /// them apart.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x0000001E)]
        void CommandStateChangeAfter(int newCmdMask, int oldCmdMask);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x0000001F)]
        void ChartItemTextEditDo([MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                    ref bool enableDefault);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000020)]
        void ChartItemTextEditAfter([MarshalAs(UnmanagedType.IDispatch)] object chartItem);
        
        /// <summary>
        /// newText is the proposed text, marshaled from a BSTR. It is passed by value, so changing
        /// it in a handler does not alter what the control receives. Only the ref enableDefault
        /// flows back.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000021)]
        void ChartItemTextConfirmDo([MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                    [MarshalAs(UnmanagedType.BStr)] string newText, 
                                    ref bool enableDefault);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000022)]
        void ChartItemTextConfirmAfter([MarshalAs(UnmanagedType.IDispatch)] object chartItem);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x00000023)]
        void ChartItemTextCancelAfter([MarshalAs(UnmanagedType.IDispatch)] object chartItem);
    }
    
    /// <summary>
    /// Handler delegates for the events on LinkReadClass. ComVisible(false) keeps them out of what
    /// COM sees, so they exist only for managed subscribers. Each parameter list, including the
    /// MarshalAs attributes and the ref flag, mirrors the matching _DLinkReadEvents method.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_MouseDownDoEventHandler(short button, short shift, int chartX, int chartY, 
                                                                    [MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                                                    [MarshalAs(UnmanagedType.IDispatch)] object view, 
                                                                    ref bool enableDefault);
    
    /// <summary>
    /// The After delegates match their Do counterparts without the trailing ref bool, so a Do
    /// handler method cannot be attached to an After event, or the reverse.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_MouseDownAfterEventHandler(short button, short shift, int chartX, int chartY, 
                                                                        [MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                                                        [MarshalAs(UnmanagedType.IDispatch)] object view);
    
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_MouseDoubleClickDoEventHandler(short button, short shift, int chartX, int chartY, 
                                                                            [MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                                                            [MarshalAs(UnmanagedType.IDispatch)] object view, 
                                                                            ref bool enableDefault);
    
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_MouseDoubleClickAfterEventHandler(short button, short shift, int chartX, int chartY, 
                                                                                [MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                                                                [MarshalAs(UnmanagedType.IDispatch)] object view);
    
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_MouseDragStartAfterEventHandler(short button, short shift, int chartX, int chartY, 
                                                                            [MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                                                            [MarshalAs(UnmanagedType.IDispatch)] object view);
    
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_MouseDragOverDoEventHandler(short button, short shift, int chartX, int chartY, 
                                                                        [MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                                                        [MarshalAs(UnmanagedType.IDispatch)] object view, 
                                                                        ref bool enableDefault);
    
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_MouseDragOverAfterEventHandler(short button, short shift, int chartX, int chartY, 
                                                                            [MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                                                            [MarshalAs(UnmanagedType.IDispatch)] object view);
    
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_MouseDragFinishDoEventHandler(short button, short shift, int chartX, int chartY, 
                                                                            [MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                                                            [MarshalAs(UnmanagedType.IDispatch)] object view, 
                                                                            ref bool enableDefault);
    
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_MouseDragFinishAfterEventHandler(short button, short shift, int chartX, int chartY, 
                                                                            [MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                                                            [MarshalAs(UnmanagedType.IDispatch)] object view);
    
    /// <summary>
    /// Like the interface methods, the drag-enter and drag-leave delegates take the view but no
    /// chart item.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_MouseDragEnterDoEventHandler(short button, short shift, int chartX, int chartY, 
                                                                        [MarshalAs(UnmanagedType.IDispatch)] object view, 
                                                                        ref bool enableDefault);
    
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_MouseDragEnterAfterEventHandler(short button, short shift, int chartX, int chartY, 
                                                                            [MarshalAs(UnmanagedType.IDispatch)] object view);
    
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_MouseDragLeaveDoEventHandler(short button, short shift, int chartX, int chartY, 
                                                                        [MarshalAs(UnmanagedType.IDispatch)] object view, 
                                                                        ref bool enableDefault);
    
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_MouseDragLeaveAfterEventHandler(short button, short shift, int chartX, int chartY, 
                                                                            [MarshalAs(UnmanagedType.IDispatch)] object view);
    
    /// <summary>
    /// In this handler signature, the end's style comes first, then the coordinates, then the ref
    /// flag that lets the handler's decision reach the control.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_AddEndDoEventHandler([MarshalAs(UnmanagedType.IDispatch)] object ciStyle, 
                                                                int chartX, 
                                                                int chartY, 
                                                                ref bool enableDefault);
    
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_AddEndAfterEventHandler([MarshalAs(UnmanagedType.IDispatch)] object end);
    
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_AddLinkDoEventHandler([MarshalAs(UnmanagedType.IDispatch)] object linkStyle, 
                                                                [MarshalAs(UnmanagedType.IDispatch)] object endFrom, 
                                                                [MarshalAs(UnmanagedType.IDispatch)] object endTo, 
                                                                ref bool enableDefault);
    
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_AddLinkAfterEventHandler([MarshalAs(UnmanagedType.IDispatch)] object link);
    
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_AttributeChangeAfterEventHandler([MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                                                            [MarshalAs(UnmanagedType.IDispatch)] object attributeClass);
    
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_IconTypeChangeDoEventHandler([MarshalAs(UnmanagedType.IDispatch)] object icon, 
                                                                        [MarshalAs(UnmanagedType.IDispatch)] object newType, 
                                                                        ref bool enableDefault);
    
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_IconTypeChangeAfterEventHandler([MarshalAs(UnmanagedType.IDispatch)] object icon);
    
    /// <summary>
    /// The Struct marshaling of attributeValue is repeated here so the delegate's signature matches
    /// the interface method. The handler therefore sees the same boxed variant value.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_AttributeChangeDoEventHandler([MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                                                        [MarshalAs(UnmanagedType.IDispatch)] object attributeClass, 
                                                                        [MarshalAs(UnmanagedType.Struct)] object attributeValue, 
                                                                        ref bool enableDefault);
    
    /// <summary>
    /// The parameterless delegate fits a handler that only needs to know the mode changed.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_CurrentModeChangeAfterEventHandler();
    
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_ModifiedSinceSaveAfterEventHandler([MarshalAs(UnmanagedType.IDispatch)] object chart);
    
    /// <summary>
    /// Parameter order here follows the interface method, with the new value first and the old
    /// value second.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_CommandStateChangeAfterEventHandler(int newCmdMask, int oldCmdMask);
    
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_ChartItemTextEditDoEventHandler([MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                                                            ref bool enableDefault);
    
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_ChartItemTextEditAfterEventHandler([MarshalAs(UnmanagedType.IDispatch)] object chartItem);
    
    /// <summary>
    /// The string parameter is a plain by-value string, and enableDefault is the only value a
    /// handler can return to the control.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_ChartItemTextConfirmDoEventHandler([MarshalAs(UnmanagedType.IDispatch)] object chartItem, 
                                                                                [MarshalAs(UnmanagedType.BStr)] string newText, 
                                                                                ref bool enableDefault);
    
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_ChartItemTextConfirmAfterEventHandler([MarshalAs(UnmanagedType.IDispatch)] object chartItem);
    
    /// <summary>
    /// The cancel notification passes only the item whose edit ended. It carries no text and no
    /// flag, so a handler cannot undo or change the cancellation.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DLinkReadEvents_ChartItemTextCancelAfterEventHandler([MarshalAs(UnmanagedType.IDispatch)] object chartItem);
}

/*
 * Hosts a licensed ActiveX chart data control in Windows Forms and exposes its methods and events
 * to .NET. AxHost drives the lifecycle: AttachInterfaces stores the control's dispatch interface
 * in ocx, CreateSink then connects an event multicaster to the control's _DLinkDataEvents
 * connection point, and DetachSink disconnects it. Every forwarding method checks ocx first and
 * throws InvalidActiveXStateException while it is null. Native events reach .NET subscribers
 * through the multicaster, which calls the internal RaiseOn methods with this control as sender;
 * each event has its own argument class holding the native arguments as public fields.
 */
namespace AxInterop.cyriRo
{
    using System;
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;

    /// <summary>
    /// Windows Forms wrapper of the licensed chart data control (i2LinkDataClass): forwards the
    /// control's methods to it and raises its _DLinkDataEvents, which
    /// Axi2LinkDataEventMulticaster receives, as .NET events with the control as sender.
    /// </summary>
    [AxHost.ClsidAttribute("{29c44ea2-28d6-4c95-8def-a666763f5b70}")]
    [DesignTimeVisible(true)]
    [ToolboxItem(true)]
    [DefaultEvent("MouseDownDo")]
    public class Axi2LinkData : AxHost
    {
        /// <summary>
        /// Set only by AttachInterfaces. Because that method swallows exceptions, ocx stays null if
        /// the cast fails, and every forwarding method then throws instead of calling the control.
        /// </summary>
        private Interop.cyriRo._DLinkData ocx;

        /// <summary>
        /// Created by CreateSink with a reference back to this control, so it can call the RaiseOn
        /// methods.
        /// </summary>
        private Axi2LinkDataEventMulticaster eventMulticaster;

        /// <summary>
        /// The connection between the multicaster and the control's event interface, kept so that
        /// DetachSink can disconnect it. If CreateSink failed before assigning it, the cookie is
        /// null and the exception in DetachSink is swallowed.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// AxHost creates the control from this CLSID string, which matches the ClsidAttribute on
        /// the class.
        /// </summary>
        public Axi2LinkData() :
                base("29c44ea2-28d6-4c95-8def-a666763f5b70")
        {
            // The delegate lets AxHost show the control's About box on request by calling AboutBox
            // below, which throws until ocx is set.
            this.SetAboutBoxDelegate(new AxHost.AboutBoxDelegate(this.AboutBox));
        }

        /// <summary>
        /// Each event is raised only by the RaiseOn method of the same name below. An event with no
        /// subscribers costs nothing when the native event fires.
        /// </summary>
        public event _DLinkDataEvents_ChartItemTextConfirmDoEventHandler ChartItemTextConfirmDo;
        public event _DLinkDataEvents_ChartItemTextConfirmAfterEventHandler ChartItemTextConfirmAfter;
        public event _DLinkDataEvents_ChartItemTextCancelAfterEventHandler ChartItemTextCancelAfter;
        public event _DLinkDataEvents_ShowMenuDoEventHandler ShowMenuDo;
        public event _DLinkDataEvents_MouseMoveDoEventHandler MouseMoveDo;
        public event _DLinkDataEvents_MouseMoveAfterEventHandler MouseMoveAfter;
        public event _DLinkDataEvents_MouseDownDoEventHandler MouseDownDo;
        public event _DLinkDataEvents_MouseDownAfterEventHandler MouseDownAfter;
        public event _DLinkDataEvents_MouseUpDoEventHandler MouseUpDo;
        public event _DLinkDataEvents_MouseUpAfterEventHandler MouseUpAfter;
        public event _DLinkDataEvents_MouseDoubleClickDoEventHandler MouseDoubleClickDo;
        public event _DLinkDataEvents_MouseDoubleClickAfterEventHandler MouseDoubleClickAfter;
        public event _DLinkDataEvents_MouseDragStartDoEventHandler MouseDragStartDo;
        public event _DLinkDataEvents_MouseDragStartAfterEventHandler MouseDragStartAfter;
        public event _DLinkDataEvents_MouseDragOverDoEventHandler MouseDragOverDo;
        public event _DLinkDataEvents_MouseDragOverAfterEventHandler MouseDragOverAfter;
        public event _DLinkDataEvents_MouseDragFinishDoEventHandler MouseDragFinishDo;
        public event _DLinkDataEvents_MouseDragFinishAfterEventHandler MouseDragFinishAfter;
        public event _DLinkDataEvents_MouseDragEnterDoEventHandler MouseDragEnterDo;
        public event _DLinkDataEvents_MouseDragEnterAfterEventHandler MouseDragEnterAfter;
        public event _DLinkDataEvents_MouseDragLeaveDoEventHandler MouseDragLeaveDo;
        public event _DLinkDataEvents_MouseDragLeaveAfterEventHandler MouseDragLeaveAfter;
        public event _DLinkDataEvents_AddEndDoEventHandler AddEndDo;
        public event _DLinkDataEvents_AddEndAfterEventHandler AddEndAfter;
        public event _DLinkDataEvents_AddLinkDoEventHandler AddLinkDo;
        public event _DLinkDataEvents_AddLinkAfterEventHandler AddLinkAfter;
        public event _DLinkDataEvents_AttributeChangeAfterEventHandler AttributeChangeAfter;
        public event _DLinkDataEvents_IconTypeChangeDoEventHandler IconTypeChangeDo;
        public event _DLinkDataEvents_IconTypeChangeAfterEventHandler IconTypeChangeAfter;
        public event _DLinkDataEvents_AttributeChangeDoEventHandler AttributeChangeDo;
        /// <summary>
        /// These four native events carry no arguments, so plain EventHandler and EventArgs are
        /// used.
        /// </summary>
        public event EventHandler CurrentModeChangeAfter;
        public event EventHandler PaletteChangeAfter;
        public event EventHandler PaletteSelectionChangeAfter;
        public event EventHandler SelectionChangeAfter;
        public event _DLinkDataEvents_ModifiedSinceSaveAfterEventHandler ModifiedSinceSaveAfter;
        public event _DLinkDataEvents_CommandStateChangeAfterEventHandler CommandStateChangeAfter;
        public event _DLinkDataEvents_ChartItemTextEditDoEventHandler ChartItemTextEditDo;
        public event _DLinkDataEvents_ChartItemTextEditAfterEventHandler ChartItemTextEditAfter;

        public virtual object GetChartInterface()
        {
            // ocx is null until AttachInterfaces has run.
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("GetChartInterface", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The object is returned as-is from the control, untyped; the caller must cast it to
            // the interface it expects.
            return this.ocx.GetChartInterface();
        }

        public virtual void ReleaseLicense()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("ReleaseLicense", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Like the other forwarding methods, this is guarded by the ocx null check above and
            // otherwise just passes the call on.
            this.ocx.ReleaseLicense();
        }

        public virtual void AboutBox()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("AboutBox", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AboutBox();
        }

        /// <summary>
        /// AxHost calls this after AttachInterfaces, so ocx is already set. Any failure is
        /// swallowed: the control keeps working, but no events are raised.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new Axi2LinkDataEventMulticaster(this);
                // The cookie finds the _DLinkDataEvents connection point on ocx and advises the
                // multicaster as its sink. The multicaster must implement that interface, or the
                // constructor throws and the catch below absorbs it.
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(Interop.cyriRo._DLinkDataEvents));
            }
            catch (System.Exception)
            {
            }
        }

        protected override void DetachSink()
        {
            try
            {
                // Disconnecting stops the control from calling into the multicaster after the
                // handle goes away.
                this.cookie.Disconnect();
            }
            catch (System.Exception)
            {
            }
        }

        protected override void AttachInterfaces()
        {
            try
            {
                // GetOcx returns the underlying COM object. If the cast to _DLinkData throws
                // InvalidCastException, the catch leaves ocx null.
                this.ocx = ((Interop.cyriRo._DLinkData)(this.GetOcx()));
            }
            catch (System.Exception)
            {
            }
        }

        // The multicaster calls these with the control as sender.
        internal void RaiseOnChartItemTextConfirmDo(object sender, _DLinkDataEvents_ChartItemTextConfirmDoEvent e) { this.ChartItemTextConfirmDo?.Invoke(sender, e); }
        /// <summary>
        /// ?.Invoke reads the delegate once, so a handler removed on another thread between the
        /// check and the call causes no NullReferenceException, and with no subscribers nothing
        /// runs.
        /// </summary>
        internal void RaiseOnChartItemTextConfirmAfter(object sender, _DLinkDataEvents_ChartItemTextConfirmAfterEvent e) { this.ChartItemTextConfirmAfter?.Invoke(sender, e); }
        internal void RaiseOnChartItemTextCancelAfter(object sender, _DLinkDataEvents_ChartItemTextCancelAfterEvent e) { this.ChartItemTextCancelAfter?.Invoke(sender, e); }
        internal void RaiseOnShowMenuDo(object sender, _DLinkDataEvents_ShowMenuDoEvent e) { this.ShowMenuDo?.Invoke(sender, e); }
        internal void RaiseOnMouseMoveDo(object sender, _DLinkDataEvents_MouseMoveDoEvent e) { this.MouseMoveDo?.Invoke(sender, e); }
        internal void RaiseOnMouseMoveAfter(object sender, _DLinkDataEvents_MouseMoveAfterEvent e) { this.MouseMoveAfter?.Invoke(sender, e); }
        internal void RaiseOnMouseDownDo(object sender, _DLinkDataEvents_MouseDownDoEvent e) { this.MouseDownDo?.Invoke(sender, e); }
        internal void RaiseOnMouseDownAfter(object sender, _DLinkDataEvents_MouseDownAfterEvent e) { this.MouseDownAfter?.Invoke(sender, e); }
        internal void RaiseOnMouseUpDo(object sender, _DLinkDataEvents_MouseUpDoEvent e) { this.MouseUpDo?.Invoke(sender, e); }
        internal void RaiseOnMouseUpAfter(object sender, _DLinkDataEvents_MouseUpAfterEvent e) { this.MouseUpAfter?.Invoke(sender, e); }
        internal void RaiseOnMouseDoubleClickDo(object sender, _DLinkDataEvents_MouseDoubleClickDoEvent e) { this.MouseDoubleClickDo?.Invoke(sender, e); }
        internal void RaiseOnMouseDoubleClickAfter(object sender, _DLinkDataEvents_MouseDoubleClickAfterEvent e) { this.MouseDoubleClickAfter?.Invoke(sender, e); }
        internal void RaiseOnMouseDragStartDo(object sender, _DLinkDataEvents_MouseDragStartDoEvent e) { this.MouseDragStartDo?.Invoke(sender, e); }
        internal void RaiseOnMouseDragStartAfter(object sender, _DLinkDataEvents_MouseDragStartAfterEvent e) { this.MouseDragStartAfter?.Invoke(sender, e); }
        internal void RaiseOnMouseDragOverDo(object sender, _DLinkDataEvents_MouseDragOverDoEvent e) { this.MouseDragOverDo?.Invoke(sender, e); }
        internal void RaiseOnMouseDragOverAfter(object sender, _DLinkDataEvents_MouseDragOverAfterEvent e) { this.MouseDragOverAfter?.Invoke(sender, e); }
        internal void RaiseOnMouseDragFinishDo(object sender, _DLinkDataEvents_MouseDragFinishDoEvent e) { this.MouseDragFinishDo?.Invoke(sender, e); }
        internal void RaiseOnMouseDragFinishAfter(object sender, _DLinkDataEvents_MouseDragFinishAfterEvent e) { this.MouseDragFinishAfter?.Invoke(sender, e); }
        internal void RaiseOnMouseDragEnterDo(object sender, _DLinkDataEvents_MouseDragEnterDoEvent e) { this.MouseDragEnterDo?.Invoke(sender, e); }
        internal void RaiseOnMouseDragEnterAfter(object sender, _DLinkDataEvents_MouseDragEnterAfterEvent e) { this.MouseDragEnterAfter?.Invoke(sender, e); }
        internal void RaiseOnMouseDragLeaveDo(object sender, _DLinkDataEvents_MouseDragLeaveDoEvent e) { this.MouseDragLeaveDo?.Invoke(sender, e); }
        internal void RaiseOnMouseDragLeaveAfter(object sender, _DLinkDataEvents_MouseDragLeaveAfterEvent e) { this.MouseDragLeaveAfter?.Invoke(sender, e); }
        internal void RaiseOnAddEndDo(object sender, _DLinkDataEvents_AddEndDoEvent e) { this.AddEndDo?.Invoke(sender, e); }
        internal void RaiseOnAddEndAfter(object sender, _DLinkDataEvents_AddEndAfterEvent e) { this.AddEndAfter?.Invoke(sender, e); }
        internal void RaiseOnAddLinkDo(object sender, _DLinkDataEvents_AddLinkDoEvent e) { this.AddLinkDo?.Invoke(sender, e); }
        internal void RaiseOnAddLinkAfter(object sender, _DLinkDataEvents_AddLinkAfterEvent e) { this.AddLinkAfter?.Invoke(sender, e); }
        internal void RaiseOnAttributeChangeAfter(object sender, _DLinkDataEvents_AttributeChangeAfterEvent e) { this.AttributeChangeAfter?.Invoke(sender, e); }
        internal void RaiseOnIconTypeChangeDo(object sender, _DLinkDataEvents_IconTypeChangeDoEvent e) { this.IconTypeChangeDo?.Invoke(sender, e); }
        internal void RaiseOnIconTypeChangeAfter(object sender, _DLinkDataEvents_IconTypeChangeAfterEvent e) { this.IconTypeChangeAfter?.Invoke(sender, e); }
        internal void RaiseOnAttributeChangeDo(object sender, _DLinkDataEvents_AttributeChangeDoEvent e) { this.AttributeChangeDo?.Invoke(sender, e); }
        /// <summary>
        /// The multicaster passes the EventArgs for the four argument-less events, so sender
        /// remains this control.
        /// </summary>
        internal void RaiseOnCurrentModeChangeAfter(object sender, System.EventArgs e) { this.CurrentModeChangeAfter?.Invoke(sender, e); }
        internal void RaiseOnPaletteChangeAfter(object sender, System.EventArgs e) { this.PaletteChangeAfter?.Invoke(sender, e); }
        internal void RaiseOnPaletteSelectionChangeAfter(object sender, System.EventArgs e) { this.PaletteSelectionChangeAfter?.Invoke(sender, e); }
        internal void RaiseOnSelectionChangeAfter(object sender, System.EventArgs e) { this.SelectionChangeAfter?.Invoke(sender, e); }
        internal void RaiseOnModifiedSinceSaveAfter(object sender, _DLinkDataEvents_ModifiedSinceSaveAfterEvent e) { this.ModifiedSinceSaveAfter?.Invoke(sender, e); }
        internal void RaiseOnCommandStateChangeAfter(object sender, _DLinkDataEvents_CommandStateChangeAfterEvent e) { this.CommandStateChangeAfter?.Invoke(sender, e); }
        internal void RaiseOnChartItemTextEditDo(object sender, _DLinkDataEvents_ChartItemTextEditDoEvent e) { this.ChartItemTextEditDo?.Invoke(sender, e); }
        internal void RaiseOnChartItemTextEditAfter(object sender, _DLinkDataEvents_ChartItemTextEditAfterEvent e) { this.ChartItemTextEditAfter?.Invoke(sender, e); }
    }

    /// <summary>
    /// Holds the three arguments of ChartItemTextConfirmDo in constructor order. The fields are
    /// public and writable, so any handler of the event can read or change them.
    /// </summary>
    [System.CLSCompliant(false)]
    public class _DLinkDataEvents_ChartItemTextConfirmDoEvent
    {
        public object chartitem;
        public string newText;
        public bool enableDefault;

        public _DLinkDataEvents_ChartItemTextConfirmDoEvent(object chartitem, string newText, bool enableDefault)
        {
            this.chartitem = chartitem;
            this.newText = newText;
            this.enableDefault = enableDefault;
        }
    }

    /// <summary>
    /// Holds the single chart item argument of ChartItemTextConfirmAfter.
    /// </summary>
    [System.CLSCompliant(false)]
    public class _DLinkDataEvents_ChartItemTextConfirmAfterEvent
    {
        public object chartitem;

        public _DLinkDataEvents_ChartItemTextConfirmAfterEvent(object chartitem)
        {
            this.chartitem = chartitem;
        }
    }

    /// <summary>
    /// Holds the single chart item argument of ChartItemTextCancelAfter.
    /// </summary>
    [System.CLSCompliant(false)]
    public class _DLinkDataEvents_ChartItemTextCancelAfterEvent
    {
        public object chartitem;

        public _DLinkDataEvents_ChartItemTextCancelAfterEvent(object chartitem)
        {
            this.chartitem = chartitem;
        }
    }

    /// <summary>
    /// The handler type of MouseDragOverAfter, whose subscribers receive this control as sender and
    /// the event's argument object.
    /// </summary>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_MouseDragOverAfterEventHandler(object sender, _DLinkDataEvents_MouseDragOverAfterEvent e);
}

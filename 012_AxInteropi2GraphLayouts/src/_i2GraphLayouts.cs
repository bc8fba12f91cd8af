/*
 * Wraps several ActiveX graph-layout controls as Windows Forms AxHost controls and turns their
 * command-state callbacks into .NET events. Each Ax class keeps the control's COM interface in
 * ocx, which AttachInterfaces fills from GetOcx. Every property and method first checks ocx and
 * throws InvalidActiveXStateException while it is null; otherwise it forwards straight to the COM
 * object. CreateSink builds a multicaster that implements the COM event interface and connects it
 * to the control through a ConnectionPointCookie, which DetachSink later disconnects. On each
 * callback the multicaster wraps the two masks in an event-args object and calls the owner's
 * internal Raise method, which invokes the delegate field d that the event accessors maintain
 * under a lock on the instance.
 */
namespace AxInterop.i2GraphLayouts {

    using System;
    using System.ComponentModel;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;

    /// <summary>
    /// Event data for the circle layout's CommandStateChange callback. The leading underscore in
    /// the type name falls outside CLS naming rules, which is why the type is marked
    /// CLSCompliant(false).
    /// </summary>
    [CLSCompliant(false)]
    public class _DCircleLayoutEvents_CommandStateChangeEvent {
        /// <summary>
        /// The mask reported after the change. Handlers can read or overwrite these public fields,
        /// but nothing here passes changed values back to the COM side.
        /// </summary>
        public int newCmdMask;
        /// <summary>
        /// The mask before the change. XOR with newCmdMask gives the bits that differ, for example
        /// 5 ^ 4 = 1.
        /// </summary>
        public int oldCmdMask;

        /// <summary>
        /// The argument order matches the COM callback, new mask first, so the multicaster can pass
        /// its parameters straight through.
        /// </summary>
        public _DCircleLayoutEvents_CommandStateChangeEvent(int newCmdMask, int oldCmdMask) {
            this.newCmdMask = newCmdMask;
            this.oldCmdMask = oldCmdMask;
        }

    }

    /// <summary>
    /// Sink object given to the circle layout control's connection point. Because it implements the
    /// COM event interface, the control calls CommandStateChange here, and each call is forwarded
    /// to the owning wrapper.
    /// </summary>
    public class Axi2LinkCircleLayoutEventMulticaster : Interop.i2GraphLayouts._DCircleLayoutEvents {

        /// <summary>
        /// Owning wrapper, set once in the constructor. It serves both as the sender and as the
        /// target of the raise call.
        /// </summary>
        private Axi2LinkCircleLayout parent;

        public Axi2LinkCircleLayoutEventMulticaster(Axi2LinkCircleLayout parent) {
            this.parent = parent;
        }

        /// <summary>
        /// Runs on each COM notification. It passes parent as the sender, so handlers see the
        /// wrapper control rather than this sink or the raw COM object.
        /// </summary>
        public virtual void CommandStateChange(int newCmdMask, int oldCmdMask) {
            _DCircleLayoutEvents_CommandStateChangeEvent e = new _DCircleLayoutEvents_CommandStateChangeEvent(newCmdMask, oldCmdMask);
            parent.RaiseOnCommandStateChange(parent, e);
        }
    }
    
    /// <summary>
    /// DefaultMember names Properties as the default member for late-bound callers.
    /// DesignTimeVisible(false) keeps this wrapper out of the designer's component view, while the
    /// group and cluster wrappers set it to true.
    /// </summary>
    [System.Reflection.DefaultMember("Properties")]
    [AxHost.ClsidAttribute("{FB0eea7E-D68D-4A73-Bf99-50E9FE746Ac4}")]
    [DesignTimeVisible(false)]
    public class Axi2LinkCircleLayout : System.Windows.Forms.AxHost {

        /// <summary>
        /// COM interface of the hosted control. It stays null until AttachInterfaces succeeds, and
        /// every public member checks it before use.
        /// </summary>
        private Interop.i2GraphLayouts._DCircleLayout ocx;

        /// <summary>
        /// Holds the sink created in CreateSink, so the wrapper keeps a managed reference to it
        /// alongside the cookie.
        /// </summary>
        private Axi2LinkCircleLayoutEventMulticaster eventMulticaster;

        /// <summary>
        /// Connection to the control's event point. It stays null if CreateSink could not connect,
        /// and DetachSink disconnects it.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// Combined handler list behind the CommandStateChange event; it is null when nothing is
        /// subscribed.
        /// </summary>
        private _DCircleLayoutEvents_CommandStateChangeEventHandler d;

        /// <summary>
        /// AxHost uses the class id passed to the base constructor to create the ActiveX object.
        /// </summary>
        public Axi2LinkCircleLayout() : 
                base("FB0eea7E-D68D-4A73-Bf99-50E9FE746Ac4") {
            // With this delegate registered, AxHost shows the about box by calling AboutBox, which
            // goes to the control's own about box.
            SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
        }

        /// <summary>
        /// Hidden from the property grid and from designer serialization. MajorAxis is therefore
        /// never written into designer code and must be set at run time once the control exists.
        /// </summary>
        [
            Browsable(false), 
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual double MajorAxis {
            // Reading before the ActiveX object is attached throws InvalidActiveXStateException
            // naming the property and the get kind, rather than a NullReferenceException.
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("MajorAxis", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.MajorAxis;
            }
            // The value goes straight to the COM object with no range check, so any validation is
            // the control's own.
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("MajorAxis", ActiveXInvokeKind.PropertySet);
                }
                ocx.MajorAxis = value;
            }
        }

        /// <summary>
        /// Passed through as it is, null or empty strings included; this wrapper puts no rule on
        /// the text.
        /// </summary>
        [
            Browsable(false), 
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual string LinkWeightAttribute {
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("LinkWeightAttribute", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.LinkWeightAttribute;
            }
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("LinkWeightAttribute", ActiveXInvokeKind.PropertySet);
                }
                ocx.LinkWeightAttribute = value;
            }
        }

        /// <summary>
        /// Uses the same checked pass-through, typed with the interop assembly's LinkWeightType
        /// enum, so callers need a reference to that assembly to use it.
        /// </summary>
        [
            CLSCompliant(false), 
            Browsable(false), 
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual Interop.i2GraphLayouts.LinkWeightType LinkWeightOption {
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("LinkWeightOption", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.LinkWeightOption;
            }
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("LinkWeightOption", ActiveXInvokeKind.PropertySet);
                }
                ocx.LinkWeightOption = value;
            }
        }

        /// <summary>
        /// Forwarded unchanged. The group and cluster wrappers expose a property of the same name
        /// that goes to their own control in the same way.
        /// </summary>
        [
            Browsable(false), 
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual string TopLevelOptionsKey {
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("TopLevelOptionsKey", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.TopLevelOptionsKey;
            }
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("TopLevelOptionsKey", ActiveXInvokeKind.PropertySet);
                }
                ocx.TopLevelOptionsKey = value;
            }
        }

        /// <summary>
        /// Typed as Object, so any assigned object is handed to COM as it is, and the control
        /// decides whether to accept it.
        /// </summary>
        [
            Browsable(false), 
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual    Object Chart {
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("Chart", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Chart;
            }
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("Chart", ActiveXInvokeKind.PropertySet);
                }
                ocx.Chart = value;
            }
        }

        /// <summary>
        /// Public face of d. Subscribers are added to and removed from d, and only
        /// RaiseOnCommandStateChange invokes them.
        /// </summary>
        [CLSCompliant(false), Description("Fires to signal that the system has changed its state on whether or not it can perform certain tasks.")]
        public event _DCircleLayoutEvents_CommandStateChangeEventHandler CommandStateChange {
            // Synchronized locks on this instance, so concurrent add and remove calls are
            // serialized and cannot lose an update to d.
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                d += value;                
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                d -= value;                

            }
        }

        /// <summary>
        /// Also reached through the delegate registered in the constructor. It throws when no
        /// ActiveX object is attached.
        /// </summary>
        public virtual void AboutBox() {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("AboutBox", ActiveXInvokeKind.MethodInvoke);
            }
            ocx.AboutBox();
        }

        /// <summary>
        /// Forwards to the control's PropertySheetHelp after the same check for an attached object.
        /// </summary>
        public virtual void PropertySheetHelp() {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("PropertySheetHelp", ActiveXInvokeKind.MethodInvoke);
            }
            ocx.PropertySheetHelp();
        }

        /// <summary>
        /// Named DoCircle on the wrapper but forwards to the COM method DoLayout, so callers must
        /// use this name, not DoLayout.
        /// </summary>
        public virtual void DoCircle() {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("DoCircle", ActiveXInvokeKind.MethodInvoke);
            }
            ocx.DoLayout();
        }

        /// <summary>
        /// AxHost override that wires up events and relies on ocx already being set by
        /// AttachInterfaces. If ocx is null or the connection fails, the exception is swallowed,
        /// cookie stays null and the event never fires.
        /// </summary>
        protected override void CreateSink() {
            try {
                eventMulticaster = new Axi2LinkCircleLayoutEventMulticaster(this);
                // The cookie looks up the connection point for the event interface on ocx and
                // advises the sink to it.
                cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(Interop.i2GraphLayouts._DCircleLayoutEvents));
            }
            catch (Exception) {
            }
        }
        
        /// <summary>
        /// If cookie is null because CreateSink did not connect, Disconnect throws and the catch
        /// drops the exception, so detaching in that case does nothing.
        /// </summary>
        protected override void DetachSink() {
            try {
                cookie.Disconnect();
            }
            catch (Exception) {
            }
        }
        
        /// <summary>
        /// GetOcx returns the underlying COM object, and the cast to the control's interface fills
        /// ocx. If the cast fails, ocx stays null and every member afterwards throws
        /// InvalidActiveXStateException.
        /// </summary>
        protected override void AttachInterfaces() {
            try {
                ocx = (Interop.i2GraphLayouts._DCircleLayout) GetOcx();
            }
            catch (Exception) {
            }
        }

        /// <summary>
        /// Called by the sink on each COM notification. With no subscribers d is null and the call
        /// does nothing; otherwise the handlers run in turn on the thread that made the callback.
        /// </summary>
        internal void RaiseOnCommandStateChange(object sender, _DCircleLayoutEvents_CommandStateChangeEvent e) {
            if (d != null)
                d(sender, e);
        }
    }

    /// <summary>
    /// Event data for the group layout's CommandStateChangeAfter callback, in the same shape as the
    /// circle layout's: new mask, then old.
    /// </summary>
    [CLSCompliant(false)]
    public class _DGroupLayoutEvents_CommandStateChangeAfterEvent {
        public int newCmdMask;
        public int oldCmdMask;

        public _DGroupLayoutEvents_CommandStateChangeAfterEvent(int newCmdMask, int oldCmdMask) {
            this.newCmdMask = newCmdMask;
            this.oldCmdMask = oldCmdMask;
        }

    }

    /// <summary>
    /// Sink for the group layout control. It forwards in the same way as the circle layout's sink,
    /// but for the CommandStateChangeAfter callback.
    /// </summary>
    public class Axi2LinkGroupLayoutEventMulticaster : Interop.i2GraphLayouts._DGroupLayoutEvents {

        private Axi2LinkGroupLayout parent;

        public Axi2LinkGroupLayoutEventMulticaster(Axi2LinkGroupLayout parent) {
            this.parent = parent;
        }

        /// <summary>
        /// Builds the event data in new-then-old order and raises it with the wrapper as sender.
        /// </summary>
        public virtual void CommandStateChangeAfter(int newCmdMask, int oldCmdMask) {
            _DGroupLayoutEvents_CommandStateChangeAfterEvent e = new _DGroupLayoutEvents_CommandStateChangeAfterEvent(newCmdMask, oldCmdMask);
            parent.RaiseOnCommandStateChangeAfter(parent, e);
        }
    }
    
    /// <summary>
    /// Unlike the circle wrapper, this one is listed in the toolbox and visible at design time.
    /// CommandStateChangeAfter is its default event, so double-clicking the control in the designer
    /// targets that event.
    /// </summary>
    [System.Reflection.DefaultMember("Properties")]
    [DefaultEvent("CommandStateChangeAfter")]
    [ToolboxItem(true)]
    [DesignTimeVisible(true)]
    [AxHost.ClsidAttribute("{857Bce81-A31C-4878-Adbd-7DF4D8Bbf585}")]
    public class Axi2LinkGroupLayout : System.Windows.Forms.AxHost {

        /// <summary>
        /// COM interface for the group layout; it is null until AttachInterfaces casts GetOcx
        /// successfully.
        /// </summary>
        private Interop.i2GraphLayouts._DGroupLayout ocx;

        private Axi2LinkGroupLayoutEventMulticaster eventMulticaster;

        /// <summary>
        /// Null when CreateSink could not connect; DetachSink depends on its catch in that case.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// Handler list behind CommandStateChangeAfter; it is null when nothing is subscribed.
        /// </summary>
        private _DGroupLayoutEvents_CommandStateChangeAfterEventHandler d;

        /// <summary>
        /// Class id that AxHost uses to create this control's ActiveX object.
        /// </summary>
        public Axi2LinkGroupLayout() : 
                base("857Bce81-A31C-4878-Adbd-7DF4D8Bbf585") {
            SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
        }

        /// <summary>
        /// DispId(2) records the COM dispatch id of Chart, and the properties below carry ids 1 to
        /// 7 the same way. With no Browsable(false), these properties appear in the property grid
        /// but are still not written to designer code.
        /// </summary>
        [
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), 
            DispId(2)
        ]
        public virtual Object Chart {
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("Chart", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Chart;
            }
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("Chart", ActiveXInvokeKind.PropertySet);
                }
                ocx.Chart = value;
            }
        }

        [
            DispId(1), 
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual string UsedLinkWeightAttribute {
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("UsedLinkWeightAttribute", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.UsedLinkWeightAttribute;
            }
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("UsedLinkWeightAttribute", ActiveXInvokeKind.PropertySet);
                }
                ocx.UsedLinkWeightAttribute = value;
            }
        }

        /// <summary>
        /// The Description text is what the property grid shows as help for this property.
        /// </summary>
        [DispId(3), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Description("No description")]
        public virtual bool SkipNegativeLinks {
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("SkipNegativeLinks", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.SkipNegativeLinks;
            }
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("SkipNegativeLinks", ActiveXInvokeKind.PropertySet);
                }
                ocx.SkipNegativeLinks = value;
            }
        }

        [DispId(4), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Description("No description")]
        public virtual bool UpsideDown {
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("UpsideDown", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.UpsideDown;
            }
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("UpsideDown", ActiveXInvokeKind.PropertySet);
                }
                ocx.UpsideDown = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(5), Description("No description")]
        public virtual double EnsureDist {
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("EnsureDist", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.EnsureDist;
            }
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("EnsureDist", ActiveXInvokeKind.PropertySet);
                }
                ocx.EnsureDist = value;
            }
        }

        [DispId(6), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Description("No description")]
        public virtual double MinSliceAngle {
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("MinSliceAngle", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.MinSliceAngle;
            }
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("MinSliceAngle", ActiveXInvokeKind.PropertySet);
                }
                ocx.MinSliceAngle = value;
            }
        }

        [
            Description("No description"), 
            DispId(7), 
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual string TopLevelOptionsKey {
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("TopLevelOptionsKey", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.TopLevelOptionsKey;
            }
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("TopLevelOptionsKey", ActiveXInvokeKind.PropertySet);
                }
                ocx.TopLevelOptionsKey = value;
            }
        }

        [
            CLSCompliant(false), 
            Description("Fires to signal that the system has changed its state on whether or not it can perform certain tasks.")
        ]
        public event _DGroupLayoutEvents_CommandStateChangeAfterEventHandler CommandStateChangeAfter {
            // Locks on the instance, like the circle wrapper's accessors.
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                d += value;                
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                d -= value;                

            }
        }

        /// <summary>
        /// Also the target of the about-box delegate registered in the constructor.
        /// </summary>
        public virtual void AboutBox() {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("AboutBox", ActiveXInvokeKind.MethodInvoke);
            }
            ocx.AboutBox();
        }

        /// <summary>
        /// Same attached-object check, then the call goes to the control.
        /// </summary>
        public virtual void PropertySheetHelp() {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("PropertySheetHelp", ActiveXInvokeKind.MethodInvoke);
            }
            ocx.PropertySheetHelp();
        }

        /// <summary>
        /// Named DoGrouping on the wrapper but calls the COM method DoLayout, the same COM name
        /// that DoCircle calls on the circle interface.
        /// </summary>
        public virtual void DoGrouping() {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("DoGrouping", ActiveXInvokeKind.MethodInvoke);
            }
            ocx.DoLayout();
        }

        /// <summary>
        /// Same wiring as the circle wrapper, against _DGroupLayoutEvents. A failure leaves cookie
        /// null and reports no error.
        /// </summary>
        protected override void CreateSink() {
            try {
                eventMulticaster = new Axi2LinkGroupLayoutEventMulticaster(this);
                cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(Interop.i2GraphLayouts._DGroupLayoutEvents));
            }
            catch (Exception) {
            }
        }
        
        /// <summary>
        /// Swallows the exception from a null or already broken cookie, as the circle wrapper does.
        /// </summary>
        protected override void DetachSink() {
            try {
                cookie.Disconnect();
            }
            catch (Exception) {
            }
        }
        
        /// <summary>
        /// A failed cast leaves ocx null, so the later checks throw InvalidActiveXStateException.
        /// </summary>
        protected override void AttachInterfaces() {
            try {
                ocx = (Interop.i2GraphLayouts._DGroupLayout) GetOcx();
            }
            catch (Exception) {
            }
        }

        /// <summary>
        /// Invoked by the group sink; it does nothing while d is null.
        /// </summary>
        internal void RaiseOnCommandStateChangeAfter(object sender, _DGroupLayoutEvents_CommandStateChangeAfterEvent e) {
            if (d != null)
                d(sender, e);
        }
    }

    /// <summary>
    /// Event data for the connectivity cluster's CommandStateChangeAfter callback, new mask first.
    /// </summary>
    [CLSCompliant(false)]
    public class _DLinkConnectivityClusterEvents_CommandStateChangeAfterEvent {
        public int newCmdMask;
        public int oldCmdMask;

        public _DLinkConnectivityClusterEvents_CommandStateChangeAfterEvent(int newCmdMask, int oldCmdMask) {
            this.newCmdMask = newCmdMask;
            this.oldCmdMask = oldCmdMask;
        }

    }

    /// <summary>
    /// Sink for the cluster control's connection point. It forwards each callback to the cluster
    /// wrapper.
    /// </summary>
    public class Axi2LinkConnectivityClusterEventMulticaster : Interop.i2GraphLayouts._DLinkConnectivityClusterEvents {

        private Axi2LinkConnectivityCluster parent;

        public Axi2LinkConnectivityClusterEventMulticaster(Axi2LinkConnectivityCluster parent) {
            this.parent = parent;
        }

        /// <summary>
        /// Wraps the two masks and raises them with the wrapper as sender.
        /// </summary>
        public virtual void CommandStateChangeAfter(int newCmdMask, int oldCmdMask) {
            _DLinkConnectivityClusterEvents_CommandStateChangeAfterEvent e = new _DLinkConnectivityClusterEvents_CommandStateChangeAfterEvent(newCmdMask, oldCmdMask);
            parent.RaiseOnCommandStateChangeAfter(parent, e);
        }
    }
    
    /// <summary>
    /// This wrapper has no DefaultMember attribute, unlike the other two. Its toolbox and designer
    /// settings otherwise match the group wrapper.
    /// </summary>
    [DefaultEvent("CommandStateChangeAfter")]
    [ToolboxItem(true)]
    [DesignTimeVisible(true)]
    [AxHost.ClsidAttribute("{29C44e9e-28D6-4C95-8DEF-A666763F5B70}")]
    public class Axi2LinkConnectivityCluster : System.Windows.Forms.AxHost {

        /// <summary>
        /// COM interface for the cluster control; it is null until AttachInterfaces succeeds.
        /// </summary>
        private Interop.i2GraphLayouts._DLinkConnectivityCluster ocx;

        private Axi2LinkConnectivityClusterEventMulticaster eventMulticaster;

        private AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// Handler list behind CommandStateChangeAfter for this wrapper.
        /// </summary>
        private _DLinkConnectivityClusterEvents_CommandStateChangeAfterEventHandler d;

        public Axi2LinkConnectivityCluster() : 
                base("29C44e9e-28D6-4C95-8DEF-A666763F5B70") {
            SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
        }

        /// <summary>
        /// Dispatch id 2; the properties on this wrapper use ids 1 to 11.
        /// </summary>
        [
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), 
            DispId(2)
        ]
        public virtual Object Chart {
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("Chart", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Chart;
            }
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("Chart", ActiveXInvokeKind.PropertySet);
                }
                ocx.Chart = value;
            }
        }

        [
            DispId(1), 
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual string TopLevelOptionsKey {
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("TopLevelOptionsKey", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.TopLevelOptionsKey;
            }
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("TopLevelOptionsKey", ActiveXInvokeKind.PropertySet);
                }
                ocx.TopLevelOptionsKey = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(3)]
        public virtual bool SelectClusters {
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("SelectClusters", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.SelectClusters;
            }
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("SelectClusters", ActiveXInvokeKind.PropertySet);
                }
                ocx.SelectClusters = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(4)]
        public virtual bool HideNonClusters {
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("HideNonClusters", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.HideNonClusters;
            }
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("HideNonClusters", ActiveXInvokeKind.PropertySet);
                }
                ocx.HideNonClusters = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(5)]
        public virtual string BindingStrengthAttribute {
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("BindingStrengthAttribute", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.BindingStrengthAttribute;
            }
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("BindingStrengthAttribute", ActiveXInvokeKind.PropertySet);
                }
                ocx.BindingStrengthAttribute = value;
            }
        }

        [
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), 
            DispId(6)
        ]
        public virtual string ClusterAttribute {
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("ClusterAttribute", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ClusterAttribute;
            }
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("ClusterAttribute", ActiveXInvokeKind.PropertySet);
                }
                ocx.ClusterAttribute = value;
            }
        }

        [
            DispId(7), 
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual bool BindingStrengthFlag {
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("BindingStrengthFlag", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.BindingStrengthFlag;
            }
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("BindingStrengthFlag", ActiveXInvokeKind.PropertySet);
                }
                ocx.BindingStrengthFlag = value;
            }
        }

        [DispId(8), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool ClusterFlag {
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("ClusterFlag", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ClusterFlag;
            }
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("ClusterFlag", ActiveXInvokeKind.PropertySet);
                }
                ocx.ClusterFlag = value;
            }
        }

        [
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), 
            DispId(9)
        ]
        public virtual double BindingStrengthThreshold {
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("BindingStrengthThreshold", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.BindingStrengthThreshold;
            }
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("BindingStrengthThreshold", ActiveXInvokeKind.PropertySet);
                }
                ocx.BindingStrengthThreshold = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), CLSCompliant(false), DispId(10)]
        public virtual Interop.i2GraphLayouts.LinkWeightType LinkWeightOption {
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("LinkWeightOption", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.LinkWeightOption;
            }
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("LinkWeightOption", ActiveXInvokeKind.PropertySet);
                }
                ocx.LinkWeightOption = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(11)]
        public virtual string LinkWeightAttribute {
            get {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("LinkWeightAttribute", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.LinkWeightAttribute;
            }
            set {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("LinkWeightAttribute", ActiveXInvokeKind.PropertySet);
                }
                ocx.LinkWeightAttribute = value;
            }
        }

        /// <summary>
        /// Carries only CLSCompliant(false) and no Description, so the property grid shows no help
        /// text for this event.
        /// </summary>
        [CLSCompliant(false)]
        public event _DLinkConnectivityClusterEvents_CommandStateChangeAfterEventHandler CommandStateChangeAfter {
            // Lock on the instance serializes subscription changes.
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                d += value;                
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                d -= value;                

            }
        }

        /// <summary>
        /// Target of the about-box delegate; it throws when no control is attached.
        /// </summary>
        public virtual void AboutBox() {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("AboutBox", ActiveXInvokeKind.MethodInvoke);
            }
            ocx.AboutBox();
        }

        /// <summary>
        /// Checked forward to the control's PropertySheetHelp.
        /// </summary>
        public virtual void PropertySheetHelp() {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("PropertySheetHelp", ActiveXInvokeKind.MethodInvoke);
            }
            ocx.PropertySheetHelp();
        }

        /// <summary>
        /// Unlike the layout wrappers, the wrapper name matches the COM method DoCluster that it
        /// calls.
        /// </summary>
        public virtual void DoCluster() {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("DoCluster", ActiveXInvokeKind.MethodInvoke);
            }
            ocx.DoCluster();
        }

        /// <summary>
        /// Connects the cluster sink; any failure is swallowed and leaves cookie null.
        /// </summary>
        protected override void CreateSink() {
            try {
                eventMulticaster = new Axi2LinkConnectivityClusterEventMulticaster(this);
                cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(Interop.i2GraphLayouts._DLinkConnectivityClusterEvents));
            }
            catch (Exception) {
            }
        }
        
        /// <summary>
        /// A null cookie makes Disconnect throw, and the catch discards the exception.
        /// </summary>
        protected override void DetachSink() {
            try {
                cookie.Disconnect();
            }
            catch (Exception) {
            }
        }
        
        /// <summary>
        /// Fills ocx; if the cast fails, ocx stays null.
        /// </summary>
        protected override void AttachInterfaces() {
            try {
                ocx = (Interop.i2GraphLayouts._DLinkConnectivityCluster) GetOcx();
            }
            catch (Exception) {
            }
        }

        /// <summary>
        /// Invoked by the cluster sink; it does nothing when no handler is subscribed.
        /// </summary>
        internal void RaiseOnCommandStateChangeAfter(object sender, _DLinkConnectivityClusterEvents_CommandStateChangeAfterEvent e) {
            if (d != null)
                d(sender, e);
        }
    }

    /// <summary>
    /// Event data for the peacock layout's CommandStateChangeAfter callback, new mask first.
    /// </summary>
    [CLSCompliant(false)]
    public class _DPeacockLayoutEvents_CommandStateChangeAfterEvent {
        public int newCmdMask;
        public int oldCmdMask;

        public _DPeacockLayoutEvents_CommandStateChangeAfterEvent(int newCmdMask, int oldCmdMask) {
            this.newCmdMask = newCmdMask;
            this.oldCmdMask = oldCmdMask;
        }

    }

    /// <summary>
    /// Sink for the peacock layout control. It forwards each callback to
    /// Axi2LinkPeacockLayout.RaiseOnCommandStateChangeAfter, as the other sinks do.
    /// </summary>
    public class Axi2LinkPeacockLayoutEventMulticaster : Interop.i2GraphLayouts._DPeacockLayoutEvents {

        private Axi2LinkPeacockLayout parent;

        public Axi2LinkPeacockLayoutEventMulticaster(Axi2LinkPeacockLayout parent) {
            this.parent = parent;
        }

        /// <summary>
        /// Builds the event data and passes the owning wrapper as sender.
        /// </summary>
        public virtual void CommandStateChangeAfter(int newCmdMask, int oldCmdMask) {
            _DPeacockLayoutEvents_CommandStateChangeAfterEvent e = new _DPeacockLayoutEvents_CommandStateChangeAfterEvent(newCmdMask, oldCmdMask);
            parent.RaiseOnCommandStateChangeAfter(parent, e);
        }
    }

    /// <summary>
    /// Handler signature for the circle layout event: sender is the wrapper and e carries both
    /// masks.
    /// </summary>
    [CLSCompliant(false)]
    public delegate void _DCircleLayoutEvents_CommandStateChangeEventHandler(object sender, _DCircleLayoutEvents_CommandStateChangeEvent e);

    /// <summary>
    /// Handler signature for the group layout's CommandStateChangeAfter event.
    /// </summary>
    [CLSCompliant(false)]
    public delegate void _DGroupLayoutEvents_CommandStateChangeAfterEventHandler(object sender, _DGroupLayoutEvents_CommandStateChangeAfterEvent e);

    /// <summary>
    /// Handler signature for the connectivity cluster's CommandStateChangeAfter event.
    /// </summary>
    [CLSCompliant(false)]
    public delegate void _DLinkConnectivityClusterEvents_CommandStateChangeAfterEventHandler(object sender, _DLinkConnectivityClusterEvents_CommandStateChangeAfterEvent e);

    /// <summary>
    /// Handler signature for the peacock layout's CommandStateChangeAfter event.
    /// </summary>
    [CLSCompliant(false)]
    public delegate void _DPeacockLayoutEvents_CommandStateChangeAfterEventHandler(object sender, _DPeacockLayoutEvents_CommandStateChangeAfterEvent e);
}

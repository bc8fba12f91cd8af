/*
 * Hosts a COM ActiveX control inside Windows Forms through AxHost, identified by a class ID. Once
 * AxHost creates the control, AttachInterfaces stores its dispatch interface in ocx. Each public
 * member then forwards to that interface, throwing InvalidActiveXStateException while ocx is null.
 * CreateSink registers a multicaster object as the control's event sink through a connection
 * point, and DetachSink disconnects it.
 */
namespace AxInterop.i2NotebookConnector {
    using System;
    using System.ComponentModel;
    using System.Drawing.Design;
    using System.Runtime.InteropServices;
    using System.Security.Permissions;
    using System.Windows.Forms;
    using System.Windows.Forms.Design;
    using System.ComponentModel.Design;
    
    
    [AxHost.ClsidAttribute("{29C44e96-28D6-4C95-8DEF-A666763F5B70}")]
    [DesignTimeVisible(true)]
    [ToolboxItem(true)]
    public class Axi2LinkConnector : AxHost {
        /// <summary>
        /// Set by AttachInterfaces and null until the control has been created and cast, which
        /// every forwarding member checks first.
        /// </summary>
        private Interop.i2NotebookConnector._Di2Connector ocx;
        private Axi2LinkConnectorEventMulticaster eventMulticaster;
        /// <summary>
        /// Connection point link made by CreateSink; DetachSink disconnects through it.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;
        public Axi2LinkConnector() : 
                base("29C44e96-28D6-4C95-8DEF-A666763F5B70") {
            // Lets AxHost show the control's about box through AboutBox.
            this.SetAboutBoxDelegate(new AxHost.AboutBoxDelegate(this.AboutBox));
        }
        
        [DispId(1)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string TopLevelOptionsKey {
            get {
                // Reports a property-get error instead of a null reference while no control is
                // attached.
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TopLevelOptionsKey", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.TopLevelOptionsKey;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TopLevelOptionsKey", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.TopLevelOptionsKey = value;
            }
        }
        
        public virtual void AboutBox() {
            if ((ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("AboutBox", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.AboutBox();
        }
        
        public virtual object GetConnectorInterface() {
            if ((ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("GetConnectorInterface", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Returns whatever object the control hands back, typed only as object.
            return this.ocx.GetConnectorInterface();
        }
        
        protected override void CreateSink() {
            try {
                this.eventMulticaster = new Axi2LinkConnectorEventMulticaster(this);
                // Registers the multicaster against the control's event interface; any failure is
                // swallowed, leaving no sink connected.
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(Interop.i2NotebookConnector._Di2ConnectorEvents));
            }
            catch (System.Exception ) {
            }
        }
        
        protected override void DetachSink() {
            try {
                // Any exception, including one when CreateSink never set cookie, is caught and
                // ignored.
                this.cookie.Disconnect();
            }
            catch (System.Exception ) {
            }
        }
        
        protected override void AttachInterfaces() {
            try {
                // If the control does not support this interface, the cast throws, the exception
                // is caught, and ocx keeps its prior value.
                this.ocx = ((Interop.i2NotebookConnector._Di2Connector)(this.GetOcx()));
            }
            catch (System.Exception ) {
            }
        }
    }

    public class Axi2LinkConnectorEventMulticaster : Interop.i2NotebookConnector._Di2ConnectorEvents {
        private Axi2LinkConnector parent;

        /// <summary>
        /// Stores the hosting control passed in by CreateSink.
        /// </summary>
        public Axi2LinkConnectorEventMulticaster(Axi2LinkConnector parent) {
            this.parent = parent;
        }
    }
}

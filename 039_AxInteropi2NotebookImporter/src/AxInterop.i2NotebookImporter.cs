/*
 * Wraps an ActiveX importer control so it can be placed on a Windows Forms surface. The AxHost
 * base creates the control from the class id, and AttachInterfaces casts the live object to the
 * _DImporter interface. The two properties and AboutBox pass calls through to that interface.
 * CreateSink connects an event object to the control's connection point, and DetachSink
 * disconnects it. Each member that reaches the control throws InvalidActiveXStateException while
 * that interface is not attached.
 */
namespace AxInterop.i2NotebookImporter
{
    using System;
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;

    [ToolboxItem(true)]
    [DesignTimeVisible(true)]
    [AxHost.ClsidAttribute("{29C44ea0-28D6-4C95-8DEF-A666763F5B70}")]
    public class Axi2LinkImporter : AxHost
    {
        /// <summary>
        /// Set only in AttachInterfaces, and left null if that cast fails, which makes every
        /// property and method guard throw.
        /// </summary>
        private Interop.i2NotebookImporter._DImporter ocx;
        private Axi2LinkImporterEventMulticaster eventMulticaster;
        private AxHost.ConnectionPointCookie cookie;

        public Axi2LinkImporter() : base("29C44ea0-28D6-4C95-8DEF-A666763F5B70")
        {
            // Lets AxHost's own about-box request call through to the control's AboutBox.
            SetAboutBoxDelegate(new System.Windows.Forms.AxHost.AboutBoxDelegate(AboutBox));
        }

        [DispId(1)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string TopLevelOptionsKey
        {
            get
            {
                // The check runs before every call to the control, so reading or writing before
                // the interface is attached fails with an AxHost exception that names the property
                // and the kind of access.
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("TopLevelOptionsKey", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.TopLevelOptionsKey;
            }
            set
            {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("TopLevelOptionsKey", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.TopLevelOptionsKey = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(2)]
        public virtual object Importer
        {
            get
            {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("Importer", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Importer;
            }
            set
            {
                if (ocx == null) {
                    throw new AxHost.InvalidActiveXStateException("Importer", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.Importer = value;
            }
        }

        public virtual void AboutBox()
        {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("AboutBox", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.AboutBox();

        }

        protected override void CreateSink()
        {
            // Create an event multicaster so that the container can hook
            // up its events.
            try {
                this.eventMulticaster = new Axi2LinkImporterEventMulticaster(this);
                // The cookie holds the connection so DetachSink can undo it; any failure here is
                // swallowed, leaving the cookie unset.
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(Interop.i2NotebookImporter._DImporterEvents));
            } catch (Exception) {
                }
        }

        protected override void DetachSink()
        {
            try {
                // If CreateSink failed, the cookie is null and the exception from this call is
                // caught and ignored.
                this.cookie.Disconnect();
            } catch (Exception) {
                }
        }

        protected override void AttachInterfaces()
        {
            try {
                this.ocx = ((Interop.i2NotebookImporter._DImporter)(this.GetOcx()));
            } catch (Exception) {
                }
        }
    }

    /// <summary>
    /// Declares no event handlers of its own, so it only gives the connection point a sink object
    /// tied to its parent wrapper.
    /// </summary>
    public class Axi2LinkImporterEventMulticaster : Interop.i2NotebookImporter._DImporterEvents
    {

        private Axi2LinkImporter parent;

        public Axi2LinkImporterEventMulticaster(Axi2LinkImporter parent)
        {
            this.parent = parent;
        }
    }
}

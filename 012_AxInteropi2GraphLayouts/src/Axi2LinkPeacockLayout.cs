/*
 * AttachInterfaces fetches the control's dispatch interface into ocx, and CreateSink relies on it
 * to connect the multicaster to the control's _DPeacockLayoutEvents connection point; DetachSink
 * disconnects. Notifications come back through RaiseOnCommandStateChangeAfter to the handlers held
 * in d, and each lifecycle step swallows its own exceptions.
 */
namespace AxInterop.i2GraphLayouts {

    using System;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;

    /// <summary>
    /// Hosts the peacock layout component (the i2LinkPeacockLayoutClass CLSID) and passes its
    /// CommandStateChangeAfter notifications on through Axi2LinkPeacockLayoutEventMulticaster.
    /// </summary>
    [AxHost.ClsidAttribute("{29C44E9A-28D6-4C95-8DEF-A666763F5B70}")]
    public class Axi2LinkPeacockLayout : System.Windows.Forms.AxHost {

        /// <summary>
        /// Set by AttachInterfaces; it stays null when the cast fails, since that exception is
        /// swallowed.
        /// </summary>
        private Interop.i2GraphLayouts._DPeacockLayout ocx;

        private Axi2LinkPeacockLayoutEventMulticaster eventMulticaster;

        private AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// Null while nobody is subscribed to CommandStateChangeAfter.
        /// </summary>
        private _DPeacockLayoutEvents_CommandStateChangeAfterEventHandler d;

        public Axi2LinkPeacockLayout() : 
                base("29C44E9A-28D6-4C95-8DEF-A666763F5B70") {
        }

        [CLSCompliant(false)]
        public event _DPeacockLayoutEvents_CommandStateChangeAfterEventHandler CommandStateChangeAfter {
            // Synchronized locks on this instance, so concurrent adds and removes cannot lose each
            // other's handlers.
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                d += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                d -= value;
            }
        }

        protected override void CreateSink() {
            try {
                eventMulticaster = new Axi2LinkPeacockLayoutEventMulticaster(this);
                // A failure here is swallowed, leaving the control working but raising no events.
                cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(Interop.i2GraphLayouts._DPeacockLayoutEvents));
            }
            catch (Exception) {
            }
        }

        protected override void DetachSink() {
            try {
                // Cookie is still null when CreateSink failed; that exception is swallowed like
                // any other.
                cookie.Disconnect();
            }
            catch (Exception) {
            }
        }

        protected override void AttachInterfaces() {
            try {
                ocx = (Interop.i2GraphLayouts._DPeacockLayout) GetOcx();
            }
            catch (Exception) {
            }
        }

        /// <summary>
        /// The multicaster calls this for each notification; with no subscribers it does nothing.
        /// </summary>
        internal void RaiseOnCommandStateChangeAfter(object sender, _DPeacockLayoutEvents_CommandStateChangeAfterEvent e) {
            if (d != null)
                d(sender, e);
        }
    }
}

/*
 * Hosts an ActiveX control in a Windows Forms form and connects the control's event interface to a
 * .NET sink object. The AxHost base calls AttachInterfaces to store the control's interface in
 * ocx. It calls CreateSink to connect the multicaster, and DetachSink to disconnect it.
 */
namespace AxInterop.i2NotebookReports
{
    [System.ComponentModel.DesignTimeVisible(true)]
    [System.Windows.Forms.AxHost.ClsidAttribute("{29C44ee1-28D6-4C95-8DEF-A666763F5B70}")]
    [System.ComponentModel.ToolboxItem(true)]
    public class Axi2LinkReports : System.Windows.Forms.AxHost
    {
        private Interop.i2NotebookReports._DReportsocx ocx;
        private Axi2LinkReportsEventMulticaster eventMulticaster;
        
        private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;
        /// <summary>
        /// Passes the same CLSID as the class attribute to AxHost, which uses it to create the
        /// control.
        /// </summary>
        public Axi2LinkReports() : 
            base("29C44ee1-28D6-4C95-8DEF-A666763F5B70")
        {
        }
        
        protected override void CreateSink()
        {
            try
            {
                eventMulticaster = new Axi2LinkReportsEventMulticaster(this);
                // Uses ocx, so this works only after AttachInterfaces has set it. The cookie is
                // kept so that DetachSink can disconnect the sink later.
                cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(Interop.i2NotebookReports._DReportsocxEvents));
            }
            catch (System.Exception ex)
            {
            }
        }
        
        protected override void DetachSink()
        {
            try
            {
                cookie.Disconnect();
            }
            catch (System.Exception ex)
            {
            }
        }
        
        protected override void AttachInterfaces()
        {
            try
            {
                ocx = ((Interop.i2NotebookReports._DReportsocx)(this.GetOcx()));
            }
            catch (System.Exception ex)
            {
            }
        }
    }
    
    /// <summary>
    /// Acts as the sink for _DReportsocxEvents and holds the host control it was created for.
    /// </summary>
    public class Axi2LinkReportsEventMulticaster : Interop.i2NotebookReports._DReportsocxEvents
    {
        private Axi2LinkReports parent;
        
        public Axi2LinkReportsEventMulticaster(Axi2LinkReports parent)
        {
            this.parent = parent;
        }
    }
}

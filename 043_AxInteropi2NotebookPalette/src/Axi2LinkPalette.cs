/*
 * Wraps an ActiveX control in a Windows Forms AxHost so it can sit on a form. The host creates the
 * control, then AttachInterfaces casts it to _DPaletteSiteControl and stores it in ocx, and
 * CreateSink hooks an event-sink object to the control's connection point. Each property and
 * method forwards to ocx and throws InvalidActiveXStateException while ocx is null, so callers
 * must wait until the host has attached the control. DetachSink undoes the event hookup through
 * the cookie that CreateSink saved.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.ComponentModel;
namespace AxInterop.i2NotebookPalette
{
    /// <summary>
    /// Summary description for Axi2LinkPalette.
    /// </summary>
    [AxHost.ClsidAttribute("{29C44dcd-28D6-4C95-8DEF-A666763F5B70}")]
    [ToolboxItem(true), DesignTimeVisible(true)]
    public class Axi2LinkPalette : AxHost
    {
        /// <summary>
        /// Set only by AttachInterfaces. It stays null before that, or if the cast there fails,
        /// which is why every member below checks it first.
        /// </summary>
        private Interop.i2NotebookPalette._DPaletteSiteControl  ocx;
        private Axi2LinkPaletteEventMulticaster eventMulticaster ;
        /// <summary>
        /// Kept so DetachSink can disconnect the exact connection made in CreateSink.
        /// </summary>
        private ConnectionPointCookie cookie;

        /// <summary>
        /// The GUID passed to the base constructor matches the ClsidAttribute on the class, and
        /// AxHost uses it to create the control.
        /// </summary>
        public Axi2LinkPalette() :base("29C44dcd-28D6-4C95-8DEF-A666763F5B70")
        {
            // Registers AboutBox with the host, so an about-box request made through AxHost
            // reaches the control's own AboutBox.
            SetAboutBoxDelegate(new AboutBoxDelegate (AboutBox));
        }

        /// <summary>
        /// Hidden serialization keeps the designer from writing this value into generated code, so
        /// it is read and set only on the live control at run time.
        /// </summary>
        [DispId(1)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int CtlWidth {
            get { 
                if(ocx == null ){
                    throw new AxHost.InvalidActiveXStateException("CtlWidth", ActiveXInvokeKind.PropertyGet);
                } 
                return ocx.Width;
             }
            set {
                if(ocx == null ){
                    throw new AxHost.InvalidActiveXStateException("CtlWidth", ActiveXInvokeKind.PropertySet);
                } 
                ocx.Width = value;
             }
        }

        [DispId(2)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int CtlHeight {
            get { 
                if(ocx == null ){
                    throw new AxHost.InvalidActiveXStateException("CtlHeight", ActiveXInvokeKind.PropertyGet);
                } 
                return ocx.Height;
             }
            set { 
                if(ocx == null ){
                    throw new AxHost.InvalidActiveXStateException("CtlHeight", ActiveXInvokeKind.PropertySet);
                } 
                ocx.Height = value;
            }
        }

        [DispId(3)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int MaxListWidth {
            get { 
                if(ocx == null ){
                    throw new AxHost.InvalidActiveXStateException("MaxListWidth", ActiveXInvokeKind.PropertyGet);
                } 
                return ocx.MaxListWidth;
             }
            set { 
                if(ocx == null ){
                    throw new AxHost.InvalidActiveXStateException("MaxListWidth", ActiveXInvokeKind.PropertySet);
                } 
                ocx.MaxListWidth = value;
             }
        }

        [DispId(4)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int ListDropDownHeight {
            get { 
                if(ocx == null ){
                    throw new AxHost.InvalidActiveXStateException("ListDropDownHeight", ActiveXInvokeKind.PropertyGet);
                } 
                return ocx.ListDropDownHeight;
             }
            set { 
                if(ocx == null ){
                    throw new AxHost.InvalidActiveXStateException("ListDropDownHeight", ActiveXInvokeKind.PropertySet);
                } 
                ocx.ListDropDownHeight = value;
            }
        }

        [DispId(5)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool IsVertical {
            get { 
                if(ocx == null ){
                    throw new AxHost.InvalidActiveXStateException("IsVertical", ActiveXInvokeKind.PropertyGet);
                } 
                return ocx.IsVertical;
             }
            set {
                if(ocx == null ){
                    throw new AxHost.InvalidActiveXStateException("IsVertical", ActiveXInvokeKind.PropertySet);
                } 
                ocx.IsVertical = value;
             }
        }

        public virtual void AboutBox() {
            if(ocx == null ) {
                throw new AxHost.InvalidActiveXStateException("AboutBox", ActiveXInvokeKind.MethodInvoke);
            } 
            ocx.AboutBox();
        }

        /// <summary>
        /// Returns the control's result typed only as object, so the caller must cast it to
        /// whatever interface it expects.
        /// </summary>
        public virtual object GetPaletteInterface() {
            if(ocx == null ) {
                throw new AxHost.InvalidActiveXStateException("GetPaletteInterface", ActiveXInvokeKind.MethodInvoke);
            } 
            return ocx.GetPaletteInterface();
        }


        /// <summary>
        /// Creates the multicaster, then advises the control's _DPaletteSiteControlEvents
        /// connection point with it. Any exception is caught and dropped, which can leave
        /// eventMulticaster or cookie unset.
        /// </summary>
        protected override  void CreateSink() {
            try {
                eventMulticaster = new Axi2LinkPaletteEventMulticaster (this);
                cookie = new ConnectionPointCookie (ocx, eventMulticaster, typeof (Interop.i2NotebookPalette._DPaletteSiteControlEvents));
            }
            catch (Exception ) {
            }
        }

        /// <summary>
        /// Disconnects the advise made in CreateSink. Any exception, including one from a cookie
        /// that CreateSink never set, is caught and ignored.
        /// </summary>
        protected override  void DetachSink() {
            try {
                cookie.Disconnect();
            }
            catch (Exception ) {
            }
        }


        protected override  void AttachInterfaces() {
            try {
                // If the object from GetOcx does not implement _DPaletteSiteControl, the cast
                // throws, the exception is dropped, and ocx remains null.
                ocx = (Interop.i2NotebookPalette._DPaletteSiteControl) GetOcx();
            }
            catch (Exception ) {
            }
        }
    }

    /// <summary>
    ///Event multicaster for Axi2LinkPalette
    /// </summary>
    public class Axi2LinkPaletteEventMulticaster :Interop.i2NotebookPalette._DPaletteSiteControlEvents
    {
        /// <summary>
        /// The host control that created this sink in CreateSink.
        /// </summary>
        private Axi2LinkPalette parent;
        
        public Axi2LinkPaletteEventMulticaster(Axi2LinkPalette parent) {
             this.parent = parent;            
        }
    }
}

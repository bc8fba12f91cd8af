/*
 * Hosts an ActiveX date-time control inside a Windows Forms AxHost so it can be placed on forms
 * and in the designer. AxHost creates the COM object, then AttachInterfaces stores its interface
 * in ocx, and CreateSink connects a multicaster to the control's event interface. Format,
 * ShowDropDownCalendar, DateTime, FastEdit, FormattedDateTime and AboutBox forward through ocx and
 * throw InvalidActiveXStateException while it is null. Enabled and Font fall back to the host's
 * own values instead. Events come back through the multicaster into RaiseOnDateTimeChanged.
 */
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace AxInterop.i2DateTimeControl
{
    /// <summary>
    /// ClsidAttribute names the COM class the host creates, and DefaultEvent makes DateTimeChanged
    /// the event a designer wires up by default.
    /// </summary>
    [
     ToolboxItem(true),
     DesignTimeVisible(true),
     DefaultEvent("DateTimeChanged"),
     AxHost.ClsidAttribute("{29C44f34-28D6-4C95-8DEF-A666763F5B70}")
    ]
    public class Axi2DateTimePicker : AxHost
    {
        /// <summary>
        /// Interface to the live COM control; it is null until AttachInterfaces succeeds, and every
        /// forwarding member checks it before use.
        /// </summary>
        private Interop.i2DateTimeControl._DateTime ocx = null;

        /// <summary>
        /// The base constructor receives the same class ID, which AxHost uses to create the ActiveX
        /// object.
        /// </summary>
        public Axi2DateTimePicker() : base("29C44f34-28D6-4C95-8DEF-A666763F5B70")
        {
            // Routes the host's About box request to AboutBox below, which then calls the
            // control's own dialog.
            this.SetAboutBoxDelegate(new AxHost.AboutBoxDelegate(AboutBox));
        }

        /// <summary>
        /// Each of these five properties is a plain pass-through. Reading or writing one before the
        /// control is attached raises InvalidActiveXStateException, naming the property and whether
        /// it was a get or a set. Hidden serialization keeps the designer from writing them into
        /// form code.
        /// </summary>
        [DispId(1), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.String Format
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("Format", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Format;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("Format", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Format = value;
            }
        }

        [DispId(2), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Boolean ShowDropDownCalendar
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("ShowDropDownCalendar", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ShowDropDownCalendar;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("ShowDropDownCalendar", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ShowDropDownCalendar = value;
            }
        }

        [DispId(3), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.DateTime DateTime
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("DateTime", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DateTime;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("DateTime", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DateTime = value;
            }
        }

        [DispId(4), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Boolean FastEdit
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("FastEdit", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FastEdit;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("FastEdit", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FastEdit = value;
            }
        }

        [DispId(5), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.String FormattedDateTime
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("FormattedDateTime", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FormattedDateTime;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("FormattedDateTime", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FormattedDateTime = value;
            }
        }

        /// <summary>
        /// Unlike the pass-through properties, Enabled never throws. It reads the control's value
        /// only once ocx is attached and PropsValid reports usable properties; otherwise it returns
        /// the host's own value.
        /// </summary>
        [DispId(-514), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(true)]
        public override bool Enabled
        {
            get
            {
                if (this.ocx != null && this.PropsValid())
                {
                    return this.ocx.Enabled;
                }
                return base.Enabled;
            }
            set
            {
                // The host value is set first so it is kept even when no control is attached yet,
                // and the control is updated only if ocx exists.
                base.Enabled = value;
                if (this.ocx != null)
                {
                    this.ocx.Enabled = value;
                }
            }
        }

        /// <summary>
        /// Converts between the control's COM font and a System.Drawing Font using AxHost's font
        /// helpers, with the same fallback rules as Enabled.
        /// </summary>
        [Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
        DispId(-512), ComAliasName("stdole.StdFont")]
        public override Font Font
        {
            get
            {
                if (this.ocx != null && this.PropsValid())
                {
                    return (Font)GetFontFromIFont(this.ocx.Font);
                }
                return base.Font;
            }
            set
            {
                base.Font = value;
                if (this.ocx != null)
                {
                    this.ocx.Font = (stdole.StdFont)GetIFontFromFont(value);
                }
            }
        }

        /// <summary>
        /// Raised whenever the control reports a date-time change through the multicaster, with
        /// this picker as sender.
        /// </summary>
        public event System.EventHandler DateTimeChanged;

        public virtual void AboutBox()
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("AboutBox", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AboutBox();
        }

        /// <summary>
        /// Cookie for the event connection made in CreateSink, which DetachSink uses to disconnect.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;
        private Axi2DateTimePickerEventMulticaster eventMulticaster;

        /// <summary>
        /// AxHost calls this after the control is created. Any failure is swallowed, which leaves
        /// the picker without DateTimeChanged notifications.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new Axi2DateTimePickerEventMulticaster(this);
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(Interop.i2DateTimeControl._DateTimeEvents));
            }
            catch (System.Exception)
            {
            }
        }

        protected override void DetachSink()
        {
            try
            {
                // If CreateSink failed, cookie may be null and this call throws; the catch absorbs
                // that too.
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
                // Any exception here, including a failed cast, leaves ocx unassigned, so the
                // forwarding members keep throwing InvalidActiveXStateException.
                this.ocx = (Interop.i2DateTimeControl._DateTime)this.GetOcx();
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// Internal so the multicaster in this assembly can fire the event; the null check skips
        /// the call when nobody is subscribed.
        /// </summary>
        internal void RaiseOnDateTimeChanged(System.Object sender, System.EventArgs e)
        {
            if (DateTimeChanged != null)
            {
                DateTimeChanged(sender, e);
            }
        }
    }
}

// Stands in for the ActiveX date/time picker (CLSID 29C44F34) as wrapped by
// AxInterop.i2DateTimeControl.Axi2DateTimePicker: AxHost cannot create the native control on Mono,
// so this is a WinForms DateTimePicker with the members the layout property pages use.
namespace AxInterop.i2DateTimeControl
{
    using System;
    using System.ComponentModel;
    using System.Windows.Forms;

    [DefaultEvent("DateTimeChanged")]
    public class Axi2DateTimePicker : DateTimePicker, ISupportInitialize
    {
        private string format = "";

        public Axi2DateTimePicker()
        {
            base.Format = DateTimePickerFormat.Custom;
            base.CustomFormat = " ";
        }

        /// <summary>
        /// Custom date/time format of the shown value; an empty format shows no text.
        /// </summary>
        public new string Format
        {
            get { return this.format; }
            set
            {
                this.format = value ?? "";
                base.CustomFormat = this.format.Length == 0 ? " " : this.format;
            }
        }

        public DateTime DateTime
        {
            get { return this.Value; }
            set { this.Value = value; }
        }

        /// <summary>
        /// The native control's persisted state; kept as given, since only the native control can
        /// read it.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public AxHost.State OcxState { get; set; }

        /// <summary>
        /// Raised when the date/time changes, from the user or from the DateTime property.
        /// </summary>
        public event EventHandler DateTimeChanged;

        protected override void OnValueChanged(EventArgs eventargs)
        {
            base.OnValueChanged(eventargs);
            DateTimeChanged?.Invoke(this, eventargs);
        }

        // The designer brackets its property settings with these, as it does for an AxHost; the
        // picker applies each setting at once, so there is nothing to defer.
        void ISupportInitialize.BeginInit()
        {
        }

        void ISupportInitialize.EndInit()
        {
        }
    }
}

/*
 * Receives DateTimeChanged calls from the COM control's event interface and forwards each one,
 * with new EventArgs, to the owning picker's RaiseOnDateTimeChanged.
 */
namespace AxInterop.i2DateTimeControl {
	public class Axi2DateTimePickerEventMulticaster : Interop.i2DateTimeControl._DateTimeEvents {
        private Axi2DateTimePicker parent;
        public Axi2DateTimePickerEventMulticaster(Axi2DateTimePicker parent){
			this.parent = parent;
		}
        public virtual void DateTimeChanged(){
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnDateTimeChanged(parent, e);
		}

    }
}

using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace i2.Windows.Forms
{
	/// <summary>
	/// Validation options of a ComboBox. Its only mode is ComboBoxValidationMode.None, so the
	/// result is the one the owner sets through Valid; the colour and style work as for text boxes.
	/// </summary>
	[Serializable()]
	[Description("Validation options for this control.")]
	public class ComboBoxValidator : TextCtrlValidator
	{
		public ComboBoxValidator(Control control)
			: base(control)
		{
		}
	}
}

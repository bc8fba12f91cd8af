using System.ComponentModel;
using System.Windows.Forms;

namespace i2.Notebook.Support.XPExplorerBar
{
	/// <summary>
	/// A collapsible group of an explorer bar. Collapsing it hides the controls it holds.
	/// </summary>
	[Designer(typeof(ExpandoDesigner))]
	[TypeConverter(typeof(ExpandoConverter))]
	public class Expando : Panel
	{
		private bool collapsed;

		public Expando()
		{
		}

		public bool Collapsed
		{
			get { return collapsed; }
			set
			{
				collapsed = value;
				foreach (Control control in Controls)
					control.Visible = !collapsed;
			}
		}
	}
}

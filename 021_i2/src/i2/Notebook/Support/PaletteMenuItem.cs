using System.Drawing;
using System.Windows.Forms;

namespace i2.Notebook.Support
{
	/// <summary>
	/// A menu item standing for one palette group of a filter menu.
	/// </summary>
	public class PaletteMenuItem : ToolStripMenuItem
	{
		public PaletteMenuItem(string text, Image image)
			: base(text, image)
		{
		}
	}
}

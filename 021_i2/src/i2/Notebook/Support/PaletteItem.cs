/*
 * Pairs a name with an image, both set once in the constructor and exposed only through read-only
 * properties.
 */
using System.Drawing;

namespace i2.Notebook.Support
{
	public class PaletteItem
	{
		private string mName;
		private Image mImage;

		public PaletteItem( string name, Image image )
		{
			mName = name;
			mImage = image;
		}

		#region Properties

		public string Name
		{
			get { return mName; }
		}

		public Image Image
		{
			get { return mImage; }
		}
		#endregion
	}
}

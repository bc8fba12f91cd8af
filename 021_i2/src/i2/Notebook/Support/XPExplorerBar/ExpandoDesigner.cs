#region Using directives

using System.Collections;
using System.Windows.Forms.Design;

#endregion Using directives

namespace i2.Notebook.Support.XPExplorerBar
{
	#region ExpandoDesigner Class

	/// <summary>
	/// Handles design time issues for an Expando.
	/// </summary>
	internal class ExpandoDesigner : ParentControlDesigner
	{

		#region Constructor

		/// <summary>
		/// Initializes a new instance of the ExpandoDesigner class.
		/// </summary>
		public ExpandoDesigner()
		{
		}

		#endregion Constructor

		#region PreFilterProperties

		// Hides certain properties.
		protected override void PreFilterProperties(IDictionary properties)
		{
			// The base call runs first so these entries exist to remove. Removing them hides the
			// properties from the designer's property grid.
			base.PreFilterProperties(properties);
			properties.Remove("BackColor");
			properties.Remove("BackgroundImage");
			properties.Remove("BorderStyle");
			properties.Remove("Cursor");
			properties.Remove("BackgroundImage");
		}

        #endregion PreFilterProperties
	}

    #endregion ExpandoDesigner Class
}

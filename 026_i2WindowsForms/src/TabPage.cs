/*
 * Tab page whose window-creation parameters are adjusted by a MirrorHelper, the same object that
 * stores the Mirrored flag.
 */
using System.Security.Permissions;

using System.Windows.Forms;
using System.ComponentModel;

namespace i2.Windows.Forms
{
	/// <summary>
	/// Summary description for TabPage.
	/// </summary>
	public class TabPage : System.Windows.Forms.TabPage, IMirrorable
	{
		#region Constructor

		public TabPage()
		{
			mHelper = new MirrorHelper(this);
		}

		#endregion // Constructor

		protected override CreateParams CreateParams
		{
			get
			{
				// Covers reads of CreateParams during base construction, which run before this
				// constructor body sets the helper.
				if (mHelper == null)
				{
					mHelper = new MirrorHelper(this);
				}
				return mHelper.GetMirroredCreateParams(base.CreateParams);
			}
		}

		[Browsable(false)]
		public bool Mirrored
		{
			get
			{
				return mHelper.Mirrored;
			}
			set
			{
				mHelper.Mirrored = value;
			}
		}

		private MirrorHelper mHelper;
	}
}

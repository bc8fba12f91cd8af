/*
 * Panel whose window creation parameters are passed through a MirrorHelper, so the Mirrored
 * setting applies to the window it creates.
 */
using System.Windows.Forms;
using System.ComponentModel;

namespace i2.Windows.Forms
{
	public class Panel : System.Windows.Forms.Panel, IMirrorable
	{
		private MirrorHelper mHelper;

		public Panel()
		{
			mHelper = new MirrorHelper(this);
		}

		protected override CreateParams CreateParams
		{
			get
			{
				// Creates the helper on demand if CreateParams is read while mHelper is still
				// unassigned.
				if (mHelper == null) mHelper = new MirrorHelper(this);
				return mHelper.GetMirroredCreateParams(base.CreateParams);
			}
		}

		[Browsable(false)]
		public bool Mirrored
		{
			get { return mHelper.Mirrored; }
			set { mHelper.Mirrored = value; }
		}
	}
}

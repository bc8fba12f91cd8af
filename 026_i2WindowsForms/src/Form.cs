/*
 * Routes this form's window-creation parameters through a MirrorHelper, which also holds the flag
 * exposed by Mirrored.
 */
using System.Security.Permissions;

using System.Windows.Forms;
using System.ComponentModel;

namespace i2.Windows.Forms
{
	/// <summary>
	/// Summary description for Form.
	/// </summary>
	public class Form : System.Windows.Forms.Form, IMirrorable
	{
		#region Constructor
		public Form()
		{
			mHelper = new MirrorHelper( this );
		}
		#endregion // Constructor

		protected override CreateParams CreateParams
		{
			get
			{
				// The base constructor may read CreateParams before this constructor assigns the
				// helper, so it is created here when still null.
				if( mHelper == null )
				{
					mHelper = new MirrorHelper( this );
				}
				return mHelper.GetMirroredCreateParams( base.CreateParams );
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

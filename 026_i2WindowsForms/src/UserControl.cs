/*
 * User control that passes its base CreateParams through a MirrorHelper and forwards Mirrored to
 * that helper.
 */
using System.Security.Permissions;

using System.Windows.Forms;
using System.ComponentModel;

namespace i2.Windows.Forms
{
	/// <summary>
	/// Summary description for UserControl.
	/// </summary>
	public class UserControl : System.Windows.Forms.UserControl, IMirrorable
	{
		public UserControl()
		{
			m_Helper = new MirrorHelper( this );
		}

		protected override CreateParams CreateParams
		{
			get
			{
				// Base construction can query CreateParams before this constructor sets the helper
				// field, so the helper is made on demand.
				if( m_Helper == null )
				{
					m_Helper = new MirrorHelper( this );
				}
				return m_Helper.GetMirroredCreateParams( base.CreateParams );
			}
		}

		[Browsable(false)]
		public bool Mirrored
		{
			get
			{
				return m_Helper.Mirrored;
			}
			set
			{
				m_Helper.Mirrored = value;
			}
		}

		private MirrorHelper m_Helper;
	}
}

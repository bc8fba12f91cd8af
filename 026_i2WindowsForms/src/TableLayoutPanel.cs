/*
 * Table layout panel with double buffering turned on, whose window creation parameters go through
 * a MirrorHelper together with its child controls.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using System.ComponentModel;

namespace i2.Windows.Forms
{
	public class TableLayoutPanel : System.Windows.Forms.TableLayoutPanel, IMirrorable
	{
		private MirrorHelper mHelper;

		public TableLayoutPanel()
		{
			DoubleBuffered = true;
			mHelper = new MirrorHelper(this);
		}

		protected override CreateParams CreateParams
		{
			get
			{
				// Copies the children in the order of the Controls collection; no sorting is done.
				List<Control> sortedControls = new List<Control>();
				foreach (Control c in this.Controls)
					sortedControls.Add(c);

				if (mHelper == null) mHelper = new MirrorHelper(this);
				return mHelper.GetMirroredCreateParams(base.CreateParams, sortedControls.ToArray());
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

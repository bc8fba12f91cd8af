/*
 * A table layout panel whose background is painted by TaskBarTheming in the chosen PaintType,
 * which defaults to FlatBackground. Outside the designer it turns on user-painted double buffering
 * and applies the system font to its child controls.
 */
using System.Windows.Forms;
using System.Drawing;

using i2.Windows.Forms;
using i2.Notebook.Internal;
using Interop.cyriRo;

namespace i2.Notebook.Support
{
	public class ThemedTableLayoutPanel : i2.Windows.Forms.TableLayoutPanel
	{
		public ThemedTableLayoutPanel()
		{
			if (!DesignMode)
			{
				DoubleBuffered = true;
				CommonFunctions.SetControlFontsToSystemFont(base.Controls);
				SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
			}

			BackColor = Color.Transparent;
		}

		PaintType mPaintStyle = PaintType.FlatBackground;
		public PaintType PaintStyle
		{
			get
			{
				return mPaintStyle;
			}
			set
			{
				if (mPaintStyle != value)
				{
					mPaintStyle = value;
					// Invalidate repaints the panel so the new paint type shows at once.
					Invalidate();
				}
			}
		}

		protected override void OnPaintBackground(PaintEventArgs e)
		{
			// The base background painting is replaced, and only the clip rectangle is painted.
			TaskBarTheming.PaintBackgroundRectangle(e.ClipRectangle, e.Graphics, mPaintStyle);
		}
	}
}

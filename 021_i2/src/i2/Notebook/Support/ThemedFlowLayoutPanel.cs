using System.Drawing;
using System.Windows.Forms;

namespace i2.Notebook.Support
{
	/// <summary>
	/// A flow layout panel whose background is painted by TaskBarTheming in the chosen PaintStyle.
	/// </summary>
	public class ThemedFlowLayoutPanel : FlowLayoutPanel
	{
		private PaintType mPaintStyle = PaintType.FlatBackground;

		public ThemedFlowLayoutPanel()
		{
			if (!DesignMode)
			{
				DoubleBuffered = true;
				SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
			}
		}

		public PaintType PaintStyle
		{
			get { return mPaintStyle; }
			set
			{
				if (mPaintStyle != value)
				{
					mPaintStyle = value;
					Invalidate();
				}
			}
		}

		protected override void OnPaintBackground(PaintEventArgs e)
		{
			TaskBarTheming.PaintBackgroundRectangle(e.ClipRectangle, e.Graphics, mPaintStyle);
		}
	}
}

/*
 * Draws a two-pixel sunken line over a themed background, horizontal by default, and reports a
 * preferred thickness of two pixels plus padding.
 */
using System.Drawing;
using System.Windows.Forms;

namespace i2.Notebook.Support
{
	/// <summary>
	/// A separator
	/// </summary>
	public class ThemedSeparator : UserControl
	{
		public override Size GetPreferredSize( Size proposedSize )
		{
			Size size = base.GetPreferredSize( proposedSize );
			// Only the thickness is fixed: a vertical separator with padding 3 on each side
			// prefers width 8 and keeps the base height.
			if (Orientation == Orientation.Vertical)
				return new Size( 2 + Padding.Horizontal, size.Height );
			else
				return new Size( size.Width, 2 + Padding.Vertical );
		}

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
					Invalidate();
				}
			}
		}

		public Orientation Orientation
		{
			get
			{
				return mOrientation;
			}
			set
			{
				// Setting the same value does nothing, so no repaint is queued.
				if (Orientation != value)
				{
					mOrientation = value;
					Invalidate();
				}
			}
		}

		#region Event Handlers
		protected override void OnPaintBackground( PaintEventArgs e )
		{
			// Ask the Taskbar manager to paint the background
			TaskBarTheming.PaintBackgroundRectangle(
				e.ClipRectangle, e.Graphics, PaintStyle );

			// Work out the position for the bar 
			Rectangle aRect;
			// The bar sits at the top or left edge of the clip rectangle, not of the whole
			// control.
			if (mOrientation == Orientation.Horizontal)
				aRect = new Rectangle(
					e.ClipRectangle.Location.X, e.ClipRectangle.Location.Y, 
					e.ClipRectangle.Width, 2);
			else
				aRect = new Rectangle(
					e.ClipRectangle.Location.X, e.ClipRectangle.Location.Y, 
					2, e.ClipRectangle.Height);

			// Paint the bar
			ControlPaint.DrawBorder3D( e.Graphics, aRect,
				Border3DStyle.SunkenOuter );
		}


		#endregion

		#region Private members
		
		private Orientation mOrientation;
		private PaintType mPaintStyle = PaintType.FlatBackground;
		#endregion 
	}
}

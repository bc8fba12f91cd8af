using System.Drawing;
using System.Windows.Forms;

namespace i2.Notebook.Support
{
	/// <summary>
	/// A label whose background is painted by TaskBarTheming in its PaintStyle when the UI is
	/// themed. Themed text is drawn in the theme's text colour; a file path label shortens its text
	/// in the middle of the path instead of at the end.
	/// </summary>
	public class ThemedLabel : Label
	{
		private PaintType mPaintStyle = PaintType.FlatBackground;
		private TextType mTextStyle = TextType.Normal;
		private bool mIsFilePathLabel;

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

		public TextType TextStyle
		{
			get { return mTextStyle; }
			set
			{
				if (mTextStyle != value)
				{
					mTextStyle = value;
					Invalidate();
				}
			}
		}

		public bool IsFilePathLabel
		{
			get { return mIsFilePathLabel; }
			set
			{
				if (mIsFilePathLabel != value)
				{
					mIsFilePathLabel = value;
					Invalidate();
				}
			}
		}

		/// <summary>
		/// The colour the text is drawn in.
		/// </summary>
		internal Color TextColour
		{
			get
			{
				if (mTextStyle == TextType.Themed)
					return Enabled ? SystemColors.ControlText : SystemColors.GrayText;
				return Enabled ? ForeColor : SystemColors.GrayText;
			}
		}

		protected override void OnPaintBackground(PaintEventArgs e)
		{
			if (TaskBarTheming.IsThemed)
				TaskBarTheming.PaintBackgroundRectangle(e.ClipRectangle, e.Graphics, mPaintStyle);
			else
				base.OnPaintBackground(e);
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			if (mTextStyle == TextType.Normal && !mIsFilePathLabel)
			{
				base.OnPaint(e);
				return;
			}

			TextFormatFlags flags = TextFormatFlags.SingleLine | TextFormatFlags.VerticalCenter |
				(mIsFilePathLabel ? TextFormatFlags.PathEllipsis : TextFormatFlags.EndEllipsis);
			if (RightToLeft == RightToLeft.Yes)
				flags |= TextFormatFlags.RightToLeft | TextFormatFlags.Right;
			TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, TextColour, flags);
		}
	}
}

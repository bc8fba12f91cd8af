using System.Drawing;
using System.Windows.Forms;

namespace i2.Notebook.Support
{
	/// <summary>
	/// A text box that shows a watermark text while it is empty and unfocused, and an image (such
	/// as a search glass) at its far end.
	/// </summary>
	public class ThemedWatermarkTextBox : TextBox
	{
		private const int WM_PAINT = 0x000F;

		private string mWatermarkText = string.Empty;
		private Color mWatermarkColor = SystemColors.GrayText;
		private Image mContextImage;

		public string WatermarkText
		{
			get { return mWatermarkText; }
			set
			{
				mWatermarkText = value ?? string.Empty;
				Invalidate();
			}
		}

		public Color WatermarkColor
		{
			get { return mWatermarkColor; }
			set
			{
				mWatermarkColor = value;
				Invalidate();
			}
		}

		public Image ContextImage
		{
			get { return mContextImage; }
			set
			{
				mContextImage = value;
				Invalidate();
			}
		}

		/// <summary>
		/// Whether the watermark is shown now.
		/// </summary>
		internal bool ShowsWatermark
		{
			get { return TextLength == 0 && !Focused && mWatermarkText.Length > 0; }
		}

		protected override void OnGotFocus(System.EventArgs e)
		{
			base.OnGotFocus(e);
			Invalidate();
		}

		protected override void OnLostFocus(System.EventArgs e)
		{
			base.OnLostFocus(e);
			Invalidate();
		}

		protected override void WndProc(ref Message m)
		{
			base.WndProc(ref m);
			// The box paints itself first; the watermark and the image go on top.
			if (m.Msg == WM_PAINT && (ShowsWatermark || mContextImage != null))
			{
				using (Graphics g = CreateGraphics())
				{
					Rectangle bounds = ClientRectangle;
					if (mContextImage != null)
					{
						int x = RightToLeft == RightToLeft.Yes ? 1 : bounds.Right - mContextImage.Width - 1;
						g.DrawImage(mContextImage, x, (bounds.Height - mContextImage.Height) / 2, mContextImage.Width, mContextImage.Height);
						bounds.Width -= mContextImage.Width + 2;
						if (RightToLeft == RightToLeft.Yes)
							bounds.X += mContextImage.Width + 2;
					}
					if (ShowsWatermark)
					{
						TextFormatFlags flags = TextFormatFlags.SingleLine | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis;
						if (RightToLeft == RightToLeft.Yes)
							flags |= TextFormatFlags.RightToLeft | TextFormatFlags.Right;
						TextRenderer.DrawText(g, mWatermarkText, Font, bounds, mWatermarkColor, flags);
					}
				}
			}
		}
	}
}

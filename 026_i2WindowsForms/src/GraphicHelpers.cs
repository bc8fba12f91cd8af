/*
 * Static GDI+ helpers that resize images, build small colour-swatch and link icons, make grayscale
 * copies, scale colours and compute a numeric tolerance. The icon builders paint on a YellowGreen
 * background and then key that colour out, so anything drawn in exactly that colour also becomes
 * transparent.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;

namespace i2.Windows.Forms
{
	/// <summary>
	/// Summary description for GraphicHelpers.
	/// </summary>
	public static class GraphicHelpers
	{
		/// <summary>
		/// Copies the source at its own size so the colour can be keyed out without touching
		/// sourceImage, then scales the copy with the overload below.
		/// </summary>
		public static Bitmap GetResizedImageAsBitmap(Image sourceImage, Color transparentColour, int newWidth, int newHeight, bool highQuality)
		{
			Bitmap sourceBitmap = new Bitmap(sourceImage.Width, sourceImage.Height);

			using (Graphics g = Graphics.FromImage(sourceBitmap))
			{
				g.DrawImage(sourceImage, new Point(0,0));
			}

			sourceBitmap.MakeTransparent(transparentColour);

			return GetResizedImageAsBitmap(sourceBitmap, newWidth, newHeight, highQuality);
		}

		public static Bitmap GetResizedImageAsBitmap(Image sourceImage, int newWidth, int newHeight, bool highQuality)
		{
			Bitmap newBitmap = new Bitmap(newWidth, newHeight);

			using (Graphics g = Graphics.FromImage(newBitmap))
			{
				if (highQuality)
				{
					g.InterpolationMode = InterpolationMode.HighQualityBicubic;
				}

				// Stretches the whole source onto the whole target, so the aspect ratio is not
				// kept.
				g.DrawImage(sourceImage, new Rectangle(0, 0, newWidth, newHeight), new Rectangle(0, 0, sourceImage.Width, sourceImage.Height), GraphicsUnit.Pixel);
			}

			return newBitmap;
		}

		public static Bitmap GetColourBlock(Color colour, Size baseSize, Size blockSize)
		{
			// Centres the block: a 16x16 base with a 10x10 block gives offset (3,3).
			Point blockPosition = new Point((baseSize.Width - blockSize.Width)/2,
											(baseSize.Height - blockSize.Height)/2);

			Bitmap bitmap = new Bitmap(baseSize.Width, baseSize.Height, PixelFormat.Format32bppRgb);

			using (Graphics g = Graphics.FromImage(bitmap))
			{
				g.Clear(Color.YellowGreen);

				Rectangle rect = new Rectangle(blockPosition, blockSize);

				using (Brush b = new SolidBrush(colour))
				{
					g.FillRectangle(b, rect);
				}

				// The outline is a half-strength shade of the fill, so (200,100,50) gives
				// (100,50,25).
				using (Pen p = new Pen(GetModifiedColour(colour, 0.5)))
				{
					g.DrawRectangle(p, rect);
				}
			}

			bitmap.MakeTransparent(Color.YellowGreen);

			return bitmap;
		}

		public static Color GetModifiedColour(Color baseColour, double factor)
		{
			// Each channel is scaled, then clamped to 0–255. Alpha comes from the base colour.
			int R = (int)Math.Min(255, Math.Max(0, factor * baseColour.R));
			int G = (int)Math.Min(255, Math.Max(0, factor * baseColour.G));
			int B = (int)Math.Min(255, Math.Max(0, factor * baseColour.B));

			return Color.FromArgb(baseColour.A, R, G, B);
		}

		public static Bitmap GetLinkBitmap(Color colour, int iconSize)
		{
			int PenWidth = 1;
			// For iconSize 16, DotWidth is 4, the line runs from (3,3) to (13,13), and the dots
			// sit at (1,1) and (11,11), centred on the line ends.
			int DotWidth = iconSize/4;

			Color baseColour = System.Drawing.Color.YellowGreen; 

			Bitmap bitmap = new Bitmap(iconSize, iconSize, PixelFormat.Format32bppRgb);

			// Any drawing failure is swallowed, and the bitmap is returned as far as it was drawn.
			try
			{
				using (Graphics g = Graphics.FromImage(bitmap))
				{
					g.Clear(baseColour);

					g.SmoothingMode = SmoothingMode.HighQuality;

					using (Pen p = new Pen(colour, PenWidth))
					{
						Point pointA = new Point(DotWidth/2 + PenWidth, DotWidth/2 + PenWidth);
						Point pointB = new Point(iconSize - DotWidth/2 - PenWidth, iconSize - DotWidth/2 - PenWidth);

						g.DrawLine(p, pointA, pointB);
					}

					using (Pen p2 = new Pen(Color.Black, PenWidth))
					{
						// The dots are filled with the background colour, so their insides turn
						// transparent and leave black rings.
						using (SolidBrush b = new SolidBrush(baseColour))
						{
							Rectangle ellipseRect = new Rectangle(PenWidth, PenWidth, DotWidth, DotWidth);

							g.FillEllipse(b, ellipseRect);
							g.DrawEllipse(p2, ellipseRect);

							ellipseRect = new Rectangle(iconSize - DotWidth - PenWidth, iconSize - DotWidth - PenWidth, DotWidth, DotWidth);

							g.FillEllipse(b, ellipseRect);
							g.DrawEllipse(p2, ellipseRect);
						}
					}
				}

				bitmap.MakeTransparent(baseColour);
			}
			catch
			{
			}

			return bitmap;
		}

		public static Bitmap ConvertToGrayscale(Image sourceImage)
		{
			return ConvertToGrayscale(new Bitmap(sourceImage));
		}

		public static Bitmap ConvertToGrayscale(Bitmap sourceBitmap)
		{
			Bitmap gsBitmap = new Bitmap(sourceBitmap.Width,
										sourceBitmap.Height);
			for (int y = 0; y < gsBitmap.Height; y++)
			{
				for (int x = 0; x < gsBitmap.Width; x++)
				{
					Color c = sourceBitmap.GetPixel(x, y);

					// The weights sum to 1, so luma stays within 0–255. For example, (200,100,50)
					// gives 124. The output pixels are opaque.
					int luma = (int)(c.R * 0.3 + c.G * 0.59 + c.B * 0.11);

					gsBitmap.SetPixel(x, y, Color.FromArgb(luma, luma, luma));
				}
			}

			// With no argument, MakeTransparent keys out the colour of the bottom-left pixel.
			gsBitmap.MakeTransparent();
			return gsBitmap;
		}

		public static double GetMachineEpsilon()
		{
			double machEps = 1.0f;

			// Halves the value until half of it no longer changes 1.0, which leaves 2^-52 for
			// doubles. The method returns its square root, about 1.49e-8.
			do
				machEps /= 2.0f;
			while ((double)(1.0 + (machEps / 2.0)) != 1.0);

			machEps = Math.Sqrt(machEps);
			return machEps;
		}
	}
}

/*
 * Static drawing helpers for small bitmaps: colour swatches with a darker outline, resized copies,
 * greyscale copies, a colour-scaling function, and tinting an image to one flat colour through a
 * colour matrix. The swatch methods rely on GetModifiedColour for the outline and on
 * TaskBarTheming.Current for brushes and pens. Each method that returns a Bitmap creates a new
 * one, which the caller then owns.
 */
using System;
using System.Drawing;

namespace i2.Notebook.Support
{
    /// <summary>
    /// Summary description for GraphicHelpers.
    /// </summary>
    public class GraphicHelpers
    {
        #region Methods IconCreation

        /// <summary>
        /// Centres the block inside a larger transparent bitmap using integer halves; e.g. base
        /// 16x16 and block 10x10 give an offset of (3, 3), and an odd gap of 5 gives 2.
        /// </summary>
        public static Bitmap GetColourBlock(Color colour, Size baseSize, Size blockSize)
        {
            Point blockPoint = new Point((baseSize.Width - blockSize.Width) / 2,
                (baseSize.Height - blockSize.Height) / 2);

            Bitmap outPhoto = new Bitmap(baseSize.Width, baseSize.Height,
                System.Drawing.Imaging.PixelFormat.Format32bppRgb);
            using (Graphics g = Graphics.FromImage(outPhoto))
            {
                // YellowGreen marks the background so MakeTransparent can clear it afterwards; a
                // block whose colour is exactly YellowGreen turns transparent as well.
                g.Clear(Color.YellowGreen);
                Rectangle block = new Rectangle(blockPoint, blockSize);
                g.FillRectangle(TaskBarTheming.Current.GetUISolidBrush(colour), block);
                // The outline uses the colour at half brightness, and DrawRectangle covers one
                // pixel past the fill on the right and bottom.
                g.DrawRectangle(TaskBarTheming.Current.GetUIPen(GetModifiedColour(colour, 0.5), 1), block);
            }
            outPhoto.MakeTransparent(Color.YellowGreen);
            return outPhoto;
        }

        public static Bitmap GetColourBlock(Color colour, Size blockSize)
        {
            Bitmap outPhoto = new Bitmap(blockSize.Width, blockSize.Height,
                System.Drawing.Imaging.PixelFormat.Format32bppRgb);

            using (Graphics g = Graphics.FromImage(outPhoto))
            {
                g.Clear(colour);
                // Width and height are reduced by one because DrawRectangle draws one pixel beyond
                // them; a 16x16 swatch gets its outline on pixels 0 to 15.
                Rectangle block = new Rectangle(0, 0, blockSize.Width - 1, blockSize.Height - 1);
                g.DrawRectangle(TaskBarTheming.Current.GetUIPen(GetModifiedColour(colour, 0.5), 1), block);
            }

            return outPhoto;
        }

        public static Bitmap GetResizedImageAsBitmap(Image sourceImage, Size newSize)
        {
            return GetResizedImageAsBitmap(sourceImage, newSize.Width, newSize.Height, true);
        }

        public static Bitmap GetResizedImageAsBitmap(Image sourceImage, int newWidth, int newHeight)
        {
            return GetResizedImageAsBitmap(sourceImage, newWidth, newHeight, true);
        }

        public static Bitmap GetResizedImageAsBitmap(Image sourceImage, Size newSize, bool highQuality)
        {
            return GetResizedImageAsBitmap(sourceImage, newSize.Width, newSize.Height, highQuality);
        }

        public static Bitmap GetResizedImageAsBitmap(Image sourceImage, int newWidth, int newHeight, bool highQuality)
        {
            // Math.Max(1, ...) keeps zero or negative sizes from reaching the Bitmap constructor,
            // which rejects them. The whole source is stretched to the target, so the aspect ratio
            // is not kept.
            Bitmap outPhoto = new Bitmap(Math.Max(1, newWidth), Math.Max(1, newHeight));

            using (Graphics g = Graphics.FromImage(outPhoto))
            {
                // Without highQuality, the Graphics default interpolation is used.
                if (highQuality)
                    g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;

                g.DrawImage(sourceImage, new Rectangle(0, 0, Math.Max(1, newWidth), Math.Max(1, newHeight))
                    , new Rectangle(0, 0, sourceImage.Width, sourceImage.Height), GraphicsUnit.Pixel);
            }
            return outPhoto;
        }

        public static Bitmap ConvertToGrayscale(Image sourceImage)
        {
            // The copy gives GetPixel access to any Image type.
            Bitmap sBitmap = new Bitmap(sourceImage);
            Bitmap bm = new Bitmap(sourceImage.Width, sourceImage.Height);
            for (int y = 0; (y <= (bm.Height - 1)); y++)
            {
                for (int x = 0; (x <= (bm.Width - 1)); x++)
                {
                    Color inPixel = sBitmap.GetPixel(x, y);
                    // Weighted luminance; e.g. (200, 100, 50) gives 60 + 59 + 5.5 = 124.5,
                    // truncated to 124. The source alpha is dropped, since FromArgb with three
                    // values gives an opaque colour.
                    int avg = (int)((inPixel.R * 0.30) + (inPixel.G * 0.59) + (inPixel.B * 0.11));
                    bm.SetPixel(x, y, Color.FromArgb(avg, avg, avg));
                }
            }
            // Transparency in the result comes only from this call, not from the source alpha.
            bm.MakeTransparent();
            return bm;
        }

        /// <summary>
        /// Same conversion reading the bitmap directly, without the intermediate copy; a Bitmap
        /// argument selects this overload.
        /// </summary>
        public static Bitmap ConvertToGrayscale(Bitmap sourceBitmap)
        {
            Bitmap bm = new Bitmap(sourceBitmap.Width, sourceBitmap.Height);
            for (int y = 0; (y <= (bm.Height - 1)); y++)
            {
                for (int x = 0; (x <= (bm.Width - 1)); x++)
                {
                    Color inPixel = sourceBitmap.GetPixel(x, y);
                    int avg = (int)((inPixel.R * 0.30) + (inPixel.G * 0.59) + (inPixel.B * 0.11));
                    bm.SetPixel(x, y, Color.FromArgb(avg, avg, avg));
                }
            }
            bm.MakeTransparent();
            return bm;
        }

        #endregion

        #region Colour generation

        /// <summary>
        /// Multiplies each channel by factor, clamps the result to 0..255 and truncates it, keeping
        /// alpha. For example, 0.5 turns (200, 100, 50) into (100, 50, 25), and 1.5 on 200 gives
        /// 300, which is clamped to 255.
        /// </summary>
        public static Color GetModifiedColour(Color baseColour, double factor)
        {
            int newR = (int) Math.Min(255, Math.Max(0, (factor * baseColour.R)));
            int newG = (int) Math.Min(255, Math.Max(0, (factor * baseColour.G)));
            int newB = (int) Math.Min(255, Math.Max(0, (factor * baseColour.B)));
            return Color.FromArgb(baseColour.A, newR, newG, newB);
        }
        #endregion

        #region Monochrome image drawing
        public static void DrawMonochromeImage(Graphics graphics, Image image, Rectangle bounds)
        {
            DrawMonochromeImage(graphics, image, bounds, Color.Black, 1.0f);
        }

        public static void DrawMonochromeImage(Graphics graphics, Image image, Rectangle bounds, Color monochromeColour)
        {
            DrawMonochromeImage(graphics, image, bounds, monochromeColour, 1.0f);
        }
        /// <summary>
        /// Draws the image with every pixel's colour replaced by monochromeColour. The shape is
        /// kept through the source alpha, which is scaled by alpha; the shorter overloads default
        /// to black and full opacity.
        /// </summary>
        public static void DrawMonochromeImage(Graphics graphics, Image image, Rectangle bounds, Color monochromeColour, Single alpha)
        {
            using (System.Drawing.Imaging.ImageAttributes attributes = new System.Drawing.Imaging.ImageAttributes())
            {
                using (Bitmap bitmap = new Bitmap(image))
                {
                    attributes.SetColorMatrix(GetMonochromeMatrix(monochromeColour, alpha));
                    graphics.DrawImage(bitmap, bounds, 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, attributes);
                }
            }
        }

        private static System.Drawing.Imaging.ColorMatrix GetMonochromeMatrix(Color monochromeColour, float alpha)
        {
            Single r = monochromeColour.R / 255f;
            Single g = monochromeColour.G / 255f;
            Single b = monochromeColour.B / 255f;
            // Rows 0 to 2 are zero, so the source red, green and blue are ignored; row 3 scales
            // the source alpha, and row 4 adds the target colour as a constant. For example, red
            // with alpha 0.5 turns an opaque pixel into half-transparent red and leaves
            // transparent pixels transparent.
            Single[][] ptsArray ={
                                    new Single[] {0, 0, 0, 0, 0},
                                    new Single[] {0, 0, 0, 0, 0}, 
									new Single[] {0, 0, 0, 0, 0},
									new Single[] {0, 0, 0, alpha, 0},
									new Single[] {r, g, b, 0, 1}
                                 };
            return new System.Drawing.Imaging.ColorMatrix(ptsArray);
        }
        #endregion
    }
}

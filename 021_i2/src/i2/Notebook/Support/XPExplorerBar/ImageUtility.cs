/*
 * Turns a GDI bitmap handle into a managed Bitmap of the same size. A 32-bit source has its pixel
 * bytes copied directly, alpha included, with the row order reversed. Any other depth is selected
 * into a memory device context and blitted onto the new Bitmap.
 */
#region Using directives
using System;
using System.Runtime.InteropServices;
using System.Drawing;
using System.Drawing.Imaging;

#endregion // Using directives

namespace i2.Notebook.Support.XPExplorerBar
{
    #region ImageUtility class
    
    /// <summary>
	/// Utility methods related to images.
	/// </summary>
	internal class ImageUtility
	{
		#region Constructor
		
        /// <summary>
        /// Only static members are used, so no instance can be created.
        /// </summary>
        private ImageUtility()
		{
		}

		#endregion //Constructor
		
        #region DibToBitmap

        /// <summary>
		/// Converts a DIB into a bitmap.
		/// </summary>
		/// <param name="hDib">A DIB handle.</param>
		/// <returns></returns>
		public static Bitmap DibToBitmap(IntPtr hDib)
		{
			BITMAP bmp = new BITMAP();
			// Fills the BITMAP structure with the width, height, bits per pixel and a pointer to
			// the pixel bits.
			NativeMethods.GetObjectBitmap(hDib, Marshal.SizeOf(bmp), ref bmp);

			Bitmap bitmap = new Bitmap(bmp.bmWidth, bmp.bmHeight);

			if (bmp.bmBitsPixel == 32)
			{
				bitmap = bitmap.Clone(new Rectangle(0, 0, bmp.bmWidth, bmp.bmHeight), PixelFormat.Format32bppArgb);
				BitmapData locked = bitmap.LockBits(new Rectangle(0, 0, bitmap.Width, bitmap.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb);
				int stride = locked.Stride;
				IntPtr Scan0 = locked.Scan0;

				unsafe
				{
					byte* tmpBits = (byte*)Scan0;
					// Starts at the last destination row. A 32bpp row is Width*4 bytes, e.g. 16x16
					// gives an offset of 16*4*15 = 960.
					tmpBits += bitmap.Width * 4 * ( bitmap.Height -1);
					byte* bmpBits = (byte*) bmp.bmBits;
					for ( int i = 0; i < bitmap.Height; i++ )
					{
						for ( int j = 0; j < bitmap.Width; j++ )
						{
							// The four bytes of each pixel are copied unchanged in the same order.
							tmpBits[0] = bmpBits[0];
							tmpBits[1] = bmpBits[1];
							tmpBits[2] = bmpBits[2];
							tmpBits[3] = bmpBits[3];             
							tmpBits += 4;
							bmpBits += 4;
						}
						// After a row the pointer sits at that row's end; stepping back two rows
						// (128 bytes at width 16) lands on the start of the row above.
						tmpBits -= bitmap.Width*8;
					}
				}
				bitmap.UnlockBits(locked);
			}
			else
			{
				IntPtr desktop = NativeMethods.GetDesktopWindow();
				// The screen DC is needed only to create a compatible memory DC, so it is released
				// right away.
				IntPtr hdc = NativeMethods.GetDC(desktop);

				IntPtr bitmapDC = NativeMethods.CreateCompatibleDC(hdc);
				NativeMethods.ReleaseDC(desktop, hdc);

				// The previous object is kept so it can be selected back before the DC is deleted.
				IntPtr oldBitmap = NativeMethods.SelectObject(bitmapDC, hDib);
				
				Graphics g = Graphics.FromImage(bitmap);
				
				IntPtr destDC = g.GetHdc();

				NativeMethods.BitBlt(destDC, 0, 0, bmp.bmWidth, bmp.bmHeight, bitmapDC, 0, 0, (int)TernaryRasterOperations.SRCCOPY);
				g.ReleaseHdc(destDC);

				// Restores the original object so the source bitmap is not left selected in a DC
				// that is being deleted.
				NativeMethods.SelectObject(bitmapDC, oldBitmap);
				NativeMethods.DeleteDC(bitmapDC);
			}
			return bitmap;
        }

        #endregion DibToBitmap
    }

    #endregion //ImageUtility class
}

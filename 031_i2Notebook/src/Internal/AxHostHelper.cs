using System;
using System.Drawing;
using System.Runtime.InteropServices;

namespace i2.Notebook.Internal
{
    /// <summary>
    /// Converts between Windows Forms images and the OLE pictures (stdole.IPicture) that command
    /// interfaces hand to the host. The picture keeps the image itself, so GetPicture gives back
    /// the image a picture was made from.
    /// </summary>
    public static class AxHostHelper
    {
        /// <summary>
        /// A bitmap picture of the image, or null for no image.
        /// </summary>
        public static stdole.IPicture GetIPicture(Image image)
        {
            return image == null ? null : new ImagePicture(image);
        }

        /// <summary>
        /// The image of a picture made by GetIPicture, or null for no picture. Pictures of any
        /// other origin carry no image that can be read here and throw ArgumentException.
        /// </summary>
        public static Image GetPicture(stdole.IPicture picture)
        {
            if (picture == null) return null;
            ImagePicture imagePicture = picture as ImagePicture;
            if (imagePicture == null) throw new ArgumentException("The picture is not of a known image type.", "picture");
            return imagePicture.Image;
        }

        private sealed class ImagePicture : stdole.IPicture
        {
            private const short PictureTypeBitmap = 1;
            private const int HimetricPerInch = 2540;

            public readonly Image Image;

            public ImagePicture(Image image) { Image = image; }

            public short Type { get { return PictureTypeBitmap; } }
            // OLE measures pictures in hundredths of a millimetre.
            public int Width { get { return (int)Math.Round(Image.Width * HimetricPerInch / Image.HorizontalResolution); } }
            public int Height { get { return (int)Math.Round(Image.Height * HimetricPerInch / Image.VerticalResolution); } }
            public bool KeepOriginalFormat { get; set; }
            public int hPal { get; set; }
            public int Attributes { get { return 0; } }
            public void PictureChanged() { }

            // A GDI bitmap handle or device context does not exist for a managed image.
            public int Handle { get { throw NoGdi(); } }
            public int CurDC { get { throw NoGdi(); } }
            public void Render(int hDC, int x, int y, int cx, int cy, int xSrc, int ySrc, int cxSrc, int cySrc, IntPtr pRcWBounds) { throw NoGdi(); }
            public void SelectPicture(int hDCIn, out int phDCOut, out int phBmpOut) { throw NoGdi(); }
            public void SetHdc(int hDC) { throw NoGdi(); }
            public void SaveAsFile(IntPtr pStream, bool fSaveMemCopy, out int pCbSize) { throw NoGdi(); }

            private static Exception NoGdi() { return new COMException("The picture has no GDI handle.", unchecked((int)0x80004001)); }
        }
    }
}

/*
 * Tests a set of notebook helper routines: dialog font replacement across a control tree, caption
 * translation, date-time picture editing, desktop clamping of window bounds, zlib unpacking of OLE
 * data and conversion between images and COM pictures. Each test builds its input in memory and
 * checks the helper's result directly. The bounds test is the exception, since it reads the
 * primary screen's working area. The zlib test first packs its own stream with ZLib and then
 * unpacks it. No state is shared between tests.
 */
using System;
using System.Drawing;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Windows.Forms;
using i2.Notebook.Internal;
using Interop.PlginLib;
using Xunit;

namespace i2.Notebook.Tests
{
    public class HelperTests
    {
        [Fact]
        public void FormAndNestedControlsGetTheDialogFontFamilyKeepingSizeStyleAndUnit()
        {
            using (Form form = new Form { Font = new Font("Arial", 8f) })
            {
                Label heading = new Label { Font = new Font("Arial", 12f, FontStyle.Bold, GraphicsUnit.Pixel) };
                GroupBox group = new GroupBox();
                group.Controls.Add(heading);
                form.Controls.Add(group);

                // The helper walks nested containers: the label two levels down is reached through
                // the group box.
                CommonFunctions.SetContainerFontToSystemFont(form);

                // Font equality covers name, size, style and unit, so the 8-point form font and
                // the 12-pixel bold label font must keep everything but the family.
                Assert.Equal(new Font("MS Shell Dlg 2", 8f), form.Font);
                Assert.Equal(new Font("MS Shell Dlg 2", 12f, FontStyle.Bold, GraphicsUnit.Pixel), heading.Font);
                // OriginalFontName being the dialog family shows the label's new font was built
                // with that name, not substituted for it.
                Assert.Equal("MS Shell Dlg 2", heading.Font.OriginalFontName);
            }
        }

        // The host's translator turns "\n" into a line break; a path typed in a text box keeps it.
        [Fact]
        public void FormCaptionsGoThroughTheTranslatorButUserTextDoesNot()
        {
            using (Form form = new Form { Text = @"Import\nXML" })
            {
                CheckBox option = new CheckBox { Text = @"Create\nNew Chart" };
                TextBox path = new TextBox { Text = @"C:\new.xml" };
                GroupBox group = new GroupBox { Text = "Files" };
                group.Controls.Add(path);
                form.Controls.Add(option);
                form.Controls.Add(group);

                // Verbatim strings keep the backslash and "n" as two characters. The path also
                // contains "\n" and sits inside a group box, so it shows text boxes are skipped
                // even when nested.
                TranslationHelper.TranslateForm(new Ci2VBHelper7Class().Translator, form);

                Assert.Equal("Import\r\nXML", form.Text);
                Assert.Equal("Create\r\nNew Chart", option.Text);
                Assert.Equal(@"C:\new.xml", path.Text);
            }
        }

        /// <summary>
        /// ".fff" goes straight after "ss", before any " tt". A picture that already has fractional
        /// seconds, or has "ss" only as a quoted literal, is returned unchanged.
        /// </summary>
        [Theory]
        [InlineData("dd/MM/yyyy HH:mm:ss", "dd/MM/yyyy HH:mm:ss.fff")]
        [InlineData("M/d/yyyy h:mm:ss tt", "M/d/yyyy h:mm:ss.fff tt")]
        [InlineData("HH:mm:ss.ff", "HH:mm:ss.ff")]
        [InlineData("HH:mm 'ss'", "HH:mm 'ss'")]
        public void MillisecondsFollowTheSecondsOfAPicture(string format, string expected)
        {
            Assert.Equal(expected, CommonFunctions.AddMillisecondsToFormat(format));
        }

        /// <summary>
        /// Only a picture with a lowercase 12-hour "h" and no "tt" gains " tt"; 24-hour "HH"
        /// pictures are left as they are.
        /// </summary>
        [Theory]
        [InlineData("d/M/yyyy h:mm:ss", "d/M/yyyy h:mm:ss tt")]
        [InlineData("M/d/yyyy h:mm:ss tt", "M/d/yyyy h:mm:ss tt")]
        [InlineData("dd/MM/yyyy HH:mm:ss", "dd/MM/yyyy HH:mm:ss")]
        public void TwelveHourPicturesGetAnAmPmDesignator(string format, string expected)
        {
            Assert.Equal(expected, CommonFunctions.AddAmPmToFormat(format));
        }

        [Fact]
        public void BoundsOffTheDesktopAreBroughtBackWithinIt()
        {
            Rectangle area = Screen.PrimaryScreen.WorkingArea;
            Rectangle inside = new Rectangle(area.Left + 10, area.Top + 10, 200, 100);
            Assert.Equal(inside, CommonFunctions.GetVisibleDesktopBounds(inside));
            // Example: a 200×100 rectangle 500 pixels past the right edge and 300 above the top is
            // moved to end at area.Right and start at area.Top, keeping its size. One already
            // inside comes back as is.
            Rectangle moved = CommonFunctions.GetVisibleDesktopBounds(new Rectangle(area.Right + 500, area.Top - 300, 200, 100));
            Assert.Equal(new Rectangle(area.Right - 200, area.Top, 200, 100), moved);
        }

        /// <summary>
        /// Packs data as a zlib stream: the two-byte header, a raw deflate body, then the Adler-32
        /// checksum of the unpacked bytes.
        /// </summary>
        private static byte[] ZLib(byte[] data)
        {
            MemoryStream stream = new MemoryStream();
            stream.Write(new byte[] { 0x78, 0x9C }, 0, 2);
            // leaveOpen true keeps the memory stream usable after the deflater is disposed. That
            // disposal flushes the last deflate block before the checksum is appended.
            using (DeflateStream deflater = new DeflateStream(stream, CompressionMode.Compress, true))
                deflater.Write(data, 0, data.Length);
            uint a = 1, b = 0;
            // 65521 is the Adler-32 modulus; a sums the bytes and b sums the running values of a.
            foreach (byte x in data) { a = (a + x) % 65521; b = (b + a) % 65521; }
            // The checksum is stored most significant byte first, so the little-endian bytes from
            // BitConverter are reversed.
            stream.Write(BitConverter.GetBytes((b << 16) | a).Reverse().ToArray(), 0, 4);
            return stream.ToArray();
        }

        [Theory]
        [InlineData(0, 100, CompressUncompressValue.lcUncompressComplete)]
        [InlineData(0, 99, CompressUncompressValue.lcUncompressError)]    // more data than expected
        [InlineData(0x10, 100, CompressUncompressValue.lcUncompressError)] // not a zlib header
        public void OleDataUnpacksToItsBytes(byte headerChange, int expectedLength, CompressUncompressValue expected)
        {
            byte[] original = Enumerable.Range(0, 100).Select(i => (byte)(i % 7)).ToArray();
            byte[] data = ZLib(original);
            // An XOR of 0x10 turns the first header byte 0x78 into 0x68, which fails the header
            // check; 0 leaves the stream intact.
            data[0] ^= headerChange;
            byte[] packed = data;

            // An expected length of 99 for 100 packed-in bytes makes the unpacker report an error
            // instead of truncating.
            ZLibHelper helper = new ZLibHelper { UncompressedLength = expectedLength };
            Assert.Equal(expected, helper.UncompressData(ref data));
            // On success the ref argument is replaced by the unpacked bytes; on either error it
            // still holds the packed bytes.
            Assert.Equal(expected == CompressUncompressValue.lcUncompressComplete ? original : packed, data);
        }

        [Fact]
        public void AnImageMadeIntoAPictureComesBack()
        {
            using (Bitmap icon = new Bitmap(16, 16))
            {
                icon.SetResolution(96, 96);
                // GetPicture hands back the very Bitmap instance that was converted, and a null
                // image gives a null picture.
                stdole.IPicture picture = AxHostHelper.GetIPicture(icon);
                Assert.Equal(1, picture.Type);
                Assert.Equal(423, picture.Width);   // 16 pixels at 96 dpi in 0.01 mm
                Assert.Same(icon, AxHostHelper.GetPicture(picture));
                Assert.Null(AxHostHelper.GetIPicture(null));
            }
        }
    }
}

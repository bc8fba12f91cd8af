using System;
using System.IO;
using System.IO.Compression;

namespace i2.Notebook.Internal
{
    /// <summary>
    /// The outcome of ZLibHelper.UncompressData.
    /// </summary>
    public enum CompressUncompressValue
    {
        lcUncompressComplete = 0,
        /// <summary>
        /// The data is not a zlib stream, is damaged, or holds more than UncompressedLength bytes.
        /// </summary>
        lcUncompressError = 1
    }

    /// <summary>
    /// Unpacks zlib data (RFC 1950: a two-byte header, deflate data, then a checksum), as OLE item
    /// data is stored compressed in a chart.
    /// </summary>
    public class ZLibHelper
    {
        /// <summary>
        /// The size the data unpacks to; after UncompressData, the size it did unpack to.
        /// </summary>
        public int UncompressedLength { get; set; }

        /// <summary>
        /// Replaces data with its unpacked bytes on lcUncompressComplete; leaves it as it is on
        /// lcUncompressError.
        /// </summary>
        public CompressUncompressValue UncompressData(ref byte[] data)
        {
            // Header: compression method 8 (deflate) in the low bits of the first byte, and the
            // two bytes read as one number a multiple of 31.
            if (data == null || data.Length < 2 || (data[0] & 0x0F) != 8 || ((data[0] << 8) | data[1]) % 31 != 0)
                return CompressUncompressValue.lcUncompressError;
            byte[] result = new byte[UncompressedLength];
            int length = 0;
            try
            {
                using (DeflateStream inflater = new DeflateStream(new MemoryStream(data, 2, data.Length - 2), CompressionMode.Decompress))
                {
                    int read;
                    while (length < result.Length && (read = inflater.Read(result, length, result.Length - length)) > 0)
                        length += read;
                    // More data than the buffer holds.
                    if (inflater.ReadByte() >= 0) return CompressUncompressValue.lcUncompressError;
                }
            }
            catch (InvalidDataException)
            {
                return CompressUncompressValue.lcUncompressError;
            }
            Array.Resize(ref result, length);
            data = result;
            UncompressedLength = length;
            return CompressUncompressValue.lcUncompressComplete;
        }
    }
}

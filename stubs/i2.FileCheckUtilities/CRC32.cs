// Stands in for CRC32 of the maker's i2.FileCheckUtilities assembly, which is not shipped: the CRC-32
// of a file's content, handing the work on to System.IO.Hashing.Crc32.
using System;
using System.IO;
using System.IO.Hashing;

namespace i2.FileCheckUtilities
{
    public static class CRC32
    {
        /// <summary>
        /// Reads the whole file through the caller's buffer and returns its CRC-32.
        /// </summary>
        public static uint ComputeCrc32(FileInfo file, byte[] buffer)
        {
            Crc32 crc = new Crc32();
            using (FileStream stream = file.OpenRead())
            {
                int read;
                while ((read = stream.Read(buffer, 0, buffer.Length)) > 0)
                    crc.Append(new ReadOnlySpan<byte>(buffer, 0, read));
            }
            return crc.GetCurrentHashAsUInt32();
        }
    }
}

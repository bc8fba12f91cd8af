using System;
using System.IO;
using System.Text;

namespace i2.UserProfileLib
{
    /// <summary>
    /// A shell link (.lnk) file in the binary shell link format: a 76-byte header, an optional
    /// item id list, an optional link info block holding the local target path, the optional
    /// strings, then extra data blocks, one of which may hold the target with its environment
    /// variables unexpanded. Only the target path is read or changed; the rest is kept as it is.
    /// </summary>
    public class ShellLink
    {
        private const int HeaderSize = 0x4C;
        private const uint HasIdList = 0x1, HasLinkInfo = 0x2, IsUnicode = 0x80, HasExpString = 0x200;
        private const uint EnvironmentBlock = 0xA0000001;
        private static readonly Guid LinkClsid = new Guid("00021401-0000-0000-C000-000000000046");

        private byte[] header = new byte[HeaderSize];
        private byte[] idList = new byte[0], linkInfo = new byte[0], strings = new byte[0];
        private byte[] extra = new byte[4]; // the terminal block only

        public ShellLink()
        {
            Put(this.header, 0, HeaderSize);
            LinkClsid.ToByteArray().CopyTo(this.header, 4);
            Put(this.header, 20, (int)IsUnicode);
            Put(this.header, 60, 1); // show normal
        }

        public static bool IsShellLink(string file)
        {
            byte[] start = new byte[20];
            int read;
            using (FileStream stream = System.IO.File.OpenRead(file))
            {
                read = stream.Read(start, 0, start.Length);
            }
            return read == start.Length && BitConverter.ToInt32(start, 0) == HeaderSize &&
                   new Guid(Slice(start, 4, 16)) == LinkClsid;
        }

        public void Load(string file)
        {
            byte[] data = System.IO.File.ReadAllBytes(file);
            this.header = Slice(data, 0, HeaderSize);
            uint flags = Flags;
            int pos = HeaderSize, start = pos;

            if ((flags & HasIdList) != 0)
                pos += 2 + BitConverter.ToUInt16(data, pos);
            this.idList = Slice(data, start, pos - start);

            start = pos;
            if ((flags & HasLinkInfo) != 0)
                pos += BitConverter.ToInt32(data, pos);
            this.linkInfo = Slice(data, start, pos - start);

            // name, relative path, working dir, arguments, icon location: flags 0x4 to 0x40
            start = pos;
            for (uint flag = 0x4; flag <= 0x40; flag <<= 1)
            {
                if ((flags & flag) != 0)
                    pos += 2 + BitConverter.ToUInt16(data, pos) * ((flags & IsUnicode) != 0 ? 2 : 1);
            }
            this.strings = Slice(data, start, pos - start);
            this.extra = Slice(data, pos, data.Length - pos);
        }

        public void Save(string file)
        {
            using (FileStream stream = System.IO.File.Create(file))
            {
                foreach (byte[] part in new byte[][] { this.header, this.idList, this.linkInfo, this.strings, this.extra })
                    stream.Write(part, 0, part.Length);
            }
        }

        /// <summary>
        /// The target as stored, environment variables unexpanded.
        /// </summary>
        public string RawPath
        {
            get
            {
                int block = FindBlock(EnvironmentBlock);
                if ((Flags & HasExpString) != 0 && block >= 0)
                {
                    string unicode = ZString(this.extra, block + 268, 2);
                    return unicode.Length > 0 ? unicode : ZString(this.extra, block + 8, 1);
                }
                // link info with a local base path (flag 1); the unicode offsets follow a header of 0x24
                if (this.linkInfo.Length == 0 || (BitConverter.ToInt32(this.linkInfo, 8) & 1) == 0)
                    return String.Empty;
                if (BitConverter.ToInt32(this.linkInfo, 4) >= 0x24)
                    return ZString(this.linkInfo, BitConverter.ToInt32(this.linkInfo, 28), 2) +
                           ZString(this.linkInfo, BitConverter.ToInt32(this.linkInfo, 32), 2);
                return ZString(this.linkInfo, BitConverter.ToInt32(this.linkInfo, 16), 1) +
                       ZString(this.linkInfo, BitConverter.ToInt32(this.linkInfo, 24), 1);
            }
        }

        /// <summary>
        /// Makes the link point at a plain local path: a new link info block, with no item id
        /// list and no unexpanded copy left to override it.
        /// </summary>
        public string Path
        {
            set
            {
                byte[] ansi = Encoding.Default.GetBytes(value + "\0");
                byte[] wide = Encoding.Unicode.GetBytes(value + "\0");
                const int volumeAt = 0x24, volumeSize = 0x11; // size, drive type, serial, label offset, empty label
                int pathAt = volumeAt + volumeSize, suffixAt = pathAt + ansi.Length;
                int widePathAt = suffixAt + 1, wideSuffixAt = widePathAt + wide.Length;

                byte[] info = new byte[wideSuffixAt + 2];
                Put(info, 0, info.Length);
                Put(info, 4, 0x24);
                Put(info, 8, 1);
                Put(info, 12, volumeAt);
                Put(info, 16, pathAt);
                Put(info, 24, suffixAt);
                Put(info, 28, widePathAt);
                Put(info, 32, wideSuffixAt);
                Put(info, volumeAt, volumeSize);
                Put(info, volumeAt + 4, 3); // fixed drive
                Put(info, volumeAt + 12, 0x10);
                ansi.CopyTo(info, pathAt);
                wide.CopyTo(info, widePathAt);

                this.linkInfo = info;
                this.idList = new byte[0];
                int block = FindBlock(EnvironmentBlock);
                if (block >= 0)
                {
                    int size = BitConverter.ToInt32(this.extra, block);
                    this.extra = Concat(Slice(this.extra, 0, block), Slice(this.extra, block + size, this.extra.Length - block - size));
                }
                Flags = (Flags | HasLinkInfo) & ~(HasIdList | HasExpString);
            }
        }

        private uint Flags
        {
            get { return BitConverter.ToUInt32(this.header, 20); }
            set { BitConverter.GetBytes(value).CopyTo(this.header, 20); }
        }

        /// <summary>
        /// The offset of the extra data block with this signature, or -1. A block smaller than its
        /// own size and signature ends the list.
        /// </summary>
        private int FindBlock(uint signature)
        {
            int size;
            for (int pos = 0; pos + 8 <= this.extra.Length && (size = BitConverter.ToInt32(this.extra, pos)) >= 8; pos += size)
            {
                if (BitConverter.ToUInt32(this.extra, pos + 4) == signature)
                    return pos;
            }
            return -1;
        }

        private static string ZString(byte[] data, int at, int width)
        {
            int end = at;
            while (end + width <= data.Length && (data[end] != 0 || (width == 2 && data[end + 1] != 0)))
                end += width;
            return (width == 2 ? Encoding.Unicode : Encoding.Default).GetString(data, at, end - at);
        }

        private static void Put(byte[] data, int at, int value)
        {
            BitConverter.GetBytes(value).CopyTo(data, at);
        }

        private static byte[] Slice(byte[] data, int at, int length)
        {
            byte[] part = new byte[length];
            Array.Copy(data, at, part, 0, length);
            return part;
        }

        private static byte[] Concat(byte[] first, byte[] second)
        {
            byte[] both = new byte[first.Length + second.Length];
            first.CopyTo(both, 0);
            second.CopyTo(both, first.Length);
            return both;
        }
    }
}

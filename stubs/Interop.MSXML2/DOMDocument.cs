// Stands in for the XML DOM document class "Msxml2.DOMDocument", outside code that is not here:
// the document's XML held in memory behind the COM stream interface, which is all the XML
// importer's Transform asks of it (it creates the document with CreateObject, writes the result
// into it, and Import reads it back). Only Stat, Seek, Read and Write work; the rest refuse.
using System;
using System.IO;
using System.Runtime.InteropServices;
using IStream = System.Runtime.InteropServices.ComTypes.IStream;
using STATSTG = System.Runtime.InteropServices.ComTypes.STATSTG;

namespace Interop.MSXML2
{
    [ComVisible(true), ProgId("Msxml2.DOMDocument"), ClassInterface(ClassInterfaceType.None)]
    public class DOMDocument : IStream
    {
        readonly MemoryStream xml = new MemoryStream();

        public void Read(byte[] pv, int cb, IntPtr pcbRead)
        {
            int read = xml.Read(pv, 0, cb);
            if (pcbRead != IntPtr.Zero) Marshal.WriteInt32(pcbRead, read);
        }

        public void Write(byte[] pv, int cb, IntPtr pcbWritten)
        {
            xml.Write(pv, 0, cb);
            if (pcbWritten != IntPtr.Zero) Marshal.WriteInt32(pcbWritten, cb);
        }

        public void Seek(long dlibMove, int dwOrigin, IntPtr plibNewPosition)
        {
            long position = xml.Seek(dlibMove, (SeekOrigin)dwOrigin);
            if (plibNewPosition != IntPtr.Zero) Marshal.WriteInt64(plibNewPosition, position);
        }

        public void Stat(out STATSTG pstatstg, int grfStatFlag) => pstatstg = new STATSTG { cbSize = xml.Length, type = 2 };

        public void SetSize(long libNewSize) => throw new NotImplementedException();
        public void Commit(int grfCommitFlags) => throw new NotImplementedException();
        public void Revert() => throw new NotImplementedException();
        public void Clone(out IStream ppstm) => throw new NotImplementedException();
        public void CopyTo(IStream pstm, long cb, IntPtr pcbRead, IntPtr pcbWritten) => throw new NotImplementedException();
        public void LockRegion(long libOffset, long cb, int dwLockType) => throw new NotImplementedException();
        public void UnlockRegion(long libOffset, long cb, int dwLockType) => throw new NotImplementedException();
    }
}

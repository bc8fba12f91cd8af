using System;
using System.Runtime.InteropServices;

namespace i2.Notebook.Internal.Shell
{
    /// <summary>
    /// Shell structures used by the shell interfaces of this namespace.
    /// </summary>
    internal static class ShellApi
    {
        /// <summary>
        /// A display name returned by IShellFolder.GetDisplayNameOf. uType tells which part of the
        /// union holds it: 0 a shell-allocated wide string, 1 an offset into the item ID list, 2 an
        /// ANSI string of up to 260 bytes in place.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct STRRET
        {
            public uint uType;
            public STRRETUnion Data;
        }

        [StructLayout(LayoutKind.Explicit, Size = 260)]
        public struct STRRETUnion
        {
            [FieldOffset(0)] public IntPtr pOleStr;
            [FieldOffset(0)] public uint uOffset;
        }
    }
}

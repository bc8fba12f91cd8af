/*
 * Declares the COM task memory allocator in its native vtable order, so members must not be
 * reordered; Alloc and Realloc return a zero pointer when memory cannot be supplied.
 */
using System;

using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace i2.Notebook.Internal.Shell
{
    [ComImport()]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [Guid("00000002-0000-0000-C000-000000000046")]
    interface IMalloc
    {
        [PreserveSig]
        IntPtr Alloc(uint cb);

        [PreserveSig]
        IntPtr Realloc(IntPtr pv, uint cb);

        [PreserveSig]
        void Free(IntPtr pv);

        [PreserveSig]
        uint GetSize(IntPtr pv);

        [PreserveSig]
        short DidAlloc(IntPtr pv);

        [PreserveSig]
        void HeapMinimize();
    }
}

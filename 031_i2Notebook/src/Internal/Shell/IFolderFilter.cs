/*
 * Declares the shell callback that decides, item by item, whether a folder item is shown and which
 * enumeration flags apply; PreserveSig keeps each HRESULT as the int return instead of throwing.
 */
using System;

using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace i2.Notebook.Internal.Shell
{
    [ComImport]
    [Guid("9cc22886-dc8e-11d2-b1d0-00c04f8eeb3e")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    interface IFolderFilter
    {
        [MethodImpl(MethodImplOptions.PreserveSig)]
        int ShouldShow([MarshalAs(UnmanagedType.Interface)] object psf, IntPtr pidlFolder, IntPtr pidlItem);

        [MethodImpl(MethodImplOptions.PreserveSig)]
        int GetEnumFlags([MarshalAs(UnmanagedType.Interface)] object psf, IntPtr pidlFolder, IntPtr phwnd, out uint pgrfFlags);
    }
}

/*
 * Declares the shell site on which an object implementing the folder filter callback is registered
 * through SetFilter, whose HRESULT comes back unchanged.
 */
using System;

using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace i2.Notebook.Internal.Shell
{
    [ComImport]
    [Guid("c0a651f5-b48b-11d2-b5ed-006097c686f6")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    interface IFolderFilterSite
    {
        [MethodImpl(MethodImplOptions.PreserveSig)]
        int SetFilter([MarshalAs(UnmanagedType.Interface)] object punk);
    }
}

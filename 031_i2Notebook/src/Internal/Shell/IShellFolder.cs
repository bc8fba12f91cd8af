/*
 * Declares the Windows shell folder interface, through which items are addressed by item ID lists
 * (PIDLs) passed as raw pointers. Because of PreserveSig every method returns its HRESULT
 * directly, so callers must check the int result instead of relying on exceptions, and out
 * pointers mean something only when it signals success. Declaration order mirrors the native
 * vtable and must not change.
 */
using System;

using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace i2.Notebook.Internal.Shell
{
    [ComImport]
    [Guid("000214E6-0000-0000-C000-000000000046")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    interface IShellFolder
    {
        /// <summary>
        /// pdwAttributes is in/out: on entry it names the attributes to query for the parsed item,
        /// on return it holds their values; the returned PIDL belongs to the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig)]
        int ParseDisplayName(
            IntPtr hwnd,
            IntPtr pbc,
            [MarshalAs(UnmanagedType.LPWStr)]string pszDisplayName, // -- can't be string builder
            ref uint pchEaten,
            out IntPtr ppidl,
            ref uint pdwAttributes);

        [MethodImpl(MethodImplOptions.PreserveSig)]
        int EnumObjects(
            IntPtr hwnd,
            int grfFlags,
            out IntPtr ppenumIDList);

        [MethodImpl(MethodImplOptions.PreserveSig)]
        int BindToObject(
            IntPtr pidl,
            IntPtr pbc,
            Guid riid,
            out IntPtr ppv);

        [MethodImpl(MethodImplOptions.PreserveSig)]
        int BindToStorage(
            IntPtr pidl,
            IntPtr pbc,
            Guid riid,
            out IntPtr ppv);

        [MethodImpl(MethodImplOptions.PreserveSig)]
        int CompareIDs(
            int lParam,
            IntPtr pidl1,
            IntPtr pidl2);

        [MethodImpl(MethodImplOptions.PreserveSig)]
        int CreateViewObject(
            IntPtr hwndOwner,
            Guid riid,
            out IntPtr ppv);

        /// <summary>
        /// SizeParamIndex=0 tells the marshaller that cidl gives the length of apidl, so cidl must
        /// equal the array length.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig)]
        int GetAttributesOf(
            uint cidl,
            [MarshalAs(UnmanagedType.LPArray, SizeParamIndex=0)] IntPtr[] apidl,
            ref uint rgfInOut);

        [MethodImpl(MethodImplOptions.PreserveSig)]
        int GetUIObjectOf(
            IntPtr hwndOwner,
            uint cidl,
            IntPtr[] apidl,
            Guid riid,
            ref uint rgfReserved,
            out IntPtr ppv);

        [MethodImpl(MethodImplOptions.PreserveSig)]
        int GetDisplayNameOf(
            IntPtr pidl,
            uint uFlags,
            out ShellApi.STRRET pName);

        [MethodImpl(MethodImplOptions.PreserveSig)]
        int SetNameOf(
            IntPtr hwnd,
            IntPtr pidl,
            [MarshalAs(UnmanagedType.LPWStr)]string pszName,
            uint uFlags,
            out IntPtr ppidlOut);
    }
}

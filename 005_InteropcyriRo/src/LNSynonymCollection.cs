/*
 * Declares a COM interop interface over a string collection that a .NET caller reads by position,
 * searches by value, edits and enumerates. Calls go through the COM object, whose member numbers
 * are fixed by the DispId attributes.
 */
namespace Interop.cyriRo
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType((short) 0x10c0), Guid("29C44FD4-28D6-4C95-8DEF-A666763F5B70")]
    public interface LNSynonymCollection : II2_Dispatch, IEnumerable
    {
        /// <summary>
        /// TypeLibFunc flags 0x41 mark this property restricted and hidden in the type library.
        /// </summary>
        [DispId(0x60020000)]
        int GetpThis { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000), TypeLibFunc((short) 0x41)] get; }
        [DispId(0x60030000)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030000)] get; }
        /// <summary>
        /// DispId 0 makes this the default member, returning each item as a BSTR.
        /// </summary>
        [DispId(0)]
        string this[[In] int Index] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// DispId -4 is the standard new-enumerator member, so foreach wraps the COM enumerator as
        /// an IEnumerator.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short) 1), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030003)]
        int get_Index([In, MarshalAs(UnmanagedType.BStr)] string Item);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030004)]
        void Add([In, MarshalAs(UnmanagedType.BStr)] string Item, [In] int Index);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030005)]
        void Clear();
        [DispId(0x60030006), MethodImpl(MethodImplOptions.InternalCall)]
        void Remove([In] int Index);
    }
}

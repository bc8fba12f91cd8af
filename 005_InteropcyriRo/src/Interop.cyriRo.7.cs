/*
 * Declares managed views of COM dual interfaces for an entity type, a single entry that wraps one
 * entity type, and a collection of entity types that can be indexed, searched, added to, reordered
 * and enumerated. The interfaces have no managed implementation: each call goes through the
 * runtime's COM wrapper to the object's DispId or vtable slot. Because the interfaces are dual,
 * member order has to match the COM vtable layout, so members must not be reordered, inserted or
 * removed.
 */
namespace Interop.cyriRo
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Extends the entity type with display and editing members. Properties with a setter expose
    /// write access through the same DispId pair as the getter.
    /// </summary>
    [ComImport, Guid("29C44FC5-28D6-4C95-8DEF-A666763F5B70"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNEntityType2 : LNEntityType
    {
        /// <summary>
        /// Restricted and hidden flags keep this getter out of scripting and type browsers.
        /// </summary>
        [DispId(0x60020000)]
        int GetpThis { [TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] get; }
        [DispId(0x60030000)]
        int Colour { get; [param: In] set; }
        [DispId(0x60030002)]
        string IconFile { [return: MarshalAs(UnmanagedType.BStr)] get; [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x60030004)]
        int IconShadingColour { get; [param: In] set; }
        [DispId(0x60030006)]
        int InstanceCount { get; }
        [DispId(0x60030007)]
        string Name { [return: MarshalAs(UnmanagedType.BStr)] get; [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// The indexer is exposed under the COM name PictureWithBackColour. It takes a colour and
        /// returns a picture as a raw IUnknown that the caller must cast.
        /// </summary>
        [IndexerName("PictureWithBackColour"), DispId(0x60030009)]
        object this[[In] int Colour] { [return: MarshalAs(UnmanagedType.IUnknown)] get; }
        [DispId(0x6003000a)]
        object PictureWithTransparencyColour { [return: MarshalAs(UnmanagedType.IUnknown)] get; }
        [DispId(0x6003000b)]
        PreferredRepresentation PreferredRepresentation { get; [param: In] set; }
        [DispId(0x6003000d)]
        LNEntitySemanticType SemanticType { [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x6003000f)]
        bool UseIconShadingColour { get; [param: In] set; }
        /// <summary>
        /// InternalCall with Runtime code type means the runtime dispatches the call to the COM
        /// object rather than running managed code.
        /// </summary>
        [DispId(0x60030011), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Delete();
    }

    [ComImport, Guid("29C44E3E-28D6-4C95-8DEF-A666763F5B70"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNEntityTypeEntry : II2_Dispatch
    {
        [DispId(0x60020000)]
        int GetpThis { [TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] get; }
        [DispId(0x60030000)]
        LNEntityType Entity { [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    /// <summary>
    /// Inheriting IEnumerable lets foreach run over the COM collection.
    /// </summary>
    [ComImport, Guid("29C44E3D-28D6-4C95-8DEF-A666763F5B70"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNEntityTypeCollection : II2_Dispatch, IEnumerable
    {
        [DispId(0x60020000)]
        int GetpThis { [TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] get; }
        [DispId(0x60030000)]
        int Count { get; }
        /// <summary>
        /// DispId 0 makes this the default member, so late-bound callers can index the collection
        /// directly.
        /// </summary>
        [DispId(0)]
        LNEntityType this[[In] int Index] { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0)] get; }
        /// <summary>
        /// DispId -4 is the standard enumerator slot. The custom marshaler wraps the returned COM
        /// enumerator as an IEnumerator, and new hides the inherited IEnumerable method.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(-4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        /// <summary>
        /// SpecialName marks this as the getter of a parameterized Index property. C# cannot
        /// declare that property, so it appears as a method that maps a name to a position.
        /// </summary>
        [DispId(0x60030003), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        int get_Index([In, MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(0x60030004), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEntityType Add([In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.BStr)] string IconFile, [In] int Colour);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60030005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        LNEntityType Find([In, MarshalAs(UnmanagedType.BStr)] string Name);
        /// <summary>
        /// Positions use the same numbering as the indexer and get_Index.
        /// </summary>
        [DispId(0x60030006), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void MoveItem([In] int FromPosition, [In] int ToPosition);
    }
}

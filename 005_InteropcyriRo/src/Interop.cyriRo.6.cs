/*
 * Declares COM interfaces for entity styles, entity types, entity iteration, merge results and
 * entity semantic types, so .NET code can call a COM server through runtime-callable wrappers.
 * Each interface is ComImport with a fixed IID and dual flags, so a call goes either through the
 * vtable in declaration order or through IDispatch by DispId. The interfaces refer to one another:
 * a style exposes its entity type, an entity type exposes its semantic type, and a semantic type
 * returns collections of further semantic types that can be enumerated with foreach. No logic
 * lives here, and each member forwards to the COM object.
 */
namespace Interop.cyriRo {
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using System.Collections;
    
    /// <summary>
    /// Dual interface: the order of members here fixes the vtable slots, so reordering, inserting
    /// or removing members breaks early-bound calls even when every DispId is unchanged.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [Guid("29C44E3B-28D6-4C95-8DEF-A666763F5B70")]
    public interface LNEntityStyle : LNCIStyle {
        /// <summary>
        /// GetpThis is redeclared with new because COM interop does not lay out inherited interface
        /// members by itself. The restricted and hidden flags keep it out of type-library browsers.
        /// </summary>
        [DispId(0x60020000)]
        new int GetpThis { [TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] get; }
        [DispId(0x60030000)]
        bool Background { get; set; }
        /// <summary>
        /// DispIds step by 2 after each read-write property and by 1 after a read-only one. For
        /// example, Background is 0x60030000, DateTimeFormat is 0x60030002, ItemType is 0x60030006
        /// and the next property is 0x60030007. A new member must not reuse an id already taken
        /// here.
        /// </summary>
        [DispId(0x60030002)]
        LNDateTimeFormat DateTimeFormat { get; set; }
        [DispId(0x60030004)]
        LNFont Font { get; set; }
        [DispId(0x60030006)]
        ChartItemTypeMask ItemType { get; }
        [DispId(0x60030007)]
        bool ShowDateTimeDescription { get; set; }
        /// <summary>
        /// IndexerName publishes the indexer as SubItemVisible in metadata and to other .NET
        /// languages, while C# callers still write style[subItem].
        /// </summary>
        [IndexerName("SubItemVisible")]
        [DispId(0x60030009)]
        bool this[[In] SubItem SubItem] { get; set; }
        [DispId(0x6003000b)]
        double SubTextWidth { get; set; }
        [DispId(0x6003000d)]
        bool UseSubTextWidth { get; set; }
        [DispId(0x60040000)]
        LNEntityType Type { get; set; }
    }
    
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
    [Guid("29C44E3C-28D6-4C95-8DEF-A666763F5B70")]
    public interface LNEntityType : II2_Dispatch {
        [DispId(0x60020000)]
        new int GetpThis { [TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] get; }
        [DispId(0x60030000)]
        int Colour { get; set; }
        [DispId(0x60030002)]
        string IconFile { get; set; }
        [DispId(0x60030004)]
        int IconShadingColour { get; set; }
        [DispId(0x60030006)]
        int InstanceCount { get; }
        [DispId(0x60030007)]
        string Name { get; set; }
        /// <summary>
        /// The indexer takes a colour value and is read-only. Its result is marshalled as a raw
        /// IUnknown, so the caller must cast it to whatever interface it needs.
        /// </summary>
        [IndexerName("PictureWithBackColour")]
        [DispId(0x60030009)]
        object this[[In] int Colour] { [return: MarshalAs(UnmanagedType.IUnknown)] get; }
        [DispId(0x6003000a)]
        object PictureWithTransparencyColour { [return: MarshalAs(UnmanagedType.IUnknown)] get; }
        [DispId(0x6003000b)]
        PreferredRepresentation PreferredRepresentation { get; set; }
        [DispId(0x6003000d)]
        LNEntitySemanticType SemanticType { get; set; }
        [DispId(0x6003000f)]
        bool UseIconShadingColour { get; set; }
        [DispId(0x60030011)]
        void Delete();
    }
    
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [Guid("29C44E39-28D6-4C95-8DEF-A666763F5B70")]
    public interface LNEntityIterator : II2_Dispatch, IEnumerable {
        [DispId(0x60020000)]
        new int GetpThis { [TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] get; }
        /// <summary>
        /// DispId -4 is DISPID_NEWENUM. The custom marshaler wraps the returned IEnumVARIANT as an
        /// IEnumerator, and that wrapping is what lets foreach run over this object.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        /// <summary>
        /// Besides foreach, the interface offers explicit stepping through MoveFirst, MoveNext,
        /// Current and AtLast. Duplicate returns another LNEntityIterator object.
        /// </summary>
        [DispId(0x60030001)]
        bool AtLast { get; }
        [DispId(0x60030002)]
        LNEntity Current { get; }
        [DispId(0x60030003)]
        ChartItemTypeMask ItemType { get; }
        [DispId(0x60030004)]
        LNEntityIterator Duplicate();
        [DispId(0x60030005)]
        void MoveFirst();
        [DispId(0x60030006)]
        void MoveNext();
    }
    
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
    [Guid("29C44E3A-28D6-4C95-8DEF-A666763F5B70")]
    public interface LNEntityMergeResult : II2_Dispatch {
        [DispId(0x60020000)]
        new int GetpThis { [TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] get; }
        /// <summary>
        /// Both members are read-only, so a merge result can be inspected from .NET but not
        /// altered.
        /// </summary>
        [DispId(0x60030000)]
        MergeResult MergeResult { get; }
        [DispId(0x60030001)]
        LNEntity ResultingEntity { get; }
    }
    
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [Guid("29C44FC3-28D6-4C95-8DEF-A666763F5B70")]
    public interface LNEntitySemanticType : LNSemanticType {
        [DispId(0x60020000)]
        new int GetpThis { [TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] get; }
        [DispId(0x60030000)]
        bool Abstract { get; }
        [DispId(0x60030001)]
        bool CanDelete { get; }
        [DispId(0x60030002)]
        bool Custom { get; }
        [DispId(0x60030003)]
        string Description { get; set; }
        /// <summary>
        /// The indexer named DisplayTextForSearchResults takes its text as a BSTR and has no
        /// setter.
        /// </summary>
        [IndexerName("DisplayTextForSearchResults")]
        [DispId(0x60030005)]
        string this[[In] [MarshalAs(UnmanagedType.BStr)] string Text] { get; }
        [DispId(0x60030006)]
        string Guid { get; }
        [DispId(0x60030007)]
        string Name { get; set; }
        [DispId(0x60030009)]
        bool Referenced { get; }
        [DispId(0x6003000a)]
        bool Relevant { get; }
        [DispId(0x6003000b)]
        bool Root { get; }
        [DispId(0x6003000c)]
        LNSynonymCollection Synonyms { get; }
        [DispId(0x6003000d)]
        SemanticType Type { get; }
        [DispId(0x6003000e)]
        bool Used { get; set; }
        [DispId(0x60030010)]
        void Delete();
        [DispId(0x60030011)]
        bool EqualTo([In] [MarshalAs(UnmanagedType.Interface)] LNSemanticType SemanticType);
        /// <summary>
        /// Members in the 0x6004 range are declared only on this interface. They return other
        /// entity semantic types, or collections of them, and take other entity semantic types as
        /// arguments.
        /// </summary>
        [DispId(0x60040000)]
        LNEntitySemanticTypeCollection Children { get; }
        [DispId(0x60040001)]
        LNEntitySemanticTypeCollection Descendants { get; }
        [DispId(0x60040002)]
        LNEntitySemanticType Parent { get; }
        [DispId(0x60040003)]
        LNPropertySemanticTypeCollection SuggestedPropertySemanticTypes { get; }
        [DispId(0x60040004)]
        bool AncestorOf([In] [MarshalAs(UnmanagedType.Interface)] LNEntitySemanticType EntitySemanticType);
        /// <summary>
        /// Guid is an optional VARIANT. A C# caller that omits it passes Type.Missing, which is
        /// marshalled as a missing-argument VARIANT.
        /// </summary>
        [DispId(0x60040005)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEntitySemanticType CreateChild([In] [MarshalAs(UnmanagedType.BStr)] string Name, [Optional] [In] [MarshalAs(UnmanagedType.Struct)] object Guid);
        [DispId(0x60040006)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEntitySemanticType FindCommonAncestor([In] [MarshalAs(UnmanagedType.Interface)] LNEntitySemanticType RelatedSemanticType);
    }
    
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
    [Guid("29C44FC4-28D6-4C95-8DEF-A666763F5B70")]
    public interface LNEntitySemanticTypeCollection : II2_Dispatch, IEnumerable {
        [DispId(0x60020000)]
        new int GetpThis { [TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] get; }
        [DispId(0x60030000)]
        int Count { get; }
        /// <summary>
        /// DispId 0 is DISPID_VALUE, so for late-bound callers this indexer is the collection's
        /// default member.
        /// </summary>
        [DispId(0)]
        LNEntitySemanticType this[[In] int Index] { get; }
        /// <summary>
        /// The enumerator is marshalled the same way as in LNEntityIterator, so foreach yields the
        /// collection's items.
        /// </summary>
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [DispId(-4)]
        new IEnumerator GetEnumerator();
        /// <summary>
        /// The name is sent as a BSTR, and the call returns a single LNEntitySemanticType.
        /// </summary>
        [DispId(0x60030003)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEntitySemanticType Find([In] [MarshalAs(UnmanagedType.BStr)] string Name);
    }
}

/*
 * Declares managed views of COM interfaces for semantic types, property semantic types, sectors
 * and their collections, so .NET code can call a COM server through runtime-generated proxies.
 * Each interface is ComImport with a fixed Guid. The runtime maps each call to a vtable slot by
 * declaration order, and late-bound callers reach members by DispId. The collections expose a
 * Count, an integer default indexer and an enumerator bridged from COM, so foreach works over
 * them. Strings cross the boundary as BSTRs and object references as COM interface pointers.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Interop.cyriRo
{
	/// <summary>
	/// The Guid must equal the IID that the COM object answers to in QueryInterface, or casting a
	/// COM object to this interface throws InvalidCastException. Without an InterfaceType attribute
	/// a ComImport interface is treated as dual, so member order fixes the vtable layout and must
	/// not be changed.
	/// </summary>
	[Guid("29C44FCD-28D6-4C95-8DEF-A666763F5B70")]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
	public interface LNPropertySemanticType : LNSemanticType
	{
		/// <summary>
		/// Restricted and hidden, so type browsers and late-bound clients do not list it. It stays
		/// the first member so that every later member keeps its slot.
		/// </summary>
		[DispId(1610743808)]
		int GetpThis { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610743808)] [TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] get; }
        /// <summary>
        /// The members from here through EqualTo repeat LNSemanticType in the same order and with
        /// the same DispIds. COM interop does not carry base interface slots into a derived
        /// ComImport interface, so dropping or reordering any of them shifts every later slot and
        /// calls land on the wrong method.
        /// </summary>
        [DispId(1610809344)]
		bool Abstract { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809344)] get; }
        [DispId(1610809345)]
		bool CanDelete { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809345)] get; }
        [DispId(1610809346)]
		bool Custom { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809346)] get; }
        /// <summary>
        /// Get and set share one DispId and are told apart as property get and property put. The
        /// string goes in and out as a BSTR.
        /// </summary>
        [DispId(1610809347)]
        string Description { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809347)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809347)] [param: In] [param: MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// IndexerName only changes the metadata name of the indexer. C# callers still write
        /// item[text] to get a string back, and there is no setter.
        /// </summary>
        [IndexerName("DisplayTextForSearchResults")]
        [DispId(1610809349)]
        string this[[In] [MarshalAs(UnmanagedType.BStr)] string Text] { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809349)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(1610809350)]
        string Guid { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809350)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(1610809351)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809351)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809351)] [param: In] [param: MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(1610809353)]
		bool Referenced { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809353)] get; }
        [DispId(1610809354)]
		bool Relevant { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809354)] get; }
        [DispId(1610809355)]
		bool Root { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809355)] get; }
        /// <summary>
        /// Returned as a COM interface pointer, which the runtime wraps in a managed proxy for
        /// LNSynonymCollection.
        /// </summary>
        [DispId(1610809356)]
        LNSynonymCollection Synonyms { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809356)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610809357)]
        SemanticType Type { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809357)] get; }
        [DispId(1610809358)]
		bool Used { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809358)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809358)] [param: In] set; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809360)]
		void Delete();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809361)]
        bool EqualTo([In] [MarshalAs(UnmanagedType.Interface)] LNSemanticType SemanticType);
        /// <summary>
        /// From here on the members belong only to this interface, and their DispIds use a range
        /// apart from the inherited members.
        /// </summary>
        [DispId(1610874880)]
        LNPropertySemanticTypeCollection Children { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610874880)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610874881)]
        SemanticDataType DataType { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610874881)] get; }
        [DispId(1610874882)]
        LNPropertySemanticTypeCollection Descendants { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610874882)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610874883)]
        LNPropertySemanticType Parent { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610874883)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610874884)]
        LNDataFormCollection SuggestedDataForms { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610874884)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610874885)]
        LNEntitySemanticTypeCollection SuggestedEntitySemanticTypes { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610874885)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610874886)]
        LNLinkSemanticTypeCollection SuggestedLinkSemanticTypes { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610874886)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610874887)]
        bool AncestorOf([In] [MarshalAs(UnmanagedType.Interface)] LNPropertySemanticType PropertySemanticType);
        /// <summary>
        /// Name goes as a BSTR and Guid as a VARIANT. Because Guid is marked Optional, a C# caller
        /// may omit it; Type.Missing is then sent as a missing-argument VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610874888)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNPropertySemanticType CreateChild([In] [MarshalAs(UnmanagedType.BStr)] string Name, [Optional] [In] [MarshalAs(UnmanagedType.Struct)] object Guid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610874889)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNPropertySemanticType FindCommonAncestor([In] [MarshalAs(UnmanagedType.Interface)] LNPropertySemanticType RelatedSemanticType);
    }

    [Guid("29C44FCE-28D6-4C95-8DEF-A666763F5B70")]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
	public interface LNPropertySemanticTypeCollection : II2_Dispatch, IEnumerable
	{
		/// <summary>
		/// Keeps the same first slot as in the other interfaces here, so the members after it line
		/// up.
		/// </summary>
		[DispId(1610743808)]
		int GetpThis { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610743808)] [TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] get; }
        [DispId(1610809344)]
		int Count { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809344)] get; }
        /// <summary>
        /// DispId 0 makes this the default member, so late-bound callers can index the collection
        /// directly, as with coll(i).
        /// </summary>
        [DispId(0)]
        LNPropertySemanticType this[[In] int Index] { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// DispId -4 is the standard new-enum member. The custom marshaler wraps the returned
        /// IEnumVARIANT in an IEnumerator, and new hides IEnumerable.GetEnumerator so that foreach
        /// uses this COM-backed version. The marshaler's assembly name must resolve at runtime, or
        /// enumeration fails.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        new IEnumerator GetEnumerator();
        /// <summary>
        /// The name is passed as a BSTR and the match comes back as a COM interface pointer wrapped
        /// in a managed proxy.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809347)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNPropertySemanticType Find([In] [MarshalAs(UnmanagedType.BStr)] string Name);
    }

    /// <summary>
    /// A sector has a read-only Code and Description and a writable Relevant flag.
    /// </summary>
    [Guid("29C44FCF-28D6-4C95-8DEF-A666763F5B70")]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
	public interface LNSector : II2_Dispatch
	{
		[DispId(1610743808)]
		int GetpThis { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610743808)] [TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] get; }
        [DispId(1610809344)]
        string Code { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809344)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(1610809345)]
        string Description { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809345)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// In COM interop a bool defaults to VARIANT_BOOL, which matches the automation types of a
        /// dual interface. The get and put are both reached through one DispId.
        /// </summary>
        [DispId(1610809346)]
		bool Relevant { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809346)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809346)] [param: In] set; }
    }

    /// <summary>
    /// Follows the same collection pattern as LNPropertySemanticTypeCollection: Count, a default
    /// indexer and a COM enumerator, but with no lookup by name.
    /// </summary>
    [Guid("29C44FD0-28D6-4C95-8DEF-A666763F5B70")]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
	public interface LNSectorCollection : II2_Dispatch, IEnumerable
	{
		[DispId(1610743808)]
		int GetpThis { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610743808)] [TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] get; }
        [DispId(1610809344)]
		int Count { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809344)] get; }
        [DispId(0)]
        LNSector this[[In] int Index] { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        new IEnumerator GetEnumerator();
    }

    /// <summary>
    /// This is the base interface. LNPropertySemanticType repeats this member list slot for slot,
    /// so any member added, removed or moved here must be mirrored there in the same position.
    /// </summary>
    [Guid("29C44FD1-28D6-4C95-8DEF-A666763F5B70")]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
	public interface LNSemanticType : II2_Dispatch
	{
		[DispId(1610743808)]
		int GetpThis { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610743808)] [TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] get; }
        [DispId(1610809344)]
		bool Abstract { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809344)] get; }
        [DispId(1610809345)]
		bool CanDelete { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809345)] get; }
        [DispId(1610809346)]
		bool Custom { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809346)] get; }
        [DispId(1610809347)]
        string Description { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809347)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809347)] [param: In] [param: MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(1610809349)]
        [IndexerName("DisplayTextForSearchResults")]
        string this[[In] [MarshalAs(UnmanagedType.BStr)] string Text] { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809349)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(1610809350)]
        string Guid { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809350)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(1610809351)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809351)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809351)] [param: In] [param: MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(1610809353)]
		bool Referenced { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809353)] get; }
        [DispId(1610809354)]
		bool Relevant { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809354)] get; }
        [DispId(1610809355)]
		bool Root { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809355)] get; }
        [DispId(1610809356)]
        LNSynonymCollection Synonyms { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809356)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610809357)]
        SemanticType Type { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809357)] get; }
        [DispId(1610809358)]
		bool Used { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809358)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610809358)] [param: In] set; }
        /// <summary>
        /// It returns nothing. A failing HRESULT from the server surfaces in .NET as a COMException
        /// or a mapped exception type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809360)]
		void Delete();
        /// <summary>
        /// The parameter is typed as LNSemanticType, so an LNPropertySemanticType can be passed as
        /// well, since that interface derives from this one.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809361)]
        bool EqualTo([In] [MarshalAs(UnmanagedType.Interface)] LNSemanticType SemanticType);
    }
}

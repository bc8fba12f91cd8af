/*
 * Declares how C# code calls a COM semantic type manager: a library of entity, link and property
 * semantic types, data forms and sectors. Callers load it from a file, from an XML string or from
 * the built-in library, then query, search, merge and write it back out. Every member is an
 * InternalCall with no body, so each call goes to the underlying COM object. With no InterfaceType
 * attribute, a ComImport interface is dual, so the declaration order fixes the vtable slots and
 * members must not be reordered or inserted.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace Interop.cyriRo
{
	[TypeLibType(4288)]
	[Guid("29C44FD2-28D6-4C95-8DEF-A666763F5B70")]
	[ComImport()]
	public interface LNSemanticTypeManager : II2_Dispatch
	{
		/// <summary>
		/// TypeLibFunc flags this property hidden and restricted, so automation clients that honour
		/// those flags do not list it.
		/// </summary>
		[DispId(1610743808)]
		int GetpThis
		{
			[DispId(1610743808)]
			[TypeLibFunc(65)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610809344)]
		LNDataFormCollection DataForms
		{
			[DispId(1610809344)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610809345)]
		string LibraryVersion
		{
			[DispId(1610809345)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610809346)]
		bool Loaded
		{
			[DispId(1610809346)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// This is the only settable property here; the In attribute passes the new value to the
		/// COM object only.
		/// </summary>
		[DispId(1610809347)]
		bool Modified
		{
			[DispId(1610809347)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[DispId(1610809347)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			set;
		}

		[DispId(1610809349)]
		bool OwnedByChart
		{
			[DispId(1610809349)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610809350)]
		LNEntitySemanticType RootEntitySemanticType
		{
			[DispId(1610809350)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610809351)]
		LNLinkSemanticType RootLinkSemanticType
		{
			[DispId(1610809351)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610809352)]
		LNSectorCollection Sectors
		{
			[DispId(1610809352)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610809353)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ClearUsedState();

		/// <summary>
		/// The key is passed as a BSTR string, not as a System.Guid value.
		/// </summary>
		[DispId(1610809354)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		LNDataForm FindDataForm([In][MarshalAs(UnmanagedType.BStr)] string Guid);

		[DispId(1610809355)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		LNSemanticType FindSemanticType([In][MarshalAs(UnmanagedType.BStr)] string Guid);

		/// <summary>
		/// LangId is an optional object marshaled as a VARIANT, and a C# caller may leave it out.
		/// All three loaders share this parameter: Load, Loadi2SemanticTypeLibrary and LoadXml.
		/// </summary>
		[DispId(1610809356)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Load([In][MarshalAs(UnmanagedType.BStr)] string FilePath, [Optional][In][MarshalAs(UnmanagedType.Struct)]  object LangId);

		[DispId(1610809357)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Loadi2SemanticTypeLibrary([Optional][In][MarshalAs(UnmanagedType.Struct)]  object LangId);

		[DispId(1610809358)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void LoadXml([In][MarshalAs(UnmanagedType.BStr)] string SemanticTypeLibrary, [Optional][In][MarshalAs(UnmanagedType.Struct)]  object LangId);

		/// <summary>
		/// ConcedeConflicts goes straight through as a bool, and the COM object decides how
		/// conflicts are resolved.
		/// </summary>
		[DispId(1610809359)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Merge([In][MarshalAs(UnmanagedType.Interface)] LNSemanticTypeManager IncomingManager, [In] bool ConcedeConflicts);

		/// <summary>
		/// The entity and link roots are properties, but the property root is a method keyed by a
		/// SemanticDataType value.
		/// </summary>
		[DispId(1610809360)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		LNPropertySemanticType RootPropertySemanticType([In] SemanticDataType DataType);

		/// <summary>
		/// Save and Xml take the same two filters; Save writes to FilePath, while Xml returns the
		/// text as a string.
		/// </summary>
		[DispId(1610809361)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Save([In][MarshalAs(UnmanagedType.BStr)] string FilePath, [In] bool ReferencedOnly, [In] bool CustomOnly);

		[DispId(1610809362)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		LNEntitySemanticTypeCollection SearchForEntitySemanticTypes([In][MarshalAs(UnmanagedType.BStr)] string Text);

		[DispId(1610809363)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		LNLinkSemanticTypeCollection SearchForLinkSemanticTypes([In][MarshalAs(UnmanagedType.BStr)] string Text);

		[DispId(1610809364)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		LNPropertySemanticTypeCollection SearchForPropertySemanticTypes([In][MarshalAs(UnmanagedType.BStr)] string Text);

		[DispId(1610809365)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		string Xml([In] bool ReferencedOnly, [In] bool CustomOnly);
	}
}

/*
 * Declares two COM interfaces for a store of property bags. The collection looks bags up, adds and
 * removes them by a Guid string, and can be enumerated. Each bag holds a VARIANT Contents value
 * plus named VARIANT properties, and every call goes straight to the COM object.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Interop.cyriRo
{
	[ComImport]
	[TypeLibType(4288)]
	[Guid("29C44F87-28D6-4C95-8DEF-A666763F5B70")]
	public interface LNPropertyBagCollection : II2_Dispatch, IEnumerable
	{
		[DispId(1610743808)]
		int GetpThis
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[TypeLibFunc(65)]
			[DispId(1610743808)]
			get;
		}

		[DispId(1610809344)]
		int Count
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809344)]
			get;
		}

		/// <summary>
		/// DispId 0 makes this the default member, so late-bound callers index the collection
		/// directly. The COM object decides the index base.
		/// </summary>
		[DispId(0)]
		string this[[In] int Index]
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(0)]
			get;
		}

		/// <summary>
		/// DispId -4 is the standard _NewEnum id. The custom marshaler wraps the returned
		/// IEnumVARIANT as a .NET IEnumerator, which lets foreach walk the collection.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(-4)]
		[TypeLibFunc(1)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		IEnumerator GetEnumerator();

		/// <summary>
		/// SpecialName marks this as the accessor of a property indexed by the Guid string. It is
		/// exposed as a method because C# cannot declare named indexed properties.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1610809347)]
		[return: MarshalAs(UnmanagedType.Interface)]
		LNPropertyBag get_PropertyBag([In][MarshalAs(UnmanagedType.BStr)] string Guid);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809348)]
		[return: MarshalAs(UnmanagedType.Interface)]
		LNPropertyBag Add([In][MarshalAs(UnmanagedType.BStr)] string Guid);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809349)]
		void Clear();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809350)]
		void Remove([In][MarshalAs(UnmanagedType.BStr)] string Guid);
	}

	[ComImport]
	[TypeLibType(4288)]
	[Guid("29C44F86-28D6-4C95-8DEF-A666763F5B70")]
	public interface LNPropertyBag : II2_Dispatch
	{
		[DispId(1610743808)]
		int GetpThis
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[TypeLibFunc(65)]
			[DispId(1610743808)]
			get;
		}

		[DispId(1610809344)]
		object Contents
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Struct)]
			[DispId(1610809344)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809344)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Struct)]
			set;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809346)]
		void Clear();

		/// <summary>
		/// Object values marshal as VARIANT (UnmanagedType.Struct). Omitting the optional Default
		/// makes C# pass Type.Missing, which reaches COM as a missing-argument VARIANT.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809347)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object ReadProperty([In][MarshalAs(UnmanagedType.BStr)] string Name, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Default);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809348)]
		void WriteProperty([In][MarshalAs(UnmanagedType.BStr)] string Name, [In][MarshalAs(UnmanagedType.Struct)] object Value, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Default);
	}
}

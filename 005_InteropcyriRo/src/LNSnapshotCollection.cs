/*
 * Declares a COM collection of LNSnapshot objects that can be counted, indexed, searched by name
 * and reordered by position. Because it extends IEnumerable, C# foreach walks it through the
 * marshaled GetEnumerator.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace Interop.cyriRo
{
	[TypeLibType(4288)]
	[Guid("29C44E65-28D6-4C95-8DEF-A666763F5B70")]
	[ComImport()]
	public interface LNSnapshotCollection : II2_Dispatch, System.Collections.IEnumerable
	{
		[DispId(1610743808)]
		int GetpThis
		{
			[DispId(1610743808)]
			[TypeLibFunc(65)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610809344)]
		int Count
		{
			[DispId(1610809344)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// DispId 0 makes this indexer the default member, so late-bound callers can reach it
		/// without naming it.
		/// </summary>
		[DispId(0)]
		LNSnapshot this[[In] int Index]
		{
			[DispId(0)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// DispId -4 is the standard new-enum id, and the custom marshaler wraps the returned COM
		/// enumerator as a .NET IEnumerator.
		/// </summary>
		[DispId(-4)]
		[TypeLibFunc(1)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		System.Collections.IEnumerator GetEnumerator();

		/// <summary>
		/// SpecialName marks this as the getter of a parameterized Index property, exposed as a
		/// method because C# cannot declare one; it takes a name and returns an int.
		/// </summary>
		[DispId(1610809347)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		int get_Index([In][MarshalAs(UnmanagedType.BStr)] string Name);

		[DispId(1610809348)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		LNSnapshot CreateAtPosition([In][MarshalAs(UnmanagedType.BStr)] string Name, [In][MarshalAs(UnmanagedType.Interface)] LNViewport View, [In] int Position);

		/// <summary>
		/// Positions are plain ints with no check on this side, and any range rule is left to the
		/// COM object.
		/// </summary>
		[DispId(1610809349)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Delete([In] int Position);

		[DispId(1610809350)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		LNSnapshot Find([In][MarshalAs(UnmanagedType.BStr)] string Name);

		[DispId(1610809351)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Move([In] int FromPosition, [In] int ToPosition);
	}
}

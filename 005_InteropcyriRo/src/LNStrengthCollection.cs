/*
 * Declares a COM collection of LNStrength objects that callers can count, index, enumerate with
 * foreach, look up by name and edit. Add takes only a name and returns the new LNStrength, so any
 * further settings go through that returned object.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace Interop.cyriRo
{
	[Guid("29C44E69-28D6-4C95-8DEF-A666763F5B70")]
	[TypeLibType(4288)]
	[ComImport()]
	public interface LNStrengthCollection : II2_Dispatch, System.Collections.IEnumerable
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

		[DispId(0)]
		LNStrength this[[In] int Index]
		{
			[DispId(0)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// TypeLibFunc(1) marks this method restricted, and the custom marshaler turns the COM
		/// enumerator into the IEnumerator that foreach uses.
		/// </summary>
		[DispId(-4)]
		[TypeLibFunc(1)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		System.Collections.IEnumerator GetEnumerator();

		[DispId(1610809347)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int get_Index([In][MarshalAs(UnmanagedType.BStr)] string Name);

		[DispId(1610809348)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		LNStrength Add([In][MarshalAs(UnmanagedType.BStr)] string Name);

		[DispId(1610809349)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		LNStrength Find([In][MarshalAs(UnmanagedType.BStr)] string StrengthName);

		/// <summary>
		/// MoveItem and Remove work by int position with no check on this side.
		/// </summary>
		[DispId(1610809350)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void MoveItem([In] int FromPosition, [In] int ToPosition);

		/// <summary>
		/// Removal is by position; to remove an item by name, get its position from get_Index
		/// first.
		/// </summary>
		[DispId(1610809351)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Remove([In] int Index);
	}
}

/*
 * Declares a COM list of strings with a count, reading and writing by index, insert, append and
 * delete. It does not extend IEnumerable, so callers loop from 0 to Count - 1 through get_GetItem
 * instead of using foreach.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace Interop.cyriRo
{
	[Guid("29C44E89-28D6-4C95-8DEF-A666763F5B70")]
	[ComImport()]
	[TypeLibType(4288)]
	public interface LNStringCollection : II2_Dispatch
	{
		[DispId(1610809344)]
		int Count { [MethodImpl(MethodImplOptions.InternalCall)] get; }

		/// <summary>
		/// Read-only parameterized property GetItem, exposed as a method: the string at Index,
		/// counting from 0.
		/// </summary>
		[DispId(1610809345)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_GetItem([In] int Index);

		/// <summary>
		/// This is the setter half of the indexed item, exposed as a method; p1 is the new string
		/// for the slot at Index.
		/// </summary>
		[DispId(1610809346)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_SetItem([In] int Index, [In][MarshalAs(UnmanagedType.BStr)]  string p1);

		/// <summary>
		/// The value comes before the index here, the reverse of set_SetItem.
		/// </summary>
		[DispId(1610809347)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void AddAt([In][MarshalAs(UnmanagedType.BStr)] string Value, [In] int Index);

		[DispId(1610809348)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Append([In][MarshalAs(UnmanagedType.BStr)] string Value);

		[DispId(1610809349)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Delete([In] int Index);
	}
}

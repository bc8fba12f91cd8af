/*
 * Declares a COM document summary with read-only dates, an edit time, page and revision counts,
 * string fields keyed by SummaryFields, and a Clear call. Default marshaling brings the DateTime
 * values across as COM dates.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace Interop.cyriRo
{
	[Guid("29C44F91-28D6-4C95-8DEF-A666763F5B70")]
	[ComImport()]
	[TypeLibType(4288)]
	public interface LNSummary : II2_Dispatch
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
		DateTime CreatedDate
		{
			[DispId(1610809344)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610809345)]
		int EditTime
		{
			[DispId(1610809345)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// IndexerName gives this indexer the metadata name Field instead of Item, but C# code
		/// still writes summary[field]; the get and set share one DispId.
		/// </summary>
		[DispId(1610809346)]
		[IndexerName("Field")]
		string this[[In] SummaryFields Field]
		{
			[DispId(1610809346)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[DispId(1610809346)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1610809348)]
		DateTime LastPrintDate
		{
			[DispId(1610809348)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610809349)]
		DateTime LastSaveDate
		{
			[DispId(1610809349)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610809350)]
		int NumberOfPages
		{
			[DispId(1610809350)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610809351)]
		int RevisionNumber
		{
			[DispId(1610809351)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610809352)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Clear();
	}
}

/*
 * Declares the COM view of a legend: callers add styled entries one at a time, read them back by
 * position, clear them, and get or set the placement, font and visibility of the legend as a
 * whole. As an IUnknown-based interface its member order must match the native vtable, so
 * reordering members would break every call.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Interop.cyriRo;

namespace i2.Notebook.Internal.Legend
{
	[Guid( "29C44E13-28D6-4C95-8DEF-A666763F5B70" )]
	[TypeLibType( (short)0x100 )]
	[ComImport]
	[InterfaceType( (short)1 )]
	public interface ILNLegend
	{
		[DispId( 1610678272 )]
		int ItemCount
		{
			[MethodImpl( MethodImplOptions.InternalCall )]
			get;
		}

		/// <summary>
		/// Strings cross as COM BSTRs and the font as a COM interface pointer; the shade colour is
		/// a 64-bit value while the other colour is 32-bit.
		/// </summary>
		[MethodImpl( MethodImplOptions.InternalCall )]
		void AddItem( [In] int Type, [In][MarshalAs( UnmanagedType.BStr )]  string ImageNamePtr, [In][MarshalAs( UnmanagedType.BStr )] string TextPtr, [In][MarshalAs( UnmanagedType.Interface )] LNFont Font, [In]  int LineWidth, [In]  int DashStyle, [In]  int Colour, [In]  int Arrows, [In] long ImageShadeColour );

		[MethodImpl( MethodImplOptions.InternalCall )]
		void Clear();
		
		[MethodImpl( MethodImplOptions.InternalCall )]
		void GetItemProperties( [In] int Index,  out int Type,  [MarshalAs( UnmanagedType.BStr )] out string ImageNamePtr, [MarshalAs( UnmanagedType.BStr )] out string TextPtr, [MarshalAs( UnmanagedType.Interface )] out LNFont Font, out int LineWidth, out int DashStyle, out int Colour, out int Arrows, out long ImageShadeColour );
		
		[MethodImpl( MethodImplOptions.InternalCall )]
		void GetProperties( out int Arrangement, out int VerticalAlign, out int HorizontalAlign, out int X, out int Y, [MarshalAs( UnmanagedType.Interface )] out LNFont Font, out bool Shown );
		
		[MethodImpl( MethodImplOptions.InternalCall )]
		void SetProperties([In]  int Arrangement, [In]  int VerticalAlign, [In]  int HorizontalAlign, [In]  int X, [In]  int Y, [In][MarshalAs( UnmanagedType.Interface )]  LNFont Font, [In]  bool Shown );
	}
}

/*
 * Declares a COM font object whose properties are each a get/set pair sharing one dispatch ID, and
 * which the legend interface takes and returns for its text. Each property read or write is a call
 * into the native object, not a read of a managed copy.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace i2.Notebook.Internal.Legend
{
    [Guid( "29C44E44-28D6-4C95-8DEF-A666763F5B70" )]
    [TypeLibType( 4288 )]
    [ComImport]
    public interface LNFont : II2_Dispatch
    {
        /// <summary>
        /// Colours are passed as plain 32-bit integers with no conversion on the managed side.
        /// </summary>
        [DispId( 1610809344 )]  int BackColour { [MethodImpl( MethodImplOptions.InternalCall )][DispId( 1610809344 )] get; [MethodImpl( MethodImplOptions.InternalCall )][DispId( 1610809344 )] set; }
        [DispId( 1610809346 )]  bool Bold { [MethodImpl( MethodImplOptions.InternalCall )][DispId( 1610809346 )] get; [MethodImpl( MethodImplOptions.InternalCall )][DispId( 1610809346 )] set; }
        [DispId( 1610809348 )]  FontCharSet CharSet { [MethodImpl( MethodImplOptions.InternalCall )][DispId( 1610809348 )] get; [MethodImpl( MethodImplOptions.InternalCall )][DispId( 1610809348 )] set; }
        /// <summary>
        /// The getter's result is marshalled from a BSTR, so the native string is turned into a new
        /// managed string on each read.
        /// </summary>
        [ DispId( 1610809350 )]  string FaceName { [MethodImpl( MethodImplOptions.InternalCall )][DispId( 1610809350 )][return: MarshalAs( UnmanagedType.BStr ) ]get; [MethodImpl( MethodImplOptions.InternalCall )][DispId( 1610809350 )] set; }
        [DispId( 1610809352 )]  int FontColour { [MethodImpl( MethodImplOptions.InternalCall )][DispId( 1610809352 )] get; [MethodImpl( MethodImplOptions.InternalCall )][DispId( 1610809352 )] set; }
		/// <summary>
		/// Unlike the other members this one is read-only, carries type-library function flags and
		/// uses a dispatch ID outside the sequence of the font properties.
		/// </summary>
		[DispId( 1610743808 )]  int GetpThis { [MethodImpl( MethodImplOptions.InternalCall )][TypeLibFunc( (short)65 )][DispId( 1610743808 )] get; }
		[DispId( 1610809354 )]  bool Italic { [MethodImpl( MethodImplOptions.InternalCall )][DispId( 1610809354 )] get; [MethodImpl( MethodImplOptions.InternalCall )][DispId( 1610809354 )] set; }
        [DispId( 1610809356 )]  int PointSize { [MethodImpl( MethodImplOptions.InternalCall )][DispId( 1610809356 )] get; [MethodImpl( MethodImplOptions.InternalCall )][DispId( 1610809356 )] set; }
        [DispId( 1610809358 )]  bool Strikeout { [MethodImpl( MethodImplOptions.InternalCall )][DispId( 1610809358 )] get; [MethodImpl( MethodImplOptions.InternalCall )][DispId( 1610809358 )] set; }
        [DispId( 1610809360 )]  bool Underline { [MethodImpl( MethodImplOptions.InternalCall )][DispId( 1610809360 )] get; [MethodImpl( MethodImplOptions.InternalCall )][DispId( 1610809360 )] set; }
    }
}

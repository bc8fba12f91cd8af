/*
 * Declares a hidden, IUnknown-based COM interface with two read-only properties; InterfaceType(1)
 * binds calls by vtable slot, so their order must not change.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace Interop.cyriRo
{
	[Guid("29C44FD3-28D6-4C95-8DEF-A666763F5B70")]
	[InterfaceType(1)]
	[ComImport()]
	[TypeLibType(272)]
	public interface LNSemanticTypeManagerPrivate
	{
		[DispId(1610678272)]
		int Category
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610678273)]
		string XmlForWholeLibrary
		{
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}
	}
}

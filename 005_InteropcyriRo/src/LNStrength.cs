/*
 * Declares a COM strength object with two read-write properties, a DotStyle value and a name. Each
 * getter and setter pair shares one DispId, and every call goes to the COM object in vtable order.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace Interop.cyriRo
{
	[Guid("29C44E68-28D6-4C95-8DEF-A666763F5B70")]
	[ComImport()]
	[TypeLibType(4288)]
	public interface LNStrength : II2_Dispatch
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
		DotStyle DotStyle
		{
			[DispId(1610809344)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[DispId(1610809344)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			set;
		}

		[DispId(1610809346)]
		string Name
		{
			[DispId(1610809346)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			// The name setter passes its value in only, as a BSTR.
			[DispId(1610809346)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}
	}
}

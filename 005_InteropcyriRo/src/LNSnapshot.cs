/*
 * Declares a COM snapshot with a settable name and three calls, Capture, CanRestore and Restore,
 * that each take an LNViewport. CanRestore returns a bool that callers can test before calling
 * Restore. Every call goes to the COM object in vtable order.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace Interop.cyriRo
{
	[TypeLibType(4288)]
	[Guid("29C44E64-28D6-4C95-8DEF-A666763F5B70")]
	[ComImport()]
	public interface LNSnapshot : II2_Dispatch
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
		string Name
		{
			[DispId(1610809344)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			// The setter passes the new name to the COM object as a BSTR.
			[DispId(1610809344)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1610809346)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool CanRestore([In][MarshalAs(UnmanagedType.Interface)] LNViewport View);

		[DispId(1610809347)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Capture([In][MarshalAs(UnmanagedType.Interface)] LNViewport View);

		[DispId(1610809348)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Restore([In][MarshalAs(UnmanagedType.Interface)] LNViewport View);
	}
}

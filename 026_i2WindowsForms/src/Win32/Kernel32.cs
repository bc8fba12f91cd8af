/*
 * Declares kernel32 entry points called through P/Invoke: updating the resources of a file,
 * reading version information, locking and sizing global memory, and loading and freeing
 * libraries. All set SetLastError, so after a failed call the error code can be read with
 * Marshal.GetLastWin32Error.
 */
using System;
using System.Runtime.InteropServices;

namespace i2.Windows.Forms.Win32
{
	/// <summary>
	/// Defines P/Invoke signatures for win32 imports from the kernel32
	/// component of windows. No additional suppression is required to
	/// call the methods in this class.
	/// </summary>
	internal sealed class Kernel32
	{
		/// <summary>
		/// The private constructor keeps the class from being instantiated; only its static members
		/// are used.
		/// </summary>
		private Kernel32()
		{
		}

		// Resource mgmt functions

		[DllImport("kernel32.dll", CharSet=System.Runtime.InteropServices.CharSet.Unicode, SetLastError=true)] 
		public static extern IntPtr BeginUpdateResource(string fileName, bool deleteExistingResources);

		/// <summary>
		/// Ends the update started by BeginUpdateResource: with discard false the changes are
		/// written to the file, with true they are dropped.
		/// </summary>
		[DllImport("kernel32.dll", CharSet=System.Runtime.InteropServices.CharSet.Unicode, SetLastError=true)] 
		public static extern int EndUpdateResource(HandleRef update, bool discard);

		/// <summary>
		/// Data is marshaled as AsAny and its size is passed separately as an unsigned 32-bit
		/// value; the language travels as an unsigned 16-bit value.
		/// </summary>
		[DllImport("kernel32.dll", CharSet=System.Runtime.InteropServices.CharSet.Unicode, SetLastError=true)] 
		public static extern int UpdateResource(HandleRef update, string type, string name,
			[MarshalAs(UnmanagedType.U2)] short language, 
			[MarshalAs(UnmanagedType.AsAny)] object data, 
			[MarshalAs(UnmanagedType.U4)] int dataSize);

		/// <summary>
		/// These overloads let type and name be given either as a string or as an integer or
		/// ResourceType identifier.
		/// </summary>
		[DllImport("kernel32.dll", CharSet=System.Runtime.InteropServices.CharSet.Unicode, SetLastError=true)] 
		public static extern int UpdateResource(HandleRef update, int type, string name,
			[MarshalAs(UnmanagedType.U2)] short language, 
			[MarshalAs(UnmanagedType.AsAny)] object data, 
			[MarshalAs(UnmanagedType.U4)] int dataSize);

		[DllImport("kernel32.dll", CharSet=System.Runtime.InteropServices.CharSet.Unicode, SetLastError=true)] 
		public static extern int UpdateResource(HandleRef update, string type, int name,
			[MarshalAs(UnmanagedType.U2)] short language, 
			[MarshalAs(UnmanagedType.AsAny)] object data, 
			[MarshalAs(UnmanagedType.U4)] int dataSize);

		[DllImport("kernel32.dll", CharSet=System.Runtime.InteropServices.CharSet.Unicode, SetLastError=true)] 
		public static extern int UpdateResource(HandleRef update, int type, int name,
			[MarshalAs(UnmanagedType.U2)] short language, 
			[MarshalAs(UnmanagedType.AsAny)] object data, 
			[MarshalAs(UnmanagedType.U4)] int dataSize);

		[DllImport("kernel32.dll", CharSet=System.Runtime.InteropServices.CharSet.Unicode, SetLastError=true)] 
		public static extern int UpdateResource(HandleRef update, ResourceType type, string name,
			[MarshalAs(UnmanagedType.U2)] short language, 
			[MarshalAs(UnmanagedType.AsAny)] object data, 
			[MarshalAs(UnmanagedType.U4)] int dataSize);

		[DllImport("kernel32.dll", CharSet=System.Runtime.InteropServices.CharSet.Unicode, SetLastError=true)] 
		public static extern int UpdateResource(HandleRef update, ResourceType type, int name,
			[MarshalAs(UnmanagedType.U2)] short language, 
			[MarshalAs(UnmanagedType.AsAny)] object data, 
			[MarshalAs(UnmanagedType.U4)] int dataSize);

		/// <summary>
		/// versionInfo is passed by ref so the native call can fill in the structure.
		/// </summary>
		[DllImport("kernel32.dll", CharSet=CharSet.Unicode, SetLastError=true)] 
		public static extern int GetVersionEx(ref OSVersionInfo versionInfo);

		/// <summary>
		/// Each GlobalLock should be matched by a GlobalUnlock on the same handle.
		/// </summary>
		[DllImport("kernel32.dll", SetLastError=true)] 
		public static extern IntPtr GlobalLock(HandleRef hmem);

		[DllImport("kernel32.dll", SetLastError=true)] 
		public static extern bool GlobalUnlock(HandleRef hmem);

		[DllImport("kernel32.dll", SetLastError=true)] 
		public static extern int GlobalSize(HandleRef hmem);

		[DllImport("kernel32.dll", CharSet=CharSet.Unicode, SetLastError=true)] 
		public static extern IntPtr LoadLibrary(string fileName);

		/// <summary>
		/// Releases a module loaded with LoadLibrary.
		/// </summary>
		[DllImport("kernel32.dll", SetLastError=true)] 
		public static extern bool FreeLibrary(HandleRef hinstance);
	}
}

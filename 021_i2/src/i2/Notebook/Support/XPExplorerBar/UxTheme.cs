/*
 * Visual-style calls and GDI structures for the explorer bar's drawing. A theme handle comes from
 * OpenThemeData for a class name from WindowClasses, is drawn with, and is then released.
 */
using System;
using System.Runtime.InteropServices;

namespace i2.Notebook.Support.XPExplorerBar
{
	/// <summary>
	/// The visual styles functions of uxtheme.dll the explorer bar controls use.
	/// </summary>
	internal static class UxTheme
	{
		[DllImport("uxtheme.dll")]
		[return: MarshalAs(UnmanagedType.Bool)]
		public static extern bool IsThemeActive();

		[DllImport("uxtheme.dll")]
		[return: MarshalAs(UnmanagedType.Bool)]
		public static extern bool IsAppThemed();

		/// <summary>
		/// Returns IntPtr.Zero when no theme data matches the class list.
		/// </summary>
		[DllImport("uxtheme.dll", CharSet = CharSet.Unicode)]
		public static extern IntPtr OpenThemeData(IntPtr hwnd, string classList);

		/// <summary>
		/// Returns an HRESULT, zero on success.
		/// </summary>
		[DllImport("uxtheme.dll")]
		public static extern int DrawThemeBackground(IntPtr hTheme, IntPtr hdc, int partId, int stateId, ref RECT rect, ref RECT clipRect);

		/// <summary>
		/// Each non-zero handle from OpenThemeData should be closed once.
		/// </summary>
		[DllImport("uxtheme.dll")]
		public static extern int CloseThemeData(IntPtr hTheme);

		/// <summary>
		/// Theme class names of the common controls.
		/// </summary>
		public static class WindowClasses
		{
			public const string Edit = "EDIT";
			public const string ListView = "LISTVIEW";
		}
	}

	[StructLayout(LayoutKind.Sequential)]
	internal struct BITMAP
	{
		public int bmType;
		public int bmWidth;
		public int bmHeight;
		/// <summary>
		/// Bytes per scan line, rounded to an even number.
		/// </summary>
		public int bmWidthBytes;
		public short bmPlanes;
		public short bmBitsPixel;
		public IntPtr bmBits;
	}

	[StructLayout(LayoutKind.Sequential)]
	internal struct DLLVERSIONINFO
	{
		public int cbSize;
		public int dwMajorVersion;
		public int dwMinorVersion;
		public int dwBuildNumber;
		public int dwPlatformID;
	}

	internal enum TernaryRasterOperations
	{
		/// <summary>
		/// Copies the source rectangle to the destination unchanged.
		/// </summary>
		SRCCOPY = 0x00CC0020
	}
}

/*
 * Windows declarations for header controls inside list views, painting and bitmap copying. A
 * header handle comes from LVM_GETHEADER, and the HDM messages then go to it through the
 * SendMessage overloads. Each overload passes a struct by reference as the message's lParam, so
 * each struct must keep its native field order and sizes.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using i2.Notebook.Support.XPExplorerBar;

namespace i2.Notebook.Support
{
	/// <summary>
	/// The Windows functions, messages and structures the list views, the column sorter and the
	/// explorer bar use.
	/// </summary>
	internal static class NativeMethods
	{
		public const int WM_PAINT = 0x000F;
		public const int WM_ERASEBKGND = 0x0014;
		public const int WM_NOTIFY = 0x004E;
		public const int WM_MOUSEMOVE = 0x0200;
		/// <summary>
		/// LVM_FIRST (0x1000) plus 31.
		/// </summary>
		public const int LVM_GETHEADER = 0x101F;
		public const int HDM_HITTEST = 0x1206;
		public const int HDM_GETITEMRECT = 0x1207;
		/// <summary>
		/// Header notification codes count down from HDN_FIRST (-300): -300 minus 20 here, minus 27
		/// below.
		/// </summary>
		public const int HDN_ITEMCHANGINGW = -320;
		public const int HDN_ENDTRACKW = -327;

		[DllImport("user32.dll", EntryPoint = "SendMessageW")]
		public static extern IntPtr SendMessage(IntPtr hWnd, int msg, IntPtr wParam, IntPtr lParam);

		/// <summary>
		/// The ref struct is marshalled as a pointer in lParam. wParam is the item index for
		/// HDM_GETITEMRECT and zero for HDM_HITTEST.
		/// </summary>
		[DllImport("user32.dll", EntryPoint = "SendMessageW")]
		public static extern IntPtr SendMessage(IntPtr hWnd, int msg, int wParam, ref HeaderItem item);

		[DllImport("user32.dll", EntryPoint = "SendMessageW")]
		public static extern IntPtr SendMessage(IntPtr hWnd, int msg, int wParam, ref Rect rect);

		[DllImport("user32.dll", EntryPoint = "SendMessageW")]
		public static extern IntPtr SendMessage(IntPtr hWnd, int msg, int wParam, ref HeaderHitTestInfo hitTest);

		/// <summary>
		/// BeginPaint must be matched by EndPaint with the same PaintStruct, or the window's update
		/// region is not validated.
		/// </summary>
		[DllImport("user32.dll")]
		public static extern IntPtr BeginPaint(IntPtr hWnd, ref PaintStruct paint);

		[DllImport("user32.dll")]
		[return: MarshalAs(UnmanagedType.Bool)]
		public static extern bool EndPaint(IntPtr hWnd, ref PaintStruct paint);

		/// <summary>
		/// System.Drawing.Point holds two ints in the same order as the native POINT, so it can be
		/// filled directly.
		/// </summary>
		[DllImport("user32.dll")]
		[return: MarshalAs(UnmanagedType.Bool)]
		public static extern bool GetCursorPos(out Point point);

		/// <summary>
		/// Each DC from GetDC must be handed back with ReleaseDC on the same window.
		/// </summary>
		[DllImport("user32.dll")]
		public static extern IntPtr GetDC(IntPtr hWnd);

		[DllImport("user32.dll")]
		public static extern int ReleaseDC(IntPtr hWnd, IntPtr hdc);

		[DllImport("user32.dll")]
		public static extern IntPtr GetDesktopWindow();

		/// <summary>
		/// size must equal Marshal.SizeOf of BITMAP, or the call fails and returns zero.
		/// </summary>
		[DllImport("gdi32.dll", EntryPoint = "GetObject")]
		public static extern int GetObjectBitmap(IntPtr hObject, int size, ref BITMAP bitmap);

		[DllImport("gdi32.dll")]
		public static extern IntPtr CreateCompatibleDC(IntPtr hdc);

		/// <summary>
		/// Returns the object previously selected; it should be selected back before DeleteDC.
		/// </summary>
		[DllImport("gdi32.dll")]
		public static extern IntPtr SelectObject(IntPtr hdc, IntPtr hObject);

		[DllImport("gdi32.dll")]
		[return: MarshalAs(UnmanagedType.Bool)]
		public static extern bool BitBlt(IntPtr hdcDest, int xDest, int yDest, int width, int height, IntPtr hdcSource, int xSource, int ySource, int rop);

		[DllImport("gdi32.dll")]
		[return: MarshalAs(UnmanagedType.Bool)]
		public static extern bool DeleteDC(IntPtr hdc);

		/// <summary>
		/// cbSize must be set to the struct's size before the call.
		/// </summary>
		[DllImport("comctl32.dll")]
		public static extern int DllGetVersion(ref DLLVERSIONINFO version);

		/// <summary>
		/// A header control item (HDITEMW); the fields are in the native order.
		/// </summary>
		[StructLayout(LayoutKind.Sequential)]
		public struct HeaderItem
		{
			public HeaderItemFlags Flags;
			/// <summary>
			/// Read or written only when Flags includes WidthOrHeight.
			/// </summary>
			public int WidthOrHeight;
			public IntPtr TextPtr;
			public IntPtr HBitmap;
			public int MaxLength;
			public HeaderItemFormatFlags FormatFlags;
			public IntPtr LParam;
			public int ImageIndex;
			public int OrderIndex;
			public int FilterType;
			public IntPtr FilterData;
		}

		/// <summary>
		/// Which fields of a HeaderItem are read or written.
		/// </summary>
		[Flags]
		public enum HeaderItemFlags
		{
			WidthOrHeight = 0x01,
			FormatFlags = 0x04
		}

		[Flags]
		public enum HeaderItemFormatFlags
		{
			/// <summary>
			/// These format bits draw the sort arrows.
			/// </summary>
			SortDown = 0x0200,
			SortUp = 0x0400
		}

		[StructLayout(LayoutKind.Sequential)]
		public struct Rect
		{
			public int left;
			public int top;
			public int right;
			public int bottom;
		}

		[StructLayout(LayoutKind.Sequential)]
		public struct HeaderHitTestInfo
		{
			/// <summary>
			/// In the header's client coordinates. The message returns the item index, or -1 when
			/// the point is on no item.
			/// </summary>
			public Point Position;
			public uint Flags;
			public int ColumnIndex;
		}

		[StructLayout(LayoutKind.Sequential)]
		public struct NotificationHeader
		{
			public IntPtr HwndFrom;
			/// <summary>
			/// UINT_PTR natively, hence IntPtr.
			/// </summary>
			public IntPtr IdFrom;
			public int Code;
		}

		[StructLayout(LayoutKind.Sequential)]
		public struct HeaderNotificationStruct
		{
			public NotificationHeader Header;
			public int Item;
			public int Button;
			/// <summary>
			/// Points to the HDITEM, which is valid only while the notification is handled.
			/// </summary>
			public IntPtr ItemPtr;
		}

		[StructLayout(LayoutKind.Sequential)]
		public struct PaintStruct
		{
			public IntPtr hdc;
			public int fErase;
			public Rect rcPaint;
			public int fRestore;
			public int fIncUpdate;
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 32)]
			public byte[] rgbReserved;
		}
	}
}

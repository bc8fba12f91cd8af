/*
 * Declares the user32 functions this assembly uses for painting, finding child windows, window and
 * monitor geometry, system brushes, bitmap resources and message sends. The message overloads all
 * enter SendMessageW and differ only in the enum type of the message, so each caller picks the set
 * of message values that fits. Rect and the other structs come from this namespace and are filled
 * in place by the out and ref parameters.
 */
using System;
using System.Runtime.InteropServices;
using ListViewMessage = i2.Windows.Forms.ListViewHeaderToolTipHelper.NativeMethods.ListViewMessage;

namespace i2.Windows.Forms.Win32
{
	/// <summary>
	/// P/Invoke declarations for the user32 functions this assembly calls.
	/// </summary>
	internal sealed class User32
	{
		/// <summary>
		/// The message number of WM_PAINT, for comparing against Message.Msg in a window procedure.
		/// </summary>
		public const int WM_PAINT = 0x000F;

		/// <summary>
		/// HWND_TOP: SetWindowPos puts the window at the top of the Z order.
		/// </summary>
		public static readonly IntPtr HwndForTopOrderWindow = IntPtr.Zero;

		private User32()
		{
		}

		/// <summary>
		/// Each BeginPaint call must be paired with EndPaint on the same window, passing the same
		/// PaintStruct.
		/// </summary>
		[DllImport("user32.dll", EntryPoint = "BeginPaint")]
		public static extern IntPtr BeginPaint(HandleRef hwnd, out PaintStruct paintStruct);

		[DllImport("user32.dll", EntryPoint = "EndPaint")]
		public static extern bool EndPaint(HandleRef hwnd, ref PaintStruct paintStruct);

		/// <summary>
		/// Passing IntPtr.Zero as windowName matches a child window of className with any title;
		/// childAfter IntPtr.Zero starts the search at the first child.
		/// </summary>
		[DllImport("user32.dll", EntryPoint = "FindWindowExW", CharSet = CharSet.Unicode)]
		public static extern IntPtr FindWindowEx(IntPtr parent, IntPtr childAfter, string className, IntPtr windowName);

		[DllImport("user32.dll", EntryPoint = "GetClientRect")]
		public static extern bool GetClientRect(HandleRef hwnd, out Rect rect);

		[DllImport("user32.dll", EntryPoint = "GetWindowRect")]
		public static extern bool GetWindowRect(HandleRef hwnd, out Rect rect);

		/// <summary>
		/// monitorInfo.structSize must hold the struct size before the call, or the call fails.
		/// </summary>
		[DllImport("user32.dll", EntryPoint = "GetMonitorInfoW")]
		public static extern bool GetMonitorInfo(IntPtr monitor, ref MonitorInfo monitorInfo);

		[DllImport("user32.dll", EntryPoint = "MonitorFromWindow")]
		public static extern IntPtr MonitorFromWindow(IntPtr hwnd, MonitorDefault flags);

		/// <summary>
		/// The brush belongs to the system and must not be deleted.
		/// </summary>
		[DllImport("user32.dll", EntryPoint = "GetSysColorBrush")]
		public static extern IntPtr GetSysColorBrush(int index);

		[DllImport("user32.dll", EntryPoint = "LoadImageW", CharSet = CharSet.Unicode)]
		public static extern IntPtr LoadImage(HandleRef instance, string name, LoadImageType type,
			int width, int height, LoadImageFlags flags);

		/// <summary>
		/// With NoSize, width and height are ignored; with NoZOrder, insertAfter is ignored.
		/// </summary>
		[DllImport("user32.dll", EntryPoint = "SetWindowPos")]
		public static extern bool SetWindowPos(HandleRef hwnd, IntPtr insertAfter, int x, int y,
			int width, int height, SetWindowPosFlags flags);

		[DllImport("user32.dll", EntryPoint = "SendMessageW")]
		public static extern int SendListBoxMessage(HandleRef hwnd, ListBoxMessage msg, IntPtr wParam, IntPtr lParam);

		/// <summary>
		/// Both parameters are plain ints, for messages whose arguments are numbers rather than
		/// pointers.
		/// </summary>
		[DllImport("user32.dll", EntryPoint = "SendMessageW")]
		public static extern int SendMessage(HandleRef hwnd, ListViewMessage msg, int wParam, int lParam);

		[DllImport("user32.dll", EntryPoint = "SendMessageW")]
		public static extern int SendMessage(HandleRef hwnd, WindowMessage msg, int wParam, int lParam);
	}
}

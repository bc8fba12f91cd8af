/*
 * Declares the comctl32 and uxtheme calls that the list view helpers make. Every list view and
 * header message goes through user32's SendMessageW. Each overload differs only in how it marshals
 * wParam, lParam and the return value: a ref struct is passed as a pointer the control reads or
 * fills, an int array as a pointer to its first element, and enums as plain integers. HandleRef
 * keeps the owning managed object alive until the native call returns.
 */
using System;
using System.Runtime.InteropServices;
using HeaderItem = i2.Windows.Forms.ListViewHeaderToolTipHelper.NativeMethods.HeaderItem;
using HeaderMessage = i2.Windows.Forms.ListViewHeaderToolTipHelper.NativeMethods.HeaderMessage;
using ListViewMessage = i2.Windows.Forms.ListViewHeaderToolTipHelper.NativeMethods.ListViewMessage;

namespace i2.Windows.Forms.Win32
{
	/// <summary>
	/// The comctl32 version query, and the list view and header messages, which go to the common
	/// controls through user32's SendMessage.
	/// </summary>
	internal sealed class Comctl32
	{
		/// <summary>
		/// The class has only static members, so the private constructor stops anyone creating an
		/// instance.
		/// </summary>
		private Comctl32()
		{
		}

		/// <summary>
		/// The structure must carry its own size before the call.
		/// </summary>
		[DllImport("comctl32.dll", EntryPoint = "DllGetVersion")]
		public static extern int GetVersion(ref DllVersionInfo versionInfo);

		/// <summary>
		/// IntPtr arguments and result keep their full pointer width on 64-bit processes, so use
		/// this overload for messages that pass or return handles or pointers.
		/// </summary>
		[DllImport("user32.dll", EntryPoint = "SendMessageW")]
		public static extern IntPtr SendListViewMessage(HandleRef hwnd, ListViewMessage msg, IntPtr wParam, IntPtr lParam);

		[DllImport("user32.dll", EntryPoint = "SendMessageW")]
		public static extern int SendListViewMessage(HandleRef hwnd, ListViewMessage msg, int wParam, ref Rect rect);

		[DllImport("user32.dll", EntryPoint = "SendMessageW")]
		public static extern int SendListViewMessage(HandleRef hwnd, ListViewMessage msg, int wParam, ref ListViewColumn column);

		[DllImport("user32.dll", EntryPoint = "SendMessageW")]
		public static extern int SendListViewMessage(HandleRef hwnd, ListViewMessage msg, int wParam, ref ListViewItem item);

		/// <summary>
		/// The return type reads the message result directly as item state flags, so a state query
		/// needs no cast from int.
		/// </summary>
		[DllImport("user32.dll", EntryPoint = "SendMessageW")]
		public static extern ListViewItemStates SendListViewMessage(HandleRef hwnd, ListViewMessage msg, int wParam, ListViewItemStates mask);

		[DllImport("user32.dll", EntryPoint = "SendMessageW")]
		public static extern int SendListViewMessage(HandleRef hwnd, ListViewMessage msg, int wParam, ListViewItemCountFlags flags);

		/// <summary>
		/// The array is marshalled as a pointer to its first element. It must hold at least as many
		/// entries as the message reads or writes; for example, with wParam 4 it needs four ints.
		/// </summary>
		[DllImport("user32.dll", EntryPoint = "SendMessageW")]
		public static extern int SendListViewMessage(HandleRef hwnd, ListViewMessage msg, int wParam, int[] order);

		/// <summary>
		/// wParam carries the mask of extended style bits to change and lParam their new values, so
		/// bits outside the mask are left as they are.
		/// </summary>
		[DllImport("user32.dll", EntryPoint = "SendMessageW")]
		public static extern int SendListViewMessage(HandleRef hwnd, ListViewMessage msg, ListViewExtendedStyles mask, ListViewExtendedStyles styles);

		[DllImport("user32.dll", EntryPoint = "SendMessageW")]
		public static extern int SendHeaderMessage(HandleRef hwnd, HeaderMessage msg, IntPtr wParam, IntPtr lParam);

		[DllImport("user32.dll", EntryPoint = "SendMessageW")]
		public static extern int SendHeaderMessage(HandleRef hwnd, HeaderMessage msg, int index, ref HeaderItem item);

		[DllImport("user32.dll", EntryPoint = "SendMessageW")]
		public static extern int SendHeaderMessage(HandleRef hwnd, HeaderMessage msg, int index, ref Rect rect);
	}

	/// <summary>
	/// The uxtheme queries for visual styles.
	/// </summary>
	internal sealed class Uxtheme
	{
		private Uxtheme()
		{
		}

		[DllImport("uxtheme.dll", EntryPoint = "IsAppThemed")]
		public static extern bool IsAppThemed();

		/// <summary>
		/// IsAppThemed and IsThemeActive answer separately, so callers can require both before
		/// drawing with visual styles.
		/// </summary>
		[DllImport("uxtheme.dll", EntryPoint = "IsThemeActive")]
		public static extern bool IsThemeActive();
	}
}

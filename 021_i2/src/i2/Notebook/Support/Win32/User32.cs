using System;
using System.Runtime.InteropServices;

namespace i2.Notebook.Support.Win32
{
	/// <summary>
	/// Window manager functions of user32.dll the plug-ins call.
	/// </summary>
	public sealed class User32
	{
		private User32()
		{
		}

		[DllImport("user32.dll", EntryPoint = "FindWindowW", CharSet = CharSet.Unicode)]
		public static extern IntPtr FindWindow(string className, string windowName);

		[DllImport("user32.dll", EntryPoint = "SendMessageW", CharSet = CharSet.Unicode)]
		public static extern IntPtr SendWindowMessage(HandleRef hWnd, WindowMessage msg, IntPtr wParam, IntPtr lParam);

		[DllImport("user32.dll", EntryPoint = "WinHelpW", CharSet = CharSet.Unicode)]
		[return: MarshalAs(UnmanagedType.Bool)]
		public static extern bool WinHelp(HandleRef hWndMain, string helpFile, WinHelpCommand command, IntPtr data);
	}

	/// <summary>
	/// Window message numbers.
	/// </summary>
	public enum WindowMessage
	{
		/// <summary>
		/// Cancels modes such as mouse capture.
		/// </summary>
		CancelMode = 0x001F
	}

	/// <summary>
	/// WinHelp commands.
	/// </summary>
	public enum WinHelpCommand
	{
		/// <summary>
		/// Shows the topic of the context number in a pop-up window.
		/// </summary>
		ContextPopup = 0x0008
	}
}

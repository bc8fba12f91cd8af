using System;

using System.Drawing;
using System.Runtime.InteropServices;

namespace i2.Windows.Forms.Win32
{
	/// <summary>
	/// A platform class equivalent to the native GDI32 library.
	/// </summary>
	internal sealed class Gdi32
	{
		/// <summary>
		/// Holds static P/Invoke declarations only; the private constructor blocks instances.
		/// HandleRef parameters keep the managed owner alive until the native call returns. Where
		/// SetLastError is true, Marshal.GetLastWin32Error gives the failure code; SelectObject
		/// does not set it. OffsetRect is imported from user32.dll although it is declared here.
		/// GetTextExtentPoint32W takes its length in UTF-16 characters. HGDI_ERROR is the handle
		/// value -1, so a failed region selection through SelectObject compares equal to new
		/// IntPtr(GdiError).
		/// </summary>
		public const int GdiError = -1;
		/// <summary>
		/// CLR_INVALID is 0xFFFFFFFF, which reads as -1 through the int returns of SetBackColor and
		/// SetForeColor. Colors are COLORREF values laid out as 0x00BBGGRR, which is not the byte
		/// order of Color.ToArgb, so ColorTranslator.ToWin32 gives the expected value.
		/// </summary>
		public const int InvalidColor = -1;

		/// <summary>
		/// Bit block transfers given rectangle of pixels from source device to destination device context.
		/// </summary>
		/// <param name="destHdc">Handle to a destination device context.</param>
		/// <param name="destX">Specifies logical x-coordinate of upper-left corner of destination rectangle.</param>
		/// <param name="destY">Specifies logical y-coordinate of upper-left corner of destination rectangle.</param>
		/// <param name="width">Specifies width of destination rectangle in logical units.</param>
		/// <param name="height">Specifies height of destination rectangle in logical units.</param>
		/// <param name="srcHdc">Handle to a source device context.</param>
		/// <param name="srcX">Specifies logical x-coordinate of upper-left corner of source rectangle.</param>
		/// <param name="srcY">Specifies logical y-coordinate of upper-left corner of source rectangle.</param>
		/// <param name="rasterOp">Specifies a raster-operation code.</param>
		/// <returns>Returns nonzero if successful, or zero otherwise.</returns>
		[DllImport("gdi32.dll", EntryPoint = "BitBlt", SetLastError = true)]
		public static extern int BitBlt(
			HandleRef destHdc,
			int destX,
			int destY,
			int width,
			int height,
			IntPtr srcHdc,
			int srcX,
			int srcY,
			[MarshalAs(UnmanagedType.U4)] 
			RasterOpCode rasterOp
			);

		/// <summary>
		/// Creates a logical brush that has the specified solid color.
		/// </summary>
		/// <param name="colour">The color of the brush.</param>
		/// <returns>If successful, returns a handle to a logical brush, or NULL otherwise.</returns>
		[DllImport("gdi32.dll", EntryPoint = "CreateSolidBrush", SetLastError = true)]
		public static extern IntPtr CreateSolidBrush([MarshalAs(UnmanagedType.U4)] 
			int colour);

		/// <summary>
		/// Deletes a GDI object, releasing all resources.
		/// </summary>
		/// <param name="gdiObject">Handle to a graphics object.</param>
		/// <returns>Returns true if successful, or false otherwise..</returns>
		[DllImport("gdi32.dll", EntryPoint = "DeleteObject", SetLastError = true)]
		public static extern bool DeleteObject(HandleRef gdiObject);

		/// <summary>
		/// Retrieves the width, height, and baseline of a string using a device context.
		/// </summary>
		/// <param name="hdc">Handle to the device context in which we are interested.</param>
		/// <param name="text">The string to use in calculation.</param>
		/// <param name="length">The length of the text.</param>
		/// <param name="textSize">Receives the size of the text extent.</param>
		/// <returns>Returns TRUE if successful, or FALSE otherwise.</returns>
		[DllImport("gdi32.dll", EntryPoint = "GetTextExtentPoint32W", CharSet = CharSet.Unicode, SetLastError = true)]
		public static extern bool GetTextExtentPoint32(HandleRef hdc, string text,
			int length, out Size textSize);

		/// <summary>
		/// Moves the rectangle by the specified offsets.
		/// </summary>
		/// <param name="rectToOffset">Pointer to the structure that contains the logical coordinates of the
		/// rectangle to be moved.</param>
		/// <param name="dx">Specifies the amount to move the rectangle, in logical units along the x-axis.
		/// A positive value moves the rectangle to the right; a negative value moves the rectangle to the
		/// left.</param>
		/// <param name="dy">Specifies the amount to move the rectangle, in logical units along the y-axis.
		/// A positive value moves the rectangle down; a negative value moves the rectangle up.</param>
		/// <returns>
		/// Returns TRUE if successful, or FALSE otherwise.
		/// To get extended error information, call GetLastError.
		/// </returns>
		[DllImport("user32.dll", EntryPoint = "OffsetRect", SetLastError = true)]
		public static extern bool OffsetRect(ref Rect rectToOffset, int dx, int dy);

		/// <summary>
		/// Selects an object into the specified device context. The new object replaces the
		/// previous object of the same type.
		/// </summary>
		/// <param name="hdc">Handle to the device context.</param>
		/// <param name="gdiObject">Handle to the object to be selected.</param>
		/// <returns>If the selected object is not a region and the function succeeds, the return value
		/// is the handle of the object being replaced. If the selected object is a region and the function
		/// succeeds, the return value is the value of the complexity indicator. This indicator may be
		/// one of the following values:
		/// NULLREGION - Region is empty
		/// SIMPLEREGION - Region is a single rectangle.
		/// COMPLEXREGION - Region is more than one rectangle. 
		/// If an error occurs and the selected object is not a region, the return value is NULL.
		/// Otherwise, it is HGDI_ERROR.
		/// 
		/// Note The return value cannot be used to passed to the SelectObject function to reselect the
		/// original object.
		/// </returns>
		[DllImport("gdi32.dll", EntryPoint = "SelectObject")]
		public static extern IntPtr SelectObject(HandleRef hdc, IntPtr gdiObject);

		/// <summary>
		/// Sets the current background color to the specified color value, or to the nearest physical
		/// color if the device cannot represent the specified color value.
		/// </summary>
		/// <param name="hdc">Handle to the device context.</param>
		/// <param name="color">New background color.</param>
		/// <returns>Returns previous background color as a COLORREF color value, or returns
		/// CLR_INVALID if an error occurs.</returns>
		[DllImport("gdi32.dll", EntryPoint = "SetBkColor", SetLastError = true)]
		public static extern int SetBackColor(HandleRef hdc,
			[MarshalAs(UnmanagedType.U4)] int color);

		/// <summary>
		/// Sets the background mix mode of the specified device context. The background mix mode is used
		/// with text, hatched brushes, and pen styles that are not solid lines.
		/// </summary>
		/// <param name="hdc">Handle to the device context.</param>
		/// <param name="mode">Specifies the background mode.</param>
		/// <returns>
		/// If the function succeeds, the return value specifies the previous mix mode; otherwise,
		/// returns 0.
		/// </returns>
		[DllImport("gdi32.dll", EntryPoint = "SetBkMode", SetLastError = true)]
		public static extern int SetBackMode(HandleRef hdc, BackMode mode);

		/// <summary>
		/// Sets the text color for the specified device context to the specified color.
		/// </summary>
		/// <param name="hdc">Handle to the device context.</param>
		/// <param name="color">Text color.</param>
		/// <returns>Returns the previous text color as a COLORREF color value, or returns CLR_INVALID
		/// if an error occurs.</returns>
		[DllImport("gdi32.dll", EntryPoint = "SetTextColor", SetLastError = true)]
		public static extern int SetForeColor(HandleRef hdc, [MarshalAs(UnmanagedType.U4)] int color);

		/// <summary>
		/// The CreateDC function creates a device context (DC) for a device using the specified name.
		/// </summary>
		/// <param name="lpDriverName">Pointer to a null-terminated string that specifies the name of the
		/// device driver (for example, "WINSPOOL").</param>
		/// <param name="lpDeviceName">Pointer to a null-terminated string that specifies the name of the
		/// specific output device being used (as shown by the Print Manager). It
		/// is not the printer model name.</param>
		/// <param name="lpOutput">This parameter is ignored and should be set to NULL.</param>
		/// <param name="lpInitData">Pointer to a DEVMODE structure containing device-specific initialization
		/// data for the device driver. The DocumentProperties function retrieves this structure filled in for
		/// a given device. An application can use this function to display a device-specific dialog box that
		/// enables the user to configure the device.
		/// 
		/// If a driver requests device-specific data, and the lpInitData parameter of CreateDC is NULL,
		/// the driver uses its default data.</param>
		/// <returns>If the function succeeds, the return value is the handle to a device context for the
		/// specified device. If the function fails, the return value is NULL.</returns>
		[DllImport("gdi32.dll", EntryPoint = "CreateDC", SetLastError = true)]
		public static extern IntPtr CreateDC(string lpDriverName, string lpDeviceName, string lpOutput, IntPtr lpInitData);

		/// <summary>
		/// The GetDeviceCaps function retrieves device-specific information about a given device.
		/// </summary>
		/// <param name="hdc">[in] Handle to the DC.</param>
		/// <param name="nIndex">[in] Specifies the item to return. This parameter can be one of the following values.</param>
		/// <returns>
		/// If the function succeeds, the return value specifies the value of the desired item.
		/// If the function fails, the return value is 0.
		/// 
		/// For example, the following table shows return values for common printer and screen sizes:
		/// 
		/// Print/Screen Size	10 point Arial	8.5x11 at 300 dpi	8.5x11 at 600 dpi	15 inch VGA
		/// LOGPIXELSX			300				300					600					90
		/// HORZRES				2400			2475				4950				800
		/// VERTRES				3300			3300				6600				600
		/// 																
		/// To measure the width of the string in the specified font in both device and world coordinates:
		/// 
		/// SIZE size;
		/// HDC hDC = GetDC( hWndMyApp );
		/// GetTextExtentPoint32( hDC, "Hello", 5, &size );
		/// XDevice = size.cx;
		/// YDevice = size.cy;
		/// XFormForDisplay.eM11 = (FLOAT)1 / GetDeviceCaps(hDC, LOGPIXELSX);
		/// XFormForDisplay.eM12 = (FLOAT)0;
		/// XFormForDisplay.eM21 = (FLOAT)0;
		/// XFormForDisplay.eM22 = (FLOAT)1 / GetDeviceCaps(hDC, LOGPIXELSY);
		/// XFormForDisplay.eDx = (FLOAT)0;
		/// XFormForDisplay.eDy = (FLOAT)0;
		/// ModifyWorldTransform(hDC, &XFormForDisplay, MWT_LEFTMULTIPLY);
		/// GetTextExtentPoint32(hDC, "Hello", 5, &size);
		/// XLogical = size.cx;
		/// YLogical = size.cy;
		/// ReleaseDC(hWndMyApp, hDC);
		/// </returns>
		[DllImport("gdi32.dll", EntryPoint = "GetDeviceCaps", SetLastError=true, ExactSpelling=true, CallingConvention=CallingConvention.StdCall)]
		public static extern int GetDeviceCaps(IntPtr hdc, int nIndex);

		/// <summary>
		/// The DeleteDC function deletes the specified device context (DC).
		/// </summary>
		/// <param name="hdc">[in] Handle to the device context.</param>
		/// <returns>
		/// If the function succeeds, the return value is TRUE.
		/// If the function fails, the return value is FALSE.
		/// </returns>
		[DllImport("gdi32.dll", EntryPoint = "DeleteDC", SetLastError=true)]
		public static extern int DeleteDC(IntPtr hdc);


		/// <summary>
		/// Prevent instantiation by declaring default constructor private.
		/// </summary>
		private Gdi32()
		{
		}
	}
}

using System;
using System.Windows.Forms;

namespace i2.Notebook.Support.XPExplorerBar
{
  /// <summary>
  /// A DateTime Picker with an XP theme border
  /// </summary>
  [System.ComponentModel.ToolboxItem(true)]
  public class XPDateTimePicker : System.Windows.Forms.DateTimePicker
  {
    /// <summary>
    /// A DateTimePicker that redraws its border with the Edit theme parts when it receives
    /// WM_PRINT.
    /// </summary>
    private const int WM_PRINT = 0x0317;

    /// <summary>
    /// Set by the constructor and refreshed on system colour changes, so the OS, theme and DLL
    /// checks do not run on every message.
    /// </summary>
    bool visualStylesEnabled;

    public XPDateTimePicker()
    {
      visualStylesEnabled = VisualStylesEnabled;
    }

    protected override void OnSystemColorsChanged(EventArgs e)
    {
      base.OnSystemColorsChanged(e);

      visualStylesEnabled = VisualStylesEnabled;
    }

    /// <summary>
    /// False unless the OS is NT 5.1 or later, a theme is active and applied to the application,
    /// and the DLL major version is above 5.
    /// </summary>
    protected bool VisualStylesEnabled
    {
      get
      {
        OperatingSystem os = Environment.OSVersion;
        if (os.Platform == PlatformID.Win32NT)
        {
          // If we are running XP or higher
          if ((os.Version.Major == 5 && os.Version.Minor >= 1) || os.Version.Major > 5)
            // If theming has been enabled and is active
            if (UxTheme.IsThemeActive() && UxTheme.IsAppThemed())
            {
              // Query the DLL version to ensure "Common Controls 6.0" is enabled
              DLLVERSIONINFO vi = new DLLVERSIONINFO();
              vi.cbSize = System.Runtime.InteropServices.Marshal.SizeOf(typeof(DLLVERSIONINFO));
              if (NativeMethods.DllGetVersion(ref vi) == 0)
              {
                return vi.dwMajorVersion > 5;
              }
            }
        }
        return false;
      }
    }

    /// <summary>
    /// Unlike the list box, no BorderStyle check is made, so every themed print paints the border.
    /// </summary>
    protected override void WndProc(ref Message m)
    {
      // Pass the message to the default message handler
      base.WndProc(ref m);

      // Only interested when visual styles are enabled
      if (!visualStylesEnabled)
        return;

      // The base output comes first and the themed edges are drawn over it.
      if (m.Msg == WM_PRINT)
      {
        // Only handle the request when the non-client area is to be printed
        if ((m.LParam.ToInt32() & 0x2) == 0x2)
        {
          // Open the theme data for the window
          IntPtr hTheme = UxTheme.OpenThemeData(this.Handle, UxTheme.WindowClasses.Edit);
          if (hTheme != IntPtr.Zero)
          {
            int state = 1;  // Normal state
            int flags = 1;  // Omit border

            // Calculate window and client rectangles
            RECT rectWindow = new RECT();
            // The rectangle is window-relative because WM_PRINT covers the non-client area.
            rectWindow.right = Width;
            rectWindow.bottom = Height;

            // Each DrawThemeBackground call is clipped to one 2-pixel edge strip (left, top,
            // right, bottom), so the inner area keeps the base painting.
            RECT rectClient = new RECT();
            rectClient.left = rectWindow.left;
            rectClient.top = rectWindow.top;
            rectClient.right = rectWindow.left + 2;
            rectClient.bottom = rectWindow.bottom;

            // Paint left border
            UxTheme.DrawThemeBackground(hTheme, m.WParam, state, flags, ref rectWindow, ref rectClient);

            rectClient.left = rectWindow.left;
            rectClient.top = rectWindow.top;
            rectClient.right = rectWindow.right;
            rectClient.bottom = rectWindow.top + 2;

            // Paint top border
            UxTheme.DrawThemeBackground(hTheme, m.WParam, state, flags, ref rectWindow, ref rectClient);

            rectClient.left = rectWindow.right - 2;
            rectClient.top = rectWindow.top;
            rectClient.right = rectWindow.right;
            rectClient.bottom = rectWindow.bottom;

            // Paint right border
            UxTheme.DrawThemeBackground(hTheme, m.WParam, state, flags, ref rectWindow, ref rectClient);

            rectClient.left = rectWindow.left;
            rectClient.top = rectWindow.bottom - 2;
            rectClient.right = rectWindow.right;
            rectClient.bottom = rectWindow.bottom;

            // Paint bottom border
            UxTheme.DrawThemeBackground(hTheme, m.WParam, state, flags, ref rectWindow, ref rectClient);
          }
          // Release the theme data for the window
          UxTheme.CloseThemeData(hTheme);
        }
      }
    }
  }
}

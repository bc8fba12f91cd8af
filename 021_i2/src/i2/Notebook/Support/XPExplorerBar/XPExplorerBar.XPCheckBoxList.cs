using System;
using System.Windows.Forms;

namespace i2.Notebook.Support.XPExplorerBar
{
  /// <summary>
  /// A ListBox that redraws its Fixed3D border with list view theme parts when it receives
  /// WM_PRINT.
  /// </summary>
  [System.ComponentModel.ToolboxItem(true)]
  public class XPCheckedListBox : ListBox
  {
    private const int WM_PRINT = 0x0317;

    /// <summary>
    /// Cached when the control is built and refreshed on every system colour change, so WndProc
    /// does not repeat the OS and DLL checks.
    /// </summary>
    bool visualStylesEnabled;

    public XPCheckedListBox()
    {
      visualStylesEnabled = VisualStylesEnabled;
    }

    protected override void OnSystemColorsChanged(EventArgs e)
    {
      base.OnSystemColorsChanged(e);

      visualStylesEnabled = VisualStylesEnabled;
    }

    /// <summary>
    /// True only on Windows NT 5.1 or later, with a theme active and applied to the application,
    /// and a DLL major version above 5.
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
              // A return of zero means the version was read; any other result falls through to
              // false.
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
    /// The base handler runs first, so the themed border is painted over the default 3D border.
    /// </summary>
    protected override void WndProc(ref Message m)
    {
      // Pass the message to the default message handler
      base.WndProc(ref m);

      // Only interested when it's enabled and doing a Fixed3D border
      if (!visualStylesEnabled || BorderStyle != BorderStyle.Fixed3D)
        return;

      if (m.Msg == WM_PRINT)
      {
        // Only handle the request when the non-client area is to be printed
        if ((m.LParam.ToInt32() & 0x2) == 0x2)
        {
          // Open the theme data for the window
          IntPtr hTheme = UxTheme.OpenThemeData(this.Handle, UxTheme.WindowClasses.ListView);
          if (hTheme != IntPtr.Zero)
          {
            int state = 1;  // Normal state
            int flags = 1;  // Omit border

            // Calculate window and client rectangles
            RECT rectWindow = new RECT();
            // Coordinates start at 0,0 because WM_PRINT paints the whole window, including the
            // non-client area.
            rectWindow.right = Width;
            rectWindow.bottom = Height;

            // rectClient is the clip rectangle. Each call paints the full window rectangle but
            // only a 2-pixel strip along one edge shows, so the list contents are not touched.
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

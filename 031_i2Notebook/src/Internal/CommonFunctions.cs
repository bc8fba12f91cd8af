using System;
using System.Drawing;
using System.Windows.Forms;

namespace i2.Notebook.Internal
{
    /// <summary>
    /// Helpers shared by the plug-in forms and pages: system fonts, date-time pictures and window
    /// placement.
    /// </summary>
    public static class CommonFunctions
    {
        /// <summary>
        /// Gives the container and every control within it the system font family, keeping each
        /// one's size, style and unit.
        /// </summary>
        public static void SetContainerFontToSystemFont(Control container)
        {
            SetSystemFont(container);
            SetControlFontsToSystemFont(container.Controls);
        }

        /// <summary>
        /// Gives each control of the collection, and the controls within them, the system font
        /// family, keeping each one's size, style and unit.
        /// </summary>
        public static void SetControlFontsToSystemFont(Control.ControlCollection controls)
        {
            foreach (Control control in controls)
            {
                SetSystemFont(control);
                SetControlFontsToSystemFont(control.Controls);
            }
        }

        // As the chart reader's own helper: only the family changes, to "MS Shell Dlg 2", and a
        // font equal to the current one is disposed rather than set.
        private static void SetSystemFont(Control control)
        {
            Font current = control.Font;
            Font font = new Font("MS Shell Dlg 2", current.Size, current.Style, current.Unit);
            if (font.Equals(current)) font.Dispose(); else control.Font = font;
        }

        /// <summary>
        /// Adds milliseconds (".fff") after the seconds of a date-time picture that shows seconds
        /// but no fractions; other pictures come back as they are.
        /// </summary>
        public static string AddMillisecondsToFormat(string format)
        {
            if (IndexOfField(format, "fF", true) >= 0) return format;
            int seconds = IndexOfField(format, "s", false);
            return seconds < 0 ? format : format.Insert(seconds + 1, ".fff");
        }

        /// <summary>
        /// Adds the AM/PM designator (" tt") to a picture with a 12-hour clock ("h") and none yet;
        /// other pictures come back as they are.
        /// </summary>
        public static string AddAmPmToFormat(string format)
        {
            if (IndexOfField(format, "h", true) < 0 || IndexOfField(format, "t", true) >= 0) return format;
            return format + " tt";
        }

        /// <summary>
        /// The index of the first (or last) picture character among fields, skipping quoted
        /// literals and characters escaped with a backslash; -1 if there is none.
        /// </summary>
        private static int IndexOfField(string format, string fields, bool first)
        {
            int found = -1;
            char quote = '\0';
            for (int i = 0; i < format.Length; i++)
            {
                char c = format[i];
                if (quote != '\0') { if (c == quote) quote = '\0'; }
                else if (c == '\'' || c == '"') quote = c;
                else if (c == '\\') i++;
                else if (fields.IndexOf(c) >= 0) { found = i; if (first) break; }
            }
            return found;
        }

        /// <summary>
        /// The bounds moved, and shrunk if need be, to lie within the working area of the screen
        /// they are most on, so a window restored from another screen layout stays in reach.
        /// </summary>
        public static Rectangle GetVisibleDesktopBounds(Rectangle bounds)
        {
            Rectangle area = Screen.GetWorkingArea(bounds);
            int width = Math.Min(bounds.Width, area.Width);
            int height = Math.Min(bounds.Height, area.Height);
            int x = Math.Max(area.Left, Math.Min(bounds.X, area.Right - width));
            int y = Math.Max(area.Top, Math.Min(bounds.Y, area.Bottom - height));
            return new Rectangle(x, y, width, height);
        }
    }
}

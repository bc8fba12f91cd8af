// Stands in for the hourglass of the host's plug-in helper library (PlgInLib Ci2VBHourGlass7):
// while it runs, the wait cursor shows and a small window gives its message and, when started
// with progress, a progress bar from Min to Max.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Interop.PlginLib
{
    public interface Ci2VBHourGlass7
    {
        void SetMessage(string Message);
        void SetProgress(int Value);
        void EndHourGlass();
    }

    public sealed class Ci2VBHourGlass7Class : Ci2VBHourGlass7
    {
        private static int running;
        private Form window;
        private readonly Label label = new Label { Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleCenter };
        private readonly ProgressBar bar = new ProgressBar { Dock = DockStyle.Bottom };

        internal Ci2VBHourGlass7Class(string message, bool progress, int min, int max)
        {
            running++;
            Application.UseWaitCursor = true;
            Cursor.Current = Cursors.WaitCursor;
            window = new Form
            {
                FormBorderStyle = FormBorderStyle.FixedSingle, ControlBox = false, ShowInTaskbar = false, TopMost = true,
                StartPosition = FormStartPosition.CenterScreen, ClientSize = new Size(320, progress ? 72 : 48),
                Text = Convert.ToString(Ci2VBHelper7Class.HostApplication == null ? "" : Ci2VBHelper7Class.HostApplication.Caption),
                UseWaitCursor = true
            };
            label.Text = message;
            window.Controls.Add(label);
            if (progress)
            {
                bar.Maximum = Math.Max(min, max);
                bar.Minimum = min;
                window.Controls.Add(bar);
            }
            window.Show();
            window.Refresh();
        }

        public void SetMessage(string Message)
        {
            if (window == null) return;
            label.Text = Message;
            window.Refresh();
        }

        // Values outside Min..Max show as the nearest end.
        public void SetProgress(int Value)
        {
            if (window == null) return;
            bar.Value = Math.Min(Math.Max(Value, bar.Minimum), bar.Maximum);
            window.Refresh();
        }

        public void EndHourGlass()
        {
            if (window == null) return;
            window.Close();
            window.Dispose();
            window = null;
            if (--running == 0)
            {
                Application.UseWaitCursor = false;
                Cursor.Current = Cursors.Default;
            }
        }
    }
}

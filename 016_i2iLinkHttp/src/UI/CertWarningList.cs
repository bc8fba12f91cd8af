using System.Drawing;
using System.Windows.Forms;

namespace i2.iLink.Http.UI
{
  /// <summary>
  /// Lists warnings one under another, each behind a warning icon, and scrolls when they do not
  /// fit.
  /// </summary>
  public class CertWarningList : FlowLayoutPanel
  {
    private readonly Image _WarningImage = new Bitmap(SystemIcons.Warning.ToBitmap(), 16, 16);

    public CertWarningList()
    {
      FlowDirection = FlowDirection.TopDown;
      WrapContents = false;
      AutoScroll = true;
    }

    public void AddWarning(string warning)
    {
      Label label = new Label();
      label.Text = warning;
      label.AutoSize = true;
      label.Margin = new Padding(22, 2, 0, 6);
      // Long warnings wrap at the list's width instead of widening the label.
      label.MaximumSize = new Size(ClientSize.Width - label.Margin.Left - SystemInformation.VerticalScrollBarWidth, 0);
      Controls.Add(label);
      Invalidate();
    }

    /// <summary>
    /// Draws the icon in the margin left of each warning.
    /// </summary>
    protected override void OnPaint(PaintEventArgs e)
    {
      base.OnPaint(e);
      foreach (Control label in Controls)
      {
        e.Graphics.DrawImage(_WarningImage, label.Left - 19, label.Top - 1);
      }
    }
  }
}

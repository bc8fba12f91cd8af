/*
 * Paints tool strips and menus with colours from TaskBarTheming, choosing button and strip
 * background colours by the PaintType given at construction, which is Chromed by default. Button
 * backgrounds fall back to the system renderer when theming is off, while menu item backgrounds
 * are always painted from theme colours. Each item draws its fill and border only in the states
 * that call for them, and the strip border is suppressed entirely.
 */
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using Interop.cyriRo;
namespace i2.Notebook.Support
{
  public class TaskBarToolStripRenderer : ToolStripSystemRenderer
  {
    #region Initialization and Properties

    /// <summary>
    /// Fixed pixel height offered as a shared value; nothing in this class uses it.
    /// </summary>
    public static int ToolStripHeight { get { return 25; } }

    private PaintType mBackgroundStyle;
    public TaskBarToolStripRenderer() : this(PaintType.Chromed)
    {}

    public TaskBarToolStripRenderer(PaintType backgroundStyle)
    {
      mBackgroundStyle = backgroundStyle;
    }

    public PaintType BackgroundStyle { get { return mBackgroundStyle; } }

    #endregion

    #region Painting Overrides

    /// <summary>
    /// Raises the System.Windows.Forms.ToolStripRenderer.RenderItemText event.
    /// </summary>
    /// <param name="e">A System.Windows.Forms.ToolStripItemTextRenderEventArgs that contains the event data.</param>
    protected override void OnRenderItemText(ToolStripItemTextRenderEventArgs e)
    {
      // Enabled strips force the standard control text colour, while disabled strips keep whatever
      // colour the base renderer picks.
      if (e.ToolStrip.Enabled)
        e.TextColor = SystemColors.ControlText;

      base.OnRenderItemText(e);
    }

    /// <summary>
    /// Raises the System.Windows.Forms.ToolStripRenderer.RenderButtonBackground event.
    /// </summary>
    /// <param name="e">A System.Windows.Forms.ToolStripItemRenderEventArgs that contains the event data.</param>
    protected override void OnRenderButtonBackground(ToolStripItemRenderEventArgs e)
    {
      Rectangle bounds = e.Item.ContentRectangle;
      // Zero-sized content areas draw nothing; otherwise the area grows one pixel on every side,
      // so 20x20 at (2,2) becomes 22x22 at (1,1).
      if (bounds.Width == 0 || bounds.Height == 0) return;

      // Note if you expand this rectangle to fill empty space, please
      // remember to change the condition on the toolbar's backcolor
      bounds.Inflate(1, 1);

      if (!TaskBarTheming.IsThemed)
      {
        base.OnRenderButtonBackground(e);
        return;
      }

      Color backInner, backOuter;
      // Resting colours depend on the style: Chromed and unknown styles use a begin-to-end
      // gradient, FlatBackground fills solid with the border colour, and FlatTab fills solid with
      // the gradient-begin colour.
      switch (mBackgroundStyle)
      {
        case PaintType.Chromed:
        default:
          backInner = TaskBarTheming.GetColourFromTheme(UIThemeColours.ToolStripButtonGradientBegin);
          backOuter = TaskBarTheming.GetColourFromTheme(UIThemeColours.ToolStripButtonGradientEnd);
          break;
        case PaintType.FlatBackground:
          backInner = TaskBarTheming.GetColourFromTheme(UIThemeColours.ToolStripBorder);
          backOuter = TaskBarTheming.GetColourFromTheme(UIThemeColours.ToolStripBorder);
          break;
        case PaintType.FlatTab:
          backInner = TaskBarTheming.GetColourFromTheme(UIThemeColours.ToolStripButtonGradientBegin);
          backOuter = TaskBarTheming.GetColourFromTheme(UIThemeColours.ToolStripButtonGradientBegin);
          break;
      }

      Color borderDraw = TaskBarTheming.GetColourFromTheme(UIThemeColours.ToolStripBorder);

      // State colours replace the style colours only for enabled items, and selection takes
      // precedence over pressed or checked.
      if (e.Item.Enabled)
      {

        if (e.Item.Selected)
        {
          backInner = TaskBarTheming.GetColourFromTheme(UIThemeColours.ToolStripButtonSelectedGradientBegin);
          backOuter = TaskBarTheming.GetColourFromTheme(UIThemeColours.ToolStripButtonSelectedGradientEnd);
          borderDraw = TaskBarTheming.GetColourFromTheme(UIThemeColours.ToolStripButtonBorderSelected);
        }
        else if (e.Item.Pressed ||
          (e.Item is ToolStripButton && ((ToolStripButton)e.Item).Checked))
        {
          backInner = TaskBarTheming.GetColourFromTheme(UIThemeColours.ToolStripButtonPressedGradientBegin);
          backOuter = TaskBarTheming.GetColourFromTheme(UIThemeColours.ToolStripButtonPressedGradientEnd);
          borderDraw = TaskBarTheming.GetColourFromTheme(UIThemeColours.ToolStripButtonBorderPressed);
        }
      }

      // Only active items get a fill, so an idle unchecked button shows the strip background
      // beneath it; checked buttons are filled but get no border.
      if (e.Item.Pressed || e.Item.Selected ||
        (e.Item is ToolStripButton && ((ToolStripButton)e.Item).Checked))
      {
        e.Graphics.FillRectangle(
          TaskBarTheming.GetLinearGradientBrush(bounds, backInner, backOuter, TaskBarTheming.Current.PaintAngle),bounds);
      }

      if (e.Item.Selected || e.Item.Pressed)
      {
        // draw border
        bounds.Width -= 1;
        bounds.Height -= 1;
        // DrawRectangle covers width plus one pixels, so the two shrinks keep the outline on the
        // fill's edge: the 22x22 area at (1,1) gets its outline on pixels 1 to 22.
        e.Graphics.DrawRectangle(TaskBarTheming.Current.GetUIPen(borderDraw, 1f), bounds);
      }
    }

    /// <summary>
    /// Left empty so no border is drawn around the strip.
    /// </summary>
    protected override void OnRenderToolStripBorder(ToolStripRenderEventArgs e)
    {
      // we've no border
    }

    protected override void OnRenderMenuItemBackground(ToolStripItemRenderEventArgs e)
    {
      Rectangle bounds = e.Item.ContentRectangle;
      if (bounds.Width == 0 || bounds.Height == 0) return;


      Color backInner, backOuter;

      // Menu items ignore the theming check and start from a solid gutter colour; enabled selected
      // or pressed items switch to a gradient.
      backInner = TaskBarTheming.GetColourFromTheme(UIThemeColours.ToolStripMenuGutterGradientBegin);
      backOuter = TaskBarTheming.GetColourFromTheme(UIThemeColours.ToolStripMenuGutterGradientBegin);

      if (e.Item.Enabled)
      {

        if (e.Item.Selected)
        {
          backInner = TaskBarTheming.GetColourFromTheme(UIThemeColours.ToolStripButtonSelectedGradientBegin);
          backOuter = TaskBarTheming.GetColourFromTheme(UIThemeColours.ToolStripButtonSelectedGradientEnd);
        }
        else if (e.Item.Pressed)
        {
          backInner = TaskBarTheming.GetColourFromTheme(UIThemeColours.ToolStripMenuPressBegin);
          backOuter = TaskBarTheming.GetColourFromTheme(UIThemeColours.ToolStripMenuPressEnd);
        }
      }

      e.Graphics.FillRectangle(
        TaskBarTheming.GetLinearGradientBrush(bounds, backInner, backOuter, TaskBarTheming.Current.PaintAngle), bounds);

      if (e.Item.Selected || e.Item.Pressed)
      {
        // Enabled items get the pressed border colour and disabled ones the disabled text colour;
        // this pen is created here and disposed after drawing.
        using (Pen borderPen = new Pen(e.Item.Enabled
          ? TaskBarTheming.GetColourFromTheme(UIThemeColours.ToolStripButtonBorderPressed)
          : TaskBarTheming.GetColourFromTheme(UIThemeColours.ToolStripMenuItemDisabledText)))
          e.Graphics.DrawRectangle(borderPen, bounds);
      }
    }

    protected override void OnRenderToolStripBackground(ToolStripRenderEventArgs e)
    {
      // The whole strip background is delegated to the shared theming painter with this renderer's
      // style.
      TaskBarTheming.PaintControlBackground(e.ToolStrip, e.Graphics,mBackgroundStyle);
    }

    protected override void OnRenderSeparator(ToolStripSeparatorRenderEventArgs e)
    {
      if (TaskBarTheming.IsThemed)
      {
        // The separator's own background is repainted first; then a dark line and a white line one
        // pixel to its right, one pixel shorter at each end, give an etched look, so a separator
        // spanning y 0 to 25 gets the dark line from 3 to 18 and the white line from 4 to 19.
        TaskBarTheming.PaintBackgroundRectangle(e.Item.Bounds, e.Graphics, mBackgroundStyle);
        e.Graphics.DrawLine(TaskBarTheming.Current.GetUIPen(
          TaskBarTheming.GetColourFromTheme(UIThemeColours.ToolStripSeparatorDark),1f),
          new Point(0, e.Item.Bounds.Top + 3),
          new Point(0, e.Item.Bounds.Bottom - 7));
        e.Graphics.DrawLine(TaskBarTheming.Current.GetUIPen(Color.White,1f),
          new Point(1, e.Item.Bounds.Top + 4),
          new Point(1, e.Item.Bounds.Bottom - 6));
      }
      else
        base.OnRenderSeparator(e);
    }
    #endregion
  }
}

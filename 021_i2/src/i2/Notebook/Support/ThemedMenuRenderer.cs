/*
 * Paints menu backgrounds, the image margin, selected items and separators in colours looked up
 * from TaskBarTheming, and leaves everything else to ToolStripSystemRenderer. The strip and margin
 * are filled over their whole affected bounds. A selected item gets a filled rectangle with a
 * one-pixel border. Text and separators change only when TaskBarTheming reports that a theme is
 * active.
 */
using Interop.cyriRo;
using System.Drawing;
using System.Windows.Forms;

namespace i2.Notebook.Support
{
    /// <summary>
    /// A renderer designed to paint menus using the supplied Themes
    /// </summary>
    public class ThemedMenuRenderer : ToolStripSystemRenderer
    {
        protected override void OnRenderToolStripBackground(ToolStripRenderEventArgs e)
        {
            Brush aBrush = TaskBarTheming.Current.GetUISolidBrush(
                TaskBarTheming.GetColourFromTheme(UIThemeColours.uiMainWindow) );
            e.Graphics.FillRectangle(aBrush, e.AffectedBounds);
        }

        protected override void OnRenderMenuItemBackground(ToolStripItemRenderEventArgs e)
        {
            // Unselected items get no background of their own.
            if (!e.Item.Selected) return;

            Color aColour = TaskBarTheming.GetColourFromTheme(
                UIThemeColours.uiMenuSelectedHighlight);
            Brush aBrush = TaskBarTheming.Current.GetUISolidBrush(aColour);
            // The border is drawn over the same ContentRectangle as the fill.
            e.Graphics.FillRectangle(aBrush, e.Item.ContentRectangle);
            
            Color aBordColour = TaskBarTheming.GetColourFromTheme(
                UIThemeColours.uiMenuSelectedBorder);
            e.Graphics.DrawRectangle(
                TaskBarTheming.Current.GetUIPen(aBordColour, 1.0f), 
                e.Item.ContentRectangle);
        }

        protected override void OnRenderImageMargin(ToolStripRenderEventArgs e)
        {
            Brush aBrush = TaskBarTheming.Current.GetUISolidBrush(
                TaskBarTheming.GetColourFromTheme( 
                UIThemeColours.uiDropLeftMargin) );
            e.Graphics.FillRectangle(aBrush, e.AffectedBounds);
        }

        protected override void OnRenderItemText(ToolStripItemTextRenderEventArgs e)
        {
            if (TaskBarTheming.IsThemed)
                e.TextColor = SystemColors.WindowText;
            base.OnRenderItemText(e);
        }

        protected override void OnRenderSeparator(ToolStripSeparatorRenderEventArgs e)
        {
            if (TaskBarTheming.IsThemed)
            {
                ToolStripDropDownMenu aContext = (e.ToolStrip as ToolStripDropDownMenu);
                // Separators in a drop-down with an image or check margin start past that margin;
                // with a menu height of 19 the line is inset by 23 pixels.
                int iImageAndCheckWidth = 
                    (aContext != null && (aContext.ShowImageMargin || aContext.ShowCheckMargin) ? 
                    (SystemInformation.MenuHeight + 4) :
                    0);
                // The inset goes on the left for left-to-right strips and on the right for
                // right-to-left ones; the line runs along the top of the content rectangle.
                e.Graphics.DrawLine(
                    TaskBarTheming.Current.GetUIPen(
                        TaskBarTheming.GetColourFromTheme(
                        UIThemeColours.uiDropSeperator), 1.0f),
                    new Point(
                        e.Item.ContentRectangle.Left +
                        (e.ToolStrip.RightToLeft != RightToLeft.Yes ?
                            iImageAndCheckWidth :
                            0), e.Item.ContentRectangle.Top),
                    new Point(
                        e.Item.ContentRectangle.Right -
                        (e.ToolStrip.RightToLeft == RightToLeft.Yes ?
                            iImageAndCheckWidth :
                            0), e.Item.ContentRectangle.Top));             
            }
            else
                base.OnRenderSeparator(e);
        }
    }
}

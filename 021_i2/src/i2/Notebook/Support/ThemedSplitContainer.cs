/*
 * A split container that paints its own splitter bar: a themed chrome background, a short row of
 * small raised dots at its centre, and optional lines along the top and bottom edges. On every
 * paint, both panels take the theme highlight colour as their back colour. The optional 1-pixel
 * panel padding lets that colour show around the panel contents. Splitter moves, resizes and
 * changes to the two border properties each trigger a repaint.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using i2.Notebook.Internal;

namespace i2.Notebook.Support
{
    /// <summary>
    /// A themed split container that draws its own splitter handles.
    /// </summary>
    public sealed class ThemedSplitContainer : i2.Windows.Forms.SplitContainer
    {
        private bool mSplitterBordered;
        private bool mPanelsBordered;
        
        public ThemedSplitContainer()
        {
            // Child fonts are switched to the system font only when not in design mode.
            if (!this.DesignMode)
            {
                CommonFunctions.SetContainerFontToSystemFont(this);
            }

            // With user painting plus AllPaintingInWmPaint, background erase is folded into
            // OnPaint, which draws the whole bar itself. Double buffering avoids flicker.
            base.SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
            // The container does not take focus by selection. OnGotFocus below is also emptied, so
            // the GotFocus event is not raised.
            this.SetStyle(ControlStyles.Selectable, false);

            // The bar is 9 pixels wide, and OnPaint centres its 2-pixel dots within it.
            base.SplitterWidth = 9;

            // mPanelsBordered is still false here, so both panels start with zero padding. The
            // PanelsBordered setter reapplies the same rule.
            base.Panel1.Padding = new Padding(mPanelsBordered ? 1 : 0);
            base.Panel2.Padding = new Padding(mPanelsBordered ? 1 : 0);

            this.SplitterMoved += new SplitterEventHandler(ThemedSplitContainer_SplitterMoved);
        }

        private void ThemedSplitContainer_SplitterMoved(object sender, SplitterEventArgs e)
        {
            // After a move, only the splitter's rectangle is repainted, not the panels.
            Invalidate(this.SplitterRectangle);
        }

        /// <summary>
        /// This override does not call the base, so GotFocus is never raised for this control.
        /// </summary>
        protected override void OnGotFocus(EventArgs e)
        {
        }

        public bool PanelsBordered
        {
            get
            {
                return mPanelsBordered;
            }
            set
            {
                // Assigning the current value does nothing, which avoids a relayout and repaint.
                if (mPanelsBordered != value)
                {
                    mPanelsBordered = value;
                    // A 1-pixel padding leaves a strip of the panel's highlight back colour
                    // visible around its child controls, which acts as a border.
                    base.Panel1.Padding = new Padding(mPanelsBordered ? 1 : 0);
                    base.Panel2.Padding = new Padding(mPanelsBordered ? 1 : 0);
                    Invalidate();
                }
            }
        }

        public bool SplitterBordered
        {
            get
            {
                return mSplitterBordered;
            }
            set
            {
                if (mSplitterBordered != value)
                {
                    mSplitterBordered = value;
                    Invalidate();
                }
            }
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize (e);
            // The resize repaint is only requested while the control is enabled.
            if (this.Enabled)
            {
                Invalidate();
            }
        }

        // Paint-in the splitterbar and its handles.
        protected override void OnPaint(PaintEventArgs e)
        {
            // The theme colour is reread on every paint, so a theme change shows up on the next
            // repaint.
            base.Panel1.BackColor = TaskBarTheming.GetColourFromTheme(Interop.cyriRo.UIThemeColours.Highlight);
            base.Panel2.BackColor = TaskBarTheming.GetColourFromTheme(Interop.cyriRo.UIThemeColours.Highlight);

            // Get the splitterbar rectangle as the basis for rendering the handles 
            Rectangle r = this.SplitterRectangle;

            // For example, r.Y = 0 and Height = 9 give 0 + ceil(4.5) = 5, so the rounding goes
            // toward the lower half.
            int yCenter = r.Y + (int)Math.Ceiling((r.Height) / 2.0);
            int w = r.Width < 10 ? r.Width : r.Width - 10;
            TaskBarTheming.PaintBackgroundRectangle(r, e.Graphics, PaintType.Chromed);

            // Use the theme colour for the handles,
            // fallback to no theming - different colour.
            Color foreColor = (!this.Enabled) ? SystemColors.GrayText
                : (TaskBarTheming.IsThemed) ? TaskBarTheming.GetColourFromTheme(Interop.cyriRo.UIThemeColours.Highlight)
                : SystemColors.ControlDark;

            // Set the colored bars to be drawn depending on the types of handles to be drawn

            int handleSize = 2, iSpacing = 2, offsetDistance = 1;					
            int offset = handleSize + offsetDistance;
            // offset is 3, so handles and edge lines are drawn only when the bar is at least 3
            // pixels wide.
            if (r.Width >= offset)
            {
                // For example, X = 100 and Width = 9 give xCenter = 100 + ceil(4.5) = 105.
                int xCenter = r.X + (int)Math.Ceiling(r.Width / 2.0);
                int currOffset = 0;

                Brush darkBrush = TaskBarTheming.Current.GetUISolidBrush(foreColor);
                Brush whiteBrush = TaskBarTheming.Current.GetUISolidBrush(Color.White);
                Brush lightBrush = TaskBarTheming.Current.GetUISolidBrush(ControlPaint.Light(foreColor));

                // Passes run at currOffset 0, 4 and 8, each drawing a dot at xCenter minus and
                // plus the offset. At offset 0 the two dots coincide. Each dot is a 2x2 white
                // square with a dark 2x2 square one pixel up-left over it, then a 1x1 light pixel,
                // which gives a raised look.
                for (int i = 0; i < 3; i++)
                {
                    // A pair is drawn only if the width exceeds twice the offset. With width 9,
                    // offsets 0 and 4 pass (9 > 8) and 8 fails, leaving dots at xCenter, xCenter -
                    // 4 and xCenter + 4.
                    if (r.Width > 2 * currOffset)								// fits inside
                    {
                        e.Graphics.FillRectangle(whiteBrush, new Rectangle(new Point(xCenter - currOffset, yCenter - handleSize / 2), new Size(handleSize, handleSize)));
                        e.Graphics.FillRectangle(darkBrush, new Rectangle(new Point(xCenter - currOffset - handleSize / 2, yCenter - handleSize), new Size(handleSize, handleSize)));
                        e.Graphics.FillRectangle(lightBrush, new Rectangle(new Point(xCenter - currOffset, yCenter - handleSize / 2), new Size(handleSize / 2, handleSize / 2)));
                        e.Graphics.FillRectangle(whiteBrush, new Rectangle(new Point(xCenter + currOffset, yCenter - handleSize / 2), new Size(handleSize, handleSize)));
                        e.Graphics.FillRectangle(darkBrush, new Rectangle(new Point(xCenter + currOffset - handleSize / 2, yCenter - handleSize), new Size(handleSize, handleSize)));
                        e.Graphics.FillRectangle(lightBrush, new Rectangle(new Point(xCenter + currOffset, yCenter - handleSize / 2), new Size(handleSize / 2, handleSize / 2)));
                    }
                    // The step of 4 is the 2-pixel spacing plus the 2-pixel handle size.
                    currOffset += iSpacing + handleSize;
                }

                // The edge lines need a bar more than 2 pixels tall.
                if (this.SplitterBordered && r.Height > 2)
                {
                    // Shrinking by one makes Right and Bottom land on the last pixel inside the
                    // bar instead of one past it.
                    r.Width -= 1;
                    r.Height -= 1;
                    Pen outlinePen = TaskBarTheming.Current.GetUIPen(foreColor, 1);
                    e.Graphics.DrawLine(outlinePen, new Point(r.Left, r.Top), new Point(r.Right, r.Top));
                    e.Graphics.DrawLine(outlinePen, new Point(r.Left, r.Bottom), new Point(r.Right, r.Bottom));
                }
            }
        }
    }
}

/*
 * Draws a square button holding a double chevron that points left or right, and flips IsCollapsed
 * on each click. IsCollapsed raises CollapsedChanged and repaints only on a real change. OnPaint
 * paints only the inherited themed background and the chevrons, so the inherited text, image and
 * drop arrow are not drawn. The direction depends on the collapsed state, IsDockedRight and
 * RightToLeft, so the chevrons point toward the side the panel will move to.
 */
using System.Drawing;
using System.Windows.Forms;
using i2.Notebook.Support.Properties;

namespace i2.Notebook.Support
{
    /// <summary>
    /// A control intended for collapsing another control. Renders in a manner appropriate for the operating system's visual theme.
    /// </summary>
    public class ThemedCollapseButton : ThemedTaskButton
    {
        private bool mIsCollapsed;
        /// <summary>
        /// Width is the horizontal gap between the two chevrons; height is the vertical room each
        /// chevron needs.
        /// </summary>
        private Size mArrowSize = new Size(4, 7);
        private bool mIsDockedRight = true;

        /// <summary>
        /// Raised only when IsCollapsed actually changes, with the new value.
        /// </summary>
        public event CollapsedChangedHandler CollapsedChanged;

        public bool IsCollapsed
        {
            get
            {
                return mIsCollapsed;
            }
            set
            {
                if (mIsCollapsed != value)
                {
                    mIsCollapsed = value;
                    OnCollapsedChanged(IsCollapsed);
                    this.Invalidate();
                }
            }
        }

        private void OnCollapsedChanged(bool collapsed)
        {
            CollapsedChangedHandler d = CollapsedChanged;
            if (d != null)
            {
                d(this, collapsed);
            }
        }

        public bool IsDockedRight
        {
            get
            {
                return mIsDockedRight;
            }
            set
            {
                if (mIsDockedRight != value)
                {
                    mIsDockedRight = value;
                    this.Invalidate();
                }
            }
        }

        /// <summary>
        /// Does not call the base, so the inherited IsDropped toggle and the MouseClick event do
        /// not happen on a click.
        /// </summary>
        protected override void OnMouseClick(MouseEventArgs e)
        {
            IsCollapsed = !IsCollapsed;
        }

        public override Size GetPreferredSize(Size proposedSize)
        {
            // Always a square as tall as the toolbar strip, whatever size is proposed.
            return new Size(TaskBarToolStripRenderer.ToolStripHeight, TaskBarToolStripRenderer.ToolStripHeight);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaintBackground(e);

            // Skips the chevrons when they cannot fit: with a 4x7 arrow size, a height under 9 or
            // a width under 10.
            if ((this.Height < mArrowSize.Height + 2) || (this.Width < 2 * mArrowSize.Width + 2))
                return;

            if (IsCollapsed)
            {
                // Docked right in a left-to-right layout, a collapsed button points left (toward
                // expanding) and an expanded one points right. Docked left or right-to-left, this
                // is mirrored.
                if (mIsDockedRight && (RightToLeft != RightToLeft.Yes))
                    DrawLeftArrow(e);
                else
                    DrawRightArrow(e);
            }
            else
            {
                if (mIsDockedRight && (RightToLeft != RightToLeft.Yes))
                    DrawRightArrow(e);
                else
                    DrawLeftArrow(e);
            }
        }

        private void DrawLeftArrow(PaintEventArgs e)
        {
            // Centres a 2*width by height block. For a 24x24 button, the start is (8,8), the first
            // tip is at (8,11) and the second chevron is 4px to its right at (12,11).
            Point startPoint = new Point((this.Width -  2 * mArrowSize.Width) / 2,
                                         (this.Height - mArrowSize.Height) / 2);
            Point arrowRoot = new Point(startPoint.X, startPoint.Y + mArrowSize.Height / 2);
            Point paralleRoot = new Point(arrowRoot.X + mArrowSize.Width, arrowRoot.Y);
            
            DrawArrow(e.Graphics, arrowRoot, true);
            DrawArrow(e.Graphics, paralleRoot, true);
        }

        private void DrawRightArrow(PaintEventArgs e)
        {
            // Mirror of the left case measured from the right edge. For 24x24, the tips are at
            // (16,11) and (12,11).
            Point startPoint = new Point(this.Width - (this.Width - 2 * mArrowSize.Width) / 2,
                                         (this.Height - mArrowSize.Height) / 2);
            Point arrowRoot = new Point(startPoint.X, startPoint.Y + mArrowSize.Height / 2);
            Point paralleRoot = new Point(arrowRoot.X - mArrowSize.Width, arrowRoot.Y);
            
            DrawArrow(e.Graphics, arrowRoot, false);
            DrawArrow(e.Graphics, paralleRoot, false);
        }

        private void DrawArrow(Graphics g, Point root, bool isLeft)
        {
            // multiplier flips every x offset, so one set of offsets draws both directions; 1
            // opens toward +x for a left-pointing chevron.
            int multiplier = isLeft ? 1 : -1;
            
            // The outline gets the highlight colour while hovered, otherwise the normal button
            // outline colour.
            Pen outlinePen = TaskBarTheming.Current.GetUIPen(TaskBarTheming.GetColourFromTheme((PaintingType == PaintType.MouseOver) ? Interop.cyriRo.UIThemeColours.ButtonHighlightOuter : Interop.cyriRo.UIThemeColours.ButtonBrushOuter), 1);
            // The outline goes one pixel beyond the tip and behind the inner strokes. The short
            // vertical segments below close the ends of the arms.
            g.DrawLines(outlinePen, new Point[]{
                                                   new Point(root.X + multiplier * 3, root.Y+4), 
                                                   new Point(root.X - multiplier, root.Y), 
                                                   new Point(root.X + multiplier*3, root.Y-4), 
                                               });
            g.DrawLines(outlinePen, new Point[]{ 
                                                   new Point(root.X + multiplier*4, root.Y+2), 
                                                   new Point(root.X + multiplier*2, root.Y), 
                                                   new Point(root.X + multiplier*4, root.Y-2)
                                               });
            g.DrawLine(outlinePen, new Point(root.X + multiplier * 4, root.Y + 4), new Point(root.X + multiplier * 4, root.Y + 3));
            g.DrawLine(outlinePen, new Point(root.X + multiplier * 4, root.Y - 4), new Point(root.X + multiplier * 4, root.Y - 3));

            // Two inner strokes, one with its tip at root and one a pixel behind, form a 2px-thick
            // chevron in text colour, gray when disabled.
            Pen innerPen = TaskBarTheming.Current.GetUIPen(Enabled ? SystemColors.ControlText : SystemColors.GrayText, 1);
            g.DrawLines(innerPen, new Point[]{ 
                                                 new Point(root.X + multiplier * 3, root.Y + 3), 
                                                 root, 
                                                 new Point(root.X + multiplier * 3, root.Y - 3),
                                             });
            g.DrawLines(innerPen, new Point[]{ 
                                                 new Point(root.X + multiplier * 3, root.Y + 2), 
                                                 new Point(root.X + multiplier, root.Y), 
                                                 new Point(root.X + multiplier * 3, root.Y - 2) ,
                                             });
        }

    }
}

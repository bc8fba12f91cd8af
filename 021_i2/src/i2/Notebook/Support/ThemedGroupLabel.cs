/*
 * A Label that draws its text on one line with ellipsis trimming, vertically centred below the top
 * padding, with a two-pixel sunken line under the text across the full width. When a theme is
 * active the background comes from TaskBarTheming using PaintStyle; otherwise the normal label
 * background is used. GetPreferredSize grows the base size to fit the measured text plus 3 pixels,
 * the same allowance OnPaint uses.
 */
using System;
using System.Windows.Forms;
using System.Drawing;


namespace i2.Notebook.Support
{
    public class ThemedGroupLabel : Label
    {
        /// <summary>
        /// An object of type PaintType that specifies how the group label is to be painted.
        /// </summary>
        private PaintType mPaintStyle = PaintType.FlatBackground;

        public ThemedGroupLabel()
        {
        }

        /// <summary>
        /// Gets or sets whether the header of the groupLabel needs to be painted or not.
        /// </summary>
        public PaintType PaintStyle
        {
            get
            {
                return mPaintStyle;
            }
            set
            {
                // Repaints only on a real change.
                if (PaintStyle != value)
                {
                    mPaintStyle = value;
                    Invalidate();
                }
            }
        }

        public override Size GetPreferredSize(Size proposedSize)
        {
            Size s = base.GetPreferredSize(proposedSize);
            using (Graphics g = CreateGraphics())
            {
                using (StringFormat sf = new StringFormat(StringFormatFlags.NoWrap))
                {
                    sf.Trimming = StringTrimming.EllipsisCharacter;
                    if (RightToLeft == RightToLeft.Yes)
                    {
                        sf.FormatFlags |= StringFormatFlags.DirectionRightToLeft;
                    }
                    SizeF strSize = g.MeasureString(Text, Font, proposedSize.Width, sf);
                    // Takes the larger of the base size and the measured text, with 3px added to
                    // the height to leave room for the sunken line.
                    return new Size((int)Math.Max(s.Width, Math.Ceiling(strSize.Width)),
                                    (int)Math.Max(s.Height, Math.Ceiling(strSize.Height) + 3));
                }
            }
        }

        protected override void OnPaintBackground(PaintEventArgs pevent)
        {
            // With a theme, the clip rectangle is painted in the chosen style; without one, the
            // standard Label background is used.
            if (TaskBarTheming.IsThemed)
                TaskBarTheming.PaintBackgroundRectangle(pevent.ClipRectangle, pevent.Graphics, mPaintStyle);
            else
                base.OnPaintBackground(pevent);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Color c = Enabled ? SystemColors.ControlText : SystemColors.GrayText;
            Rectangle rect = new Rectangle(new Point(0, 0), Bounds.Size);
            using (StringFormat sf = new StringFormat(StringFormatFlags.NoWrap))
            {
                sf.Trimming = StringTrimming.EllipsisCharacter;
                if (RightToLeft == RightToLeft.Yes)
                {
                    sf.FormatFlags |= StringFormatFlags.DirectionRightToLeft;
                }
                SizeF strSize = e.Graphics.MeasureString(this.Text, this.Font, rect.Width, sf);
                // The same +3 allowance as GetPreferredSize, so the line fits below the text.
                int stringHeight = (int)Math.Ceiling(strSize.Height) + 3;                
                // Centres the text block in the height left below Padding.Top. E.g. height 30, top
                // padding 4 and text 14.2px give stringHeight 18 and topMargin floor(8/2) + 4 = 8,
                // so the line sits on rows 24 and 25.
                int topMargin = (int)Math.Floor(((Bounds.Height - this.Padding.Top - stringHeight) / 2.0)) + this.Padding.Top;
                ControlPaint.DrawBorder3D(e.Graphics, new Rectangle(new Point(rect.Left, rect.Top + topMargin + stringHeight - 2), new Size(Bounds.Width, 2)), Border3DStyle.SunkenOuter);

                // Right-to-left text is placed so its measured width ends at the right edge;
                // otherwise it starts at the left.
                Point p = new Point((RightToLeft == RightToLeft.Yes) ? rect.Right - (int)Math.Ceiling(strSize.Width) : rect.Left,
                                    rect.Top + topMargin);
                e.Graphics.DrawString(Text, Font, TaskBarTheming.Current.GetUISolidBrush(c), new RectangleF(p, strSize), sf);
            }
        }
    }
}

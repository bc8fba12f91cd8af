/*
 * Provides themed buttons that track a PaintType paint state and draw themselves through
 * TaskBarTheming. ThemedTaskButtonBase moves that state between Pressed, MouseOver and Default or
 * FlatBackground as the mouse and focus come and go, but those handlers never leave Dropped.
 * Setting IsSelected pins the state to Selected. ThemedTaskButton adds a drop toggle: a click,
 * Return or Space flips IsDropped, which sets the Dropped state and raises DroppedChanged. Its
 * OnPaint draws the background, the image (grayed when disabled), trimmed single-line text and a
 * small triangle arrow, with the layout mirrored for right-to-left.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using i2.Notebook.Support.Properties;

namespace i2.Notebook.Support
{
    /// <summary>
    /// The base class for the ThemedTaskButton.
    /// </summary>
    public class ThemedTaskButtonBase : Button
    {
        /// <summary>
        /// The paint state of the button.
        /// </summary>
        private PaintType mPaintingType;
        /// <summary>
        /// While true, the PaintingType setter turns every assignment into Selected, so hover and
        /// press events cannot change the look.
        /// </summary>
        private bool mIsSelected;
        private bool mIsFlat;

        /// <summary>
        /// Initializes a new instance of the <see cref="ThemedTaskButtonBase"/> class.
        /// </summary>
        public ThemedTaskButtonBase()
        {
            // Selectable lets the button take focus so the focus handlers below run; double
            // buffering absorbs the many Invalidate calls each state change makes.
            this.SetStyle(ControlStyles.Selectable | ControlStyles.OptimizedDoubleBuffer, true);
        }

        /// <summary>
        /// Gets or sets whether the button should look flat always.
        /// </summary>
        public bool IsFlat
        {
            get
            {
                return mIsFlat;
            }
            set
            {
                mIsFlat = value;
                Invalidate();
            }
        }

        /// <summary>
        /// Gets or sets whether the button is the selected state.
        /// </summary>
        public bool IsSelected
        {
            get
            {
                return mIsSelected;
            }
            set
            {
                // A disabled button can never become selected; assigning true while disabled
                // stores false.
                if (Enabled)
                    mIsSelected = value;
                else
                    mIsSelected = false;
                // Picks the new look: Selected first, then MouseOver if Cursor.Position lies in
                // RectangleToScreen(Bounds), otherwise FlatBackground or Default depending on
                // IsFlat.
                PaintingType = mIsSelected ? PaintType.Selected : (RectangleToScreen(Bounds).Contains(Cursor.Position) ? PaintType.MouseOver : (IsFlat ? PaintType.FlatBackground : PaintType.Default));
                this.Invalidate();
            }
        }

        protected PaintType PaintingType
        {
            get
            {
                return mPaintingType;
            }
            set
            {
                // Overrides the incoming value, so once selected even Dropped or Pressed are
                // painted as Selected.
                if (IsSelected)
                    value = PaintType.Selected;
                mPaintingType = value;
                this.Invalidate();
            }
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            // Each mouse and focus handler leaves a Dropped state untouched, so an open drop keeps
            // its look until IsDropped is cleared.
            if (!IsSelected && PaintingType != PaintType.Dropped)
                PaintingType = PaintType.Pressed;
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (PaintingType != PaintType.Dropped)
                PaintingType = PaintType.MouseOver;
        }

        protected override void OnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);
            if (PaintingType != PaintType.Dropped)
                PaintingType = PaintType.MouseOver;
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            if (PaintingType != PaintType.Dropped)
                PaintingType = IsFlat ? PaintType.FlatBackground : PaintType.Default;
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            if (PaintingType != PaintType.Dropped)
                PaintingType = PaintType.MouseOver;
        }

        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);
            if (PaintingType != PaintType.Dropped)
                PaintingType = IsFlat ? PaintType.FlatBackground : PaintType.Default;
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            Rectangle bounds = e.ClipRectangle;
            TaskBarTheming.PaintBackgroundRectangle(bounds, e.Graphics, PaintingType);
            // Without a theme, hover gets an extra one-pixel border; width and height shrink by
            // one because DrawRectangle with a 1px pen covers Width+1 by Height+1 pixels and would
            // otherwise clip its right and bottom edges.
            if (!TaskBarTheming.IsThemed && PaintingType == PaintType.MouseOver)
            {
                bounds.Width -= 1;
                bounds.Height -= 1;
                e.Graphics.DrawRectangle(TaskBarTheming.Current.GetUIPen(TaskBarTheming.GetColourFromTheme(Interop.cyriRo.UIThemeColours.ToolbarBorderHover), 1), bounds);
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            // Button's own painting is not called, so this draws only the focus cue and leaves
            // image, text and arrow to derived classes.
            if (Focused)
                ControlPaint.DrawFocusRectangle(e.Graphics, e.ClipRectangle);
        }
    }

    public class ThemedTaskButton : ThemedTaskButtonBase
    {
        /// <summary>
        /// Raised on every IsDropped assignment, including ones that do not change the value.
        /// </summary>
        public event DroppedChangedHandler DroppedChanged;
        /// <summary>
        /// Arrow size in pixels; also used to reserve space beside the text so the text never runs
        /// under the arrow.
        /// </summary>
        private const int ArrowWidth = 9;
        private const int ArrowHeight = 5;
        /// <summary>
        /// -1 means not yet measured; GetPreferredSize fills it once and reuses it.
        /// </summary>
        private int mDefaultHeight = -1;
        private bool mIsDropped;
        private Image mImage;
        private bool mIsMenuItem;
        private bool mChangeArrowOnDrop;

		public ThemedTaskButton()
            : base()
		{
		}

        public Image Image
        {
            get
            {
                return mImage;
            }
            set
            {
                mImage = value;
                Invalidate();
            }
        }

        public bool IsDropped
        {
            get
            {
                return mIsDropped;
            }
            set
            {
                mIsDropped = value;
                Point ptMouse = Cursor.Position;
                // If IsSelected is true, the PaintingType setter replaces Dropped with Selected
                // even though mIsDropped is true.
                PaintingType = mIsDropped ? PaintType.Dropped : (RectangleToScreen(Bounds).Contains(ptMouse) ? PaintType.MouseOver : (IsFlat ? PaintType.FlatBackground : PaintType.Default));
                OnDroppedChanged(IsDropped);
                this.Invalidate();
            }
        }

        public bool IsMenuItem
        {
            get
            {
                return mIsMenuItem;
            }
            set
            {
                if (mIsMenuItem != value)
                {
                    mIsMenuItem = value;
                    Invalidate();
                }
            }
        }

        public bool ChangeArrowOnDrop
        {
            get { return mChangeArrowOnDrop; }
            set
            {
                if (ChangeArrowOnDrop != value)
                {
                    mChangeArrowOnDrop = value;
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Width is always 0 and proposedSize is ignored. Height is the largest of a default
        /// TextBox height, the image height and the rounded-up text height; e.g. 20, a 16px image
        /// and 13.2px text give 20.
        /// </summary>
        public override Size GetPreferredSize(Size proposedSize)
        {
            SizeF sizeString = new SizeF(0, 0);
            if (!string.IsNullOrEmpty(Text))
            {
                using (Graphics g = CreateGraphics())
                {
                    sizeString = g.MeasureString(Text, Font);
                }
            }
            if (mDefaultHeight == -1)
            {
                // A temporary child TextBox is added only to read its natural height, then
                // removed.
                TextBox txtBox = new TextBox();
                txtBox.Text = "QWERTY";
                Controls.Add(txtBox);
                txtBox.Visible = true;
                mDefaultHeight = txtBox.Height;
                Controls.Remove(txtBox);
            }
            int height = (int)Math.Max(mDefaultHeight, Math.Max((mImage != null ? mImage.Height : 0),
                (!string.IsNullOrEmpty(Text) ? Math.Ceiling(sizeString.Height) : 0)));
            return new Size(0, height);
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            // The toggle happens before base.OnMouseClick, so MouseClick handlers already see the
            // new IsDropped value.
            IsDropped = !IsDropped;
            base.OnMouseClick(e);
        }

        protected override void OnKeyUp(KeyEventArgs e)
        {
            // Return or Space toggles on key release and marks the key handled.
            if ((e.KeyData == Keys.Return) || (e.KeyData == Keys.Space))
            {
                e.Handled = true;
                IsDropped = !IsDropped;
            }
            base.OnKeyUp(e);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            // Background first, then the base focus rectangle, then image, text and arrow on top.
            base.OnPaintBackground(e);
            base.OnPaint(e);
            if (mImage != null)
            {
                // Left-to-right puts the image 4px from the left edge; right-to-left puts it just
                // left of the arrow space, e.g. width 100 and a 16px image give x = 100 - 16 - 9 =
                // 75.
                float x = (RightToLeft != RightToLeft.Yes) ? 4 : this.Width - mImage.Width - ArrowWidth;
                // Integer division, so an odd leftover is floored before the vertical centring.
                float y = (Height - mImage.Height) / 2;                
                if (!Enabled)
                {
                    // A disabled button draws a grayscale copy, disposed as soon as it has been
                    // drawn.
                    using (Bitmap grayImage = ConvertToGrayscale(mImage))
                        e.Graphics.DrawImage(grayImage, x, y, mImage.Width, mImage.Height);
                }
                else
                    e.Graphics.DrawImage(mImage, x, y, mImage.Width, Image.Height);
            }
            // The same colour is used for the text and the arrow.
            Color c = (Enabled) ? SystemColors.MenuText : SystemColors.GrayText;
            if (TaskBarTheming.IsThemed && !IsMenuItem && Enabled)
                c = SystemColors.ControlText;
            if (!string.IsNullOrEmpty(Text))
            {
                StringFormat sf = new StringFormat();                
                sf.Alignment = StringAlignment.Near;
                sf.Trimming = StringTrimming.EllipsisCharacter;
                sf.FormatFlags = StringFormatFlags.NoWrap;
                if (RightToLeft == RightToLeft.Yes)
                {
                    sf.FormatFlags |= StringFormatFlags.DirectionRightToLeft;
                }
                // Left-to-right: text starts after the 4px margin and any image plus 4px, and
                // 2*ArrowWidth is reserved on the right. Right-to-left swaps the sides. E.g. Width
                // 120 with a 16px image gives startX 24 and textWidth 120 - 24 - 18 = 78 in either
                // direction.
                float startX = (RightToLeft != RightToLeft.Yes) ? 4 + (mImage != null ? (4 + mImage.Width) : 0) : 2 * ArrowWidth;
                float textWidth = this.Width - startX - ((RightToLeft != RightToLeft.Yes) ? 2 * ArrowWidth : (4 + ((mImage != null ? (4 + mImage.Width) : 0))));
                // Height is measured at the available width with the same flags, then centred
                // vertically.
                float textHeight = e.Graphics.MeasureString(Text, Font, (int)textWidth, sf).Height;
                float startY = (Height - textHeight) / 2;
                e.Graphics.DrawString(Text, Font, TaskBarTheming.Current.GetUISolidBrush(c), new RectangleF(startX, startY, textWidth, textHeight), sf);
            }

            // Right-to-left places the arrow at floor(4.5) = 4; left-to-right places it at Width -
            // ceil(13.5), e.g. 106 for a width of 120, so it spans 106 to 114.
            int arrowX = (RightToLeft == RightToLeft.Yes) ? (int)Math.Floor(ArrowWidth / 2.0) : Width - (int)Math.Ceiling(ArrowWidth * 1.5);
            int arrowY = (int)Math.Floor((Height - ArrowHeight) / 2.0);
            // The arrow points down unless ChangeArrowOnDrop is set and the button is dropped. In
            // that case it points up, shifted one pixel right and down.
            if (!mChangeArrowOnDrop || (mChangeArrowOnDrop && !mIsDropped))
                DrawArrow(e, new Point(arrowX, arrowY), ArrowWidth, ArrowHeight, c, true);    // draw the flip arrow
            else if (mChangeArrowOnDrop && mIsDropped)
                DrawArrow(e, new Point(arrowX + 1, arrowY + 1), ArrowWidth, ArrowHeight, c, false);    // draw the flip arrow
        }

        /// <summary>
        /// Builds a triangle with two corners on one row and the apex at the middle column of the
        /// other row. For topLeft (106,9), width 9, height 5 and pointing down, the points are
        /// (106,9), (110,13), (114,9). It is outlined, then filled.
        /// </summary>
        private void DrawArrow(PaintEventArgs e, Point topLeft, int arrowWidth, int arrowHeight, Color colour, bool isDown)
        {
            int middlePoint = (int)Math.Floor(arrowWidth / 2.0);
            int arrowDefault = (topLeft.Y + (isDown ? (arrowHeight - 1) : 0));
            int arrowDirection = (topLeft.Y + (isDown ? 0 : (arrowHeight - 1)));
            Point[] points = new Point[]
            {
                new Point(topLeft.X, arrowDirection),
                new Point(topLeft.X + middlePoint, arrowDefault),
                new Point(topLeft.X + arrowWidth - 1, arrowDirection)
            };
            // draw the arrow
            e.Graphics.DrawPolygon(TaskBarTheming.Current.GetUIPen(colour, 1), points);
            e.Graphics.FillPolygon(TaskBarTheming.Current.GetUISolidBrush(colour), points);
        }

        /// <summary>
        /// Copies the image into a Bitmap and writes each pixel's 30-59-11 weighted luminance into
        /// a new bitmap, e.g. (200,100,50) gives 60 + 59 + 5.5, truncated to 124. Color.FromArgb
        /// with three values makes every gray pixel opaque, so source alpha is dropped before
        /// MakeTransparent applies the bitmap's default transparent colour.
        /// </summary>
        private static Bitmap ConvertToGrayscale(Image sourceImage)
        {
            Bitmap source = new Bitmap(sourceImage);
            Bitmap dest = new Bitmap(sourceImage.Width, sourceImage.Height);

            for (int y = 0; y < dest.Height; y++)
            {
                for (int x = 0; x < dest.Width; x++)
                {
                    Color c = source.GetPixel(x, y);
                    // equally weighted gs seems to not produce as good a grayscale, going with industry standard 30-59-11 weights
                    int gs = (int)((c.R * 0.30) + (c.G * 0.59) + (c.B * 0.11));
                    dest.SetPixel(x, y, Color.FromArgb(gs, gs, gs));
                }
            }
            source.Dispose();

            dest.MakeTransparent();
            return dest;
        }

        private void OnDroppedChanged(bool isDropped)
        {
            // Copying the delegate to a local means the null check and the call use the same
            // invocation list.
            DroppedChangedHandler handler = DroppedChanged;
            if (handler != null)
            {
                handler(this, isDropped);
            }
        }
    }
}

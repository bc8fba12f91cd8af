/*
 * A check box whose preferred size lets its text word-wrap. When the text or font changes,
 * CacheTextSize records the single-line text size. GetPreferredSize subtracts that cached size
 * from the base size to find the chrome, wraps the text within the remaining width, and adds the
 * chrome back. Text is measured with TextRenderer or with GDI+ MeasureString, depending on
 * UseCompatibleTextRendering, so measurement follows the same renderer as drawing. Checked and
 * CheckState are redeclared to carry binding and default-value attributes, and pass values
 * straight to the base.
 */
using System.Windows.Forms;
using System.ComponentModel;
using System;
using System.Drawing;

namespace i2.Notebook.Support
{
    [DefaultProperty("Checked")]
    [DefaultEvent("CheckedChanged")]
    [DefaultBindingProperty("CheckState")]
    public class ThemedWrappingCheckBox : CheckBox
    {
        /// <summary>
        /// Stays empty until the text or font first changes; GetPreferredSize relies on it matching
        /// the current text.
        /// </summary>
        private Size mSingleLineSize = new Size();

        public ThemedWrappingCheckBox()
        {
            this.AutoSize = true;
        }

        protected override AccessibleObject CreateAccessibilityInstance()
        {
            // returns an instance of the default checkbox accessibility object
            // because it's derived from ButtonBase, haven't investigated if
            // there's any specific checkbox stuff we're missing out on
            return new CheckBoxAccessibleObject(this);
        }

        [Bindable(true), SettingsBindable(true), DefaultValue(false)]
        public bool Checked
        {
            set
            {
                base.Checked = value;
            }
            get
            {
                return base.Checked;
            }
        }

        [Bindable(true), DefaultValue(CheckState.Unchecked)]
        public CheckState CheckState
        {
            set
            {
                base.CheckState = value;
            }
            get
            {
                return base.CheckState;
            }
        }
        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);

            // This runs after the base handler, so the new Text and Font are the ones measured.
            CacheTextSize();
        }

        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);

            CacheTextSize();
        }

        private void CacheTextSize()
        {
            Size textSize = Size.Empty;

            if (!UseCompatibleTextRendering)
            {
                Size boundsSize = new Size(int.MaxValue, int.MaxValue);
                textSize = TextRenderer.MeasureText(this.Text, Font, boundsSize, TextFormatFlags.SingleLine);
            }
            else
            {
                using (Graphics graphics = CreateGraphics())
                {
                    using (StringFormat stringFormat = new StringFormat(StringFormatFlags.NoWrap))
                    {
                        SizeF sizeF = graphics.MeasureString(Text, Font, int.MaxValue, stringFormat);
                        // Rounds up so fractional GDI+ widths are not cut off; for example, 52.3
                        // becomes 53.
                        textSize = new Size((int)Math.Ceiling(sizeF.Width), (int)Math.Ceiling(sizeF.Height));
                    }
                }
            }

            if (!textSize.Equals(mSingleLineSize))
            {
                mSingleLineSize = textSize;
            }
        }

        public override Size GetPreferredSize(Size proposedSize)
        {
            if (!String.IsNullOrEmpty(this.Text))
            {
                Size preferredSize = base.GetPreferredSize(new Size());
                // The chrome is the size that is not text, such as the check glyph and the
                // padding.
                Size chromeSize = preferredSize - mSingleLineSize;

                // The width used is the larger of the current width and the proposed width, minus
                // the chrome and 3 more pixels. Example: current width 120, proposed 200, chrome
                // 20 gives 177. The height comes from the control's current height, not the
                // proposal.
                Size adjustedProposal = new Size(Math.Max(this.Size.Width, proposedSize.Width), this.Size.Height) - chromeSize - new Size(3, 0);
                Size wrappedTextSize = Size.Empty;

                if (!UseCompatibleTextRendering)
                {
                    wrappedTextSize = TextRenderer.MeasureText(this.Text, Font, adjustedProposal, TextFormatFlags.WordBreak);
                }
                else
                {
                    using (Graphics graphics = CreateGraphics())
                    {
                        using (StringFormat stringFormat = new StringFormat())
                        {
                            // Only the width limits wrapping here; the height grows to fit the
                            // text.
                            SizeF sizeF = graphics.MeasureString(Text, Font, adjustedProposal.Width, stringFormat);
                            wrappedTextSize = new Size((int)Math.Ceiling(sizeF.Width), (int)Math.Ceiling(sizeF.Height));
                        }
                    }
                }

                Size resultSize = wrappedTextSize + chromeSize;
                return resultSize;
            }
            else
            {
                // With no text there is nothing to wrap, so the base sizing applies.
                return base.GetPreferredSize(proposedSize);
            }
        }
    }
}

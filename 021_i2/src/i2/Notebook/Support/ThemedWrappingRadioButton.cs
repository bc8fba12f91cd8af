/*
 * Radio button whose preferred size wraps its text to the available width instead of growing on
 * one line. The single-line text size is cached whenever the text or font changes.
 * GetPreferredSize subtracts that size from the base single-line size to find the space around the
 * text, then re-measures the text with word wrap.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace i2.Notebook.Support
{
    [DefaultBindingProperty("Checked")]
    [DefaultProperty("Checked")]
    [DefaultEvent("CheckedChanged")]
    public class ThemedWrappingRadioButton : RadioButton
    {
        private Size mSingleLineSize = new Size();
        
        public ThemedWrappingRadioButton()
        {
            // Large Fonts Support
            AutoSize = true;
        }

        protected override AccessibleObject CreateAccessibilityInstance()
        {
            return new RadioButtonAccessibleObject(this);
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            CacheTextSize();
        }

        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);
            CacheTextSize();
        }

        [DefaultValue(false)]
        [Bindable(true)]
        [SettingsBindable(true)]
        public new bool Checked
        {
            get { return base.Checked; }
            set { base.Checked = value; }
        }

        private void CacheTextSize()
        {
            // Measures with the same engine the control draws with: TextRenderer for GDI, or
            // Graphics.MeasureString when UseCompatibleTextRendering is on.
            Size originalSize = Size.Empty;
            if (!UseCompatibleTextRendering)
                originalSize = TextRenderer.MeasureText(Text, Font, new Size(int.MaxValue, int.MaxValue), TextFormatFlags.SingleLine);
            else using (Graphics g = CreateGraphics())
                    using (StringFormat sf = new StringFormat(StringFormatFlags.NoWrap))
                    {
                        SizeF textSize = g.MeasureString(Text, Font, int.MaxValue, sf);
                        originalSize = new Size((int)Math.Ceiling(textSize.Width), (int)Math.Ceiling(textSize.Height));
                    }

            if (!originalSize.Equals(mSingleLineSize))
            {
                mSingleLineSize = originalSize;
            }
        }

        /* Large Fonts Support */
        public override Size GetPreferredSize(Size proposedSize)
        {
            if (!string.IsNullOrEmpty(Text))
            {
                Size preferredSize = base.GetPreferredSize(Size.Empty);
                // Base preferred size minus the cached text size gives the space around the text;
                // e.g. 120x17 minus 100x13 gives 20x4.
                Size borderSize = preferredSize - mSingleLineSize;
                // The text may use the wider of the current and proposed widths, less that space
                // and 3 more pixels; e.g. proposed 80 and current 60 give 80 - 20 - 3 = 57.
                Size availableSize = new Size(Math.Max(Size.Width, proposedSize.Width), Size.Height) - borderSize - new Size(3, 0);
                Size reqSize = Size.Empty;
                if (!UseCompatibleTextRendering)
                    reqSize = TextRenderer.MeasureText(Text, Font, availableSize, TextFormatFlags.WordBreak);
                else using (Graphics g = CreateGraphics())
                        using (StringFormat sf = new StringFormat())
                        {
                            SizeF textSize = g.MeasureString(Text, Font, availableSize.Width, sf);
                            reqSize = new Size((int)Math.Ceiling(textSize.Width), (int)Math.Ceiling(textSize.Height));
                        }
                // Adding the space back gives the wrapped size; e.g. text measured as 55x26 yields
                // 75x30.
                return reqSize + borderSize;
            }
            // Empty text falls back to the standard radio button size.
            return base.GetPreferredSize(proposedSize);
        }
    }
}

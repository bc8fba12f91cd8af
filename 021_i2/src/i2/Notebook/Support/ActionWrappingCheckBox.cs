/*
 * A check box that takes its caption from an IAction, registers itself as that action's Visual,
 * and runs the action on every change of checked state. Its preferred size lets the caption
 * word-wrap within the width it is offered. The constructor dereferences the action, so it must
 * not be null.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace i2.Notebook.Support
{
    public class ActionWrappingCheckBox : CheckBox, IActionControl
    {
        private IAction mAction;

        public IAction Action
        {
            get { return mAction; }
        }


        public Control Control
        {
            get { return this; }
        }

        public ActionWrappingCheckBox(IAction action)
        {
            mAction = action;
            mAction.Visual = this;

            this.Text = mAction.Title;

            this.AutoSize = true;
            this.AutoEllipsis = false;
            this.ForeColor = SystemColors.ControlText;
            this.Margin = new Padding(3, 2, 3, 2);
            this.Padding = new Padding(4, 0, 0, 0);
        }

        /// <summary>
        /// The chrome (check glyph, padding) is the base size with no constraint minus the
        /// single-line text size. The text is wrapped within the remaining width, and the chrome is
        /// added back.
        /// </summary>
        public override Size GetPreferredSize(Size proposedSize)
        {
            if (!String.IsNullOrEmpty(this.Text))
            {
                Size boundsSize = new Size(int.MaxValue, int.MaxValue);
                Size textSize = TextRenderer.MeasureText(this.Text, this.Font, boundsSize, TextFormatFlags.SingleLine);
                Size preferredSize = base.GetPreferredSize(new Size());
                Size chromeSize = preferredSize - textSize;

                // The height works out to zero, so only the width limits wrapping. Example: a
                // proposed width of 200 and a chrome width of 20 leave 177 for text.
                Size adjustedProposal = new Size(proposedSize.Width, chromeSize.Height) - chromeSize - new Size(3, 0);
                Size wrappedTextSize = Size.Empty;

                wrappedTextSize = TextRenderer.MeasureText(this.Text, this.Font, adjustedProposal, TextFormatFlags.WordBreak);

                Size resultSize = wrappedTextSize + chromeSize;
                return resultSize;
            }
            else
            {
                return base.GetPreferredSize(proposedSize);
            }
        }

        /// <summary>
        /// The action runs on both checking and unchecking.
        /// </summary>
        protected override void OnCheckedChanged(EventArgs e)
        {
            if (Action != null)
                Action.Execute();
        }
    }
}

/*
 * Stacks action controls vertically in a scrolling panel and keeps each one sized to the panel
 * width. Add adjusts the margin, turns off AutoSize and sizes the control. A resize of the parent,
 * or of the grandparent when there is one, resizes every hosted control.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace i2.Notebook.Support
{
    public class ThemedActionPanel : ThemedFlowLayoutPanel
    {
        public ThemedActionPanel()
        {
            AutoScroll = true;
            PaintStyle = PaintType.FlatBackground;
            BackColor = Color.Transparent;
            FlowDirection = FlowDirection.TopDown;
            WrapContents = false;
        }

        #region Overrides
        public void Add(IActionControl ActionControl)
        {
            ActionControl.Control.Margin = new Padding(ActionControl.Control.Margin.Left, ActionControl.Control.Margin.Top + 2, ActionControl.Control.Margin.Right, ActionControl.Control.Margin.Bottom);
            Controls.Add(ActionControl.Control);
            // AutoSize is switched off through reflection so that the size set by
            // SizeHostedControl is not overridden by the control itself.
            System.Reflection.PropertyInfo pi = ActionControl.Control.GetType().GetProperty("AutoSize");
            if (pi != null)
            {
                if ((bool)pi.GetValue(ActionControl.Control, null) == true)
                {
                    pi.SetValue(ActionControl.Control, false, null);
                }
            }
            SizeHostedControl(ActionControl.Control); 
        }

        public void UpdateActions()
        {
            // Only child controls that themselves implement IActionControl are updated; children
            // are picked by this type check, not by what Add received.
            foreach (object obj in Controls)
            {
                IActionControl iac = obj as IActionControl;
                if (iac != null)
                    iac.Action.Update();
            }
        }

        protected override void OnParentChanged(EventArgs e)
        {
            base.OnParentChanged(e);
            if (Parent != null)
            {
                Control c = (Parent.Parent != null) ? Parent.Parent : Parent;
                c.Resize += new EventHandler(ControlResize);
            }
        }

        void ControlResize(object sender, EventArgs e)
        {
            foreach (Control c in Controls)
                SizeHostedControl(c);
        }

        private void SizeHostedControl(Control ctrl)
        {
            // Width is limited to the client width less the control's horizontal margin, and a
            // height of 0 leaves the height to the control.
            Size requiredSize = ctrl.GetPreferredSize(new Size(ClientRectangle.Width - ctrl.Margin.Horizontal, 0));

            ctrl.Size = requiredSize;
        }
        #endregion
    }
}

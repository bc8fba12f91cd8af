/*
 * Walks a control tree and sets UseCompatibleTextRendering on each control of the text-drawing
 * types it recognises, so a whole form's controls can be switched in one call.
 */
using System.Windows.Forms;

namespace i2.Notebook.Internal
{
    public static class SetCompatibleTextRenderingHelper
    {
        /// <summary>
        /// Only the form's child controls are visited; the form's own setting is not changed.
        /// </summary>
        static public void Form(Form form, bool useCompatibleTextRendering)
        {
            Controls(form.Controls, useCompatibleTextRendering);
        }

        /// <summary>
        /// Recurses into each control's children before testing the control itself, so nested
        /// controls are reached even inside a control that matches. The first matching type wins,
        /// and continue skips the remaining tests. Controls of other types keep their setting, but
        /// their children are still visited.
        /// </summary>
        static public void Controls(Control.ControlCollection controls, bool useCompatibleTextRendering)
        {
            for (int c = 0; c < controls.Count; c++)
            {
                var cont = controls[c];
                Controls(cont.Controls, useCompatibleTextRendering);

                var label = cont as Label;
                if (label != null)
                {
                    label.UseCompatibleTextRendering = useCompatibleTextRendering;
                    continue;
                }

                var buttonBase = cont as ButtonBase;
                if (buttonBase != null)
                {
                    buttonBase.UseCompatibleTextRendering = useCompatibleTextRendering;
                    continue;
                }

                var linkLabel = cont as LinkLabel;
                if (linkLabel != null)
                {
                    linkLabel.UseCompatibleTextRendering = useCompatibleTextRendering;
                    continue;
                }

                var groupBox = cont as GroupBox;
                if (groupBox != null)
                {
                    groupBox.UseCompatibleTextRendering = useCompatibleTextRendering;
                    continue;
                }

                var propertyGrid = cont as PropertyGrid;
                if (propertyGrid != null)
                {
                    propertyGrid.UseCompatibleTextRendering = useCompatibleTextRendering;
                    continue;
                }

                var checkedListBox = cont as CheckedListBox;
                if (checkedListBox != null)
                {
                    checkedListBox.UseCompatibleTextRendering = useCompatibleTextRendering;
                    continue;
                }
            }
        }
    }
}

/*
 * A designer that hides four inherited appearance properties from the design-time property list of
 * the control it serves.
 */
using System.Collections;
using System.Windows.Forms.Design;

namespace i2.Notebook.Support.XPExplorerBar
{
    internal class TaskItemDesigner : ControlDesigner
    {
        protected override void PreFilterProperties(IDictionary properties)
        {
            // The base call runs first so that its entries are present before these keys are
            // removed.
            base.PreFilterProperties(properties);

            properties.Remove("BackgroundImage");
            properties.Remove("Cursor");
            properties.Remove("ForeColor");
            properties.Remove("FlatStyle");
        }
    }
}

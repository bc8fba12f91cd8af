/*
 * A designer that hides BackColor, BackgroundImage, Cursor and ForeColor from the design-time
 * property grid. The rest is left to ScrollableControlDesigner.
 */
using System.Collections;
using System.Windows.Forms.Design;

namespace i2.Notebook.Support.XPExplorerBar
{
    internal class TaskPaneDesigner : ScrollableControlDesigner
    {
        public TaskPaneDesigner()
        {
        }

        protected override void PreFilterProperties(IDictionary properties)
        {
            // The base runs first, so the property entries exist before they are removed.
            base.PreFilterProperties (properties);

            properties.Remove("BackColor");
            properties.Remove("BackgroundImage");
            properties.Remove("Cursor");
            properties.Remove("ForeColor");
        }
    }
}

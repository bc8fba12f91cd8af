using System.Windows.Forms;

namespace i2.Windows.Forms
{
    /// <summary>
    /// Implements the custom tool strip renderer class for the windowed plugins
    /// </summary>
    public class WindowedPluginToolStripCustomRenderer : ToolStripSystemRenderer
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="T:i2.Windows.Forms.WindowedPluginToolStripCustomRenderer"/> class.
        /// </summary>
        public WindowedPluginToolStripCustomRenderer()
        {
        }

        /// <summary>
        /// Raises the <see cref="E:System.Windows.Forms.ToolStripRenderer.RenderToolStripBackground"/> event. It there do not call the <c>OnRenderToolStripBackground</c> method of the base class
        /// </summary>
        /// <param name="e">A <see cref="T:System.Windows.Forms.ToolStripRenderEventArgs"/> that contains the event data.</param>
        protected override void OnRenderToolStripBackground(ToolStripRenderEventArgs e)
        {            
        }
        /// <summary>
        /// Raises the <see cref="E:System.Windows.Forms.ToolStripRenderer.RenderToolStripBorder"/> event. It there do not call the <c>OnRenderToolStripBorder</c> method of the base class
        /// </summary>
        /// <param name="e">A <see cref="T:System.Windows.Forms.ToolStripRenderEventArgs"/> that contains the event data.</param>
        protected override void OnRenderToolStripBorder(ToolStripRenderEventArgs e)
        {            
        }
    }
}

/*
 * A tab page that, outside design mode, fills its background with the theme's flat-tab paint. It
 * forces ForeColor to ControlText when built and again on every invalidation. It owns a component
 * container that it disposes with itself.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Drawing.Design;
using i2.Notebook.Internal;

namespace i2.Notebook.Support
{
	/// <summary>
	/// A themed tab page.
	/// </summary>
    [Designer(typeof(System.Windows.Forms.Design.ScrollableControlDesigner))]
    public class ThemedTabPage : System.Windows.Forms.TabPage
	{
        Container components = null;
        
        public ThemedTabPage()
		{
			InitializeComponent();
			if (!DesignMode)
			{
				CommonFunctions.SetControlFontsToSystemFont(Controls);
				ForeColor = SystemColors.ControlText;
			}
		}

        /// <summary>
        /// This constructor only sets Text. The parameterless constructor's font and ForeColor
        /// setup is not run, and components stays null.
        /// </summary>
        public ThemedTabPage(string Text)
        {
            this.Text = Text;
        }

        protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
        }

		protected override void OnInvalidated(InvalidateEventArgs e)
		{
			// BUG in these tabpages that sets the forecolor on any redraw!
			ForeColor = SystemColors.ControlText;
			// ForeColor is reset before the base call, so handlers of Invalidated already see
			// ControlText.
			base.OnInvalidated (e);
		}

        private void InitializeComponent()
        {	
			components = new Container();
        }

		// Fill in the background of headers.
		protected override void OnPaintBackground(PaintEventArgs pevent)
		{
			// In the designer, the standard background painting is kept.
			if (!DesignMode)
                TaskBarTheming.PaintControlBackground(this, pevent.Graphics, PaintType.FlatTab);
			else
				base.OnPaintBackground(pevent);
		}	
    }
}

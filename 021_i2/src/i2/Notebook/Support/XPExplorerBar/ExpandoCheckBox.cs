using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

namespace i2.Notebook.Support.XPExplorerBar
{
	/// <summary>
	/// A class that emulates the behavior of the Expando checkbox used in the TaskPane.
	/// </summary>
	public class ExpandoCheckBox : CheckBox
	{
		#region Designer Created Code

        private IContainer components;
        /// <summary>
        /// This label draws the text. The check box's own Text is kept empty so that only the
        /// label's wrapped text is painted.
        /// </summary>
        private ExpandoLabel expandoLabel1;
		
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
                if(components != null)
                    components.Dispose();
            }
            base.Dispose( disposing );
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.expandoLabel1 = new ExpandoLabel(components);
            this.SuspendLayout();
            // 
            // expandoLabel1
            // 
            this.expandoLabel1.Location = new System.Drawing.Point(0, 0);
            this.expandoLabel1.Name = "expandoLabel1";
            this.expandoLabel1.Size = new System.Drawing.Size(100, 12);
            this.expandoLabel1.TabIndex = 0;
            this.expandoLabel1.Text = "expandoLabel1";
            this.expandoLabel1.SizeChanged += new System.EventHandler(this.expandoLabel1_SizeChanged);
            this.ResumeLayout(false);
        }

		#endregion
		/// <summary>
		/// Horizontal space reserved for the check glyph. The label starts this far from the left,
		/// or ends this far from the right in right-to-left layout.
		/// </summary>
		private int mLabelBorder = 19;

        public ExpandoCheckBox()
        {
            InitializeComponent();
        }

        public ExpandoCheckBox(IContainer container)
		{ ///
			/// Required for Windows.Forms Class Composition Designer support
			///
            container.Add(this);

			InitializeComponent();

			this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
			this.SetStyle(ControlStyles.UserPaint, true);
			this.UpdateStyles();
            this.BackColor = SystemColors.Window;
            // When themed, the theme's control colour replaces the window colour.
            Color colour = (TaskBarTheming.IsThemed)
                ? TaskBarTheming.GetColourFromTheme(Interop.cyriRo.UIThemeColours.Control)
                : this.BackColor;
            this.BackColor = colour;
        }

        #region I n t e r n a l   P r o p e r t i e s
		/// <summary>
		/// This hides Control.Text rather than overriding it, so only calls through an
		/// ExpandoCheckBox reference reach the label. Text set through a base reference is cleared
		/// by OnTextChanged.
		/// </summary>
		public string Text
		{
			get { return expandoLabel1.Text; }
			set { expandoLabel1.Text = value; }
		}
		#endregion I n t e r n a l   P r o p e r t i e s

		#region I n t e r n a l   M e t h o d s
		protected override void OnTextChanged(EventArgs e)
		{
			// Keeps CheckBox from drawing its own text over the label. Setting empty text again
			// raises no further change.
			base.Text = "";
			base.OnTextChanged(e);
		}

		protected override void OnAutoSizeChanged(EventArgs e)
		{
			// don't do anything
			this.AutoSize = false;
			base.OnAutoSizeChanged (e);
		}

		protected override void OnFontChanged(EventArgs e)
		{
			// set the font on the expando label - easy way to sync font if label not set
			expandoLabel1.Font = this.Font;
			base.OnFontChanged (e);
		}

		protected override void OnBackColorChanged(EventArgs e)
		{
			Color colour = (TaskBarTheming.IsThemed)
		        ? TaskBarTheming.GetColourFromTheme(Interop.cyriRo.UIThemeColours.Control)
                : this.BackColor;
            // set the back color on the expando label
            expandoLabel1.BackColor = colour;
			base.OnBackColorChanged (e);
		}

		protected override void OnForeColorChanged(EventArgs e)
		{
			// set the fore color on the expando label
			expandoLabel1.ForeColor = this.ForeColor;
			base.OnForeColorChanged (e);
		}

		protected override void OnSizeChanged(EventArgs e)
		{
			// guide min size
			if(this.Width < 70)
				this.Width = 70;
			// make sure size is correct for child label
			expandoLabel1.Width = this.Width - mLabelBorder;
			base.OnSizeChanged (e);
		}

		private void expandoLabel1_SizeChanged(object sender, EventArgs e)
		{
			// match the label size
			this.Height = expandoLabel1.Height + 2;
		}
		#endregion I n t e r n a l   M e t h o d s

		#region M e t h o d s   r e s p o n s i b l e   f o r   P a i n t i n g 
		protected override void OnGotFocus(EventArgs e)
		{
			this.Invalidate();
			base.OnGotFocus (e);
		}

		protected override void OnLostFocus(EventArgs e)
		{
			this.Invalidate();
			base.OnLostFocus (e);
		}

        protected override void OnRightToLeftChanged(EventArgs e)
        {
            expandoLabel1.RightToLeft = RightToLeft;
            base.OnRightToLeftChanged(e);
        }

		protected override void OnPaint(PaintEventArgs e)
		{
            base.OnPaint(e);

            if (expandoLabel1.Width > 0 && expandoLabel1.Height > 0)
            {
                // The label is not a child control, so it is rendered into a bitmap and then
                // copied onto this surface.
                using (Bitmap b = new Bitmap(expandoLabel1.Width, expandoLabel1.Height))
                {
                    // draw the text using our size of checkbox and the expando label
                    Point pt = new Point(mLabelBorder, 0);
                    if (this.RightToLeft == RightToLeft.Yes)
                    {
                        // In right-to-left layout the label is right-aligned, leaving mLabelBorder
                        // on the right for the glyph.
                        pt = new Point(this.Width - mLabelBorder - expandoLabel1.Width, 0);
                    }
                    // draw the label to the bitmap, then the bitmap to the checkbox
                    expandoLabel1.DrawToBitmap(b, expandoLabel1.ClientRectangle);
                    e.Graphics.DrawImage(b, pt);
                }
            }

			if (this.Focused == true)
			{
				ControlPaint.DrawFocusRectangle(e.Graphics, this.ClientRectangle);
			}
		}
		#endregion
	}
}

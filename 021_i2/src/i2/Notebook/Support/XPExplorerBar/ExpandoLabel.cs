using System;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;

namespace i2.Notebook.Support.XPExplorerBar
{
	/// <summary>
	/// A disabled, word-wrapping label that sizes its height to fit its text.
	/// </summary>
	public class ExpandoLabel : System.Windows.Forms.Control
	{
		private TextFormatFlags mFlags;

		public ExpandoLabel()
		{
			InitializeComponent();
			Init();
		}

		public ExpandoLabel(IContainer container)
		{ ///
			/// Required for Windows.Forms Class Composition Designer support
			///
			container.Add(this);

			InitializeComponent();
			Init();
		}

		void Init()
		{
			// Kept disabled so it takes no input. OnEnabledChanged puts false back and raises no
			// EnabledChanged.
			this.Enabled = false;
			SetTextFlags();
			this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
			this.SetStyle(ControlStyles.UserPaint, true);
			this.UpdateStyles();
			BackColor = SystemColors.Window;
			Color colour = (TaskBarTheming.IsThemed)
                ? TaskBarTheming.GetColourFromTheme(Interop.cyriRo.UIThemeColours.Control)
                : this.BackColor;
            this.BackColor = colour;
        }

        protected override void OnEnabledChanged(EventArgs e)
        {
            this.Enabled = false;
        }

		void SetHeight()
		{
			// Height follows the text wrapped at the current width, using the same flags as
			// OnPaint so the drawn text fits.
			Size s = TextRenderer.MeasureText(this.Text, this.Font, new Size(this.Width, 200), mFlags);
			this.Height = s.Height;
		}

		protected override void OnSizeChanged(EventArgs e)
		{
			// SetHeight changes Height, which re-enters this method. The second pass measures the
			// same width and height, so it settles.
			SetHeight();
			base.OnSizeChanged(e);
			this.Refresh();
		}

		protected override void OnTextChanged(EventArgs e)
		{
			SetHeight();
			base.OnTextChanged(e);
			this.Refresh();
		}

		protected override void OnPaint(PaintEventArgs pe)
		{
			 TextRenderer.DrawText(pe.Graphics, this.Text, this.Font, this.ClientRectangle, this.ForeColor, this.BackColor, mFlags);
			base.OnPaint(pe);
		}

		void SetTextFlags()
		{
			// NoPrefix shows '&' literally rather than as a mnemonic.
			mFlags = TextFormatFlags.NoClipping | TextFormatFlags.NoPrefix | TextFormatFlags.WordBreak;
			if (this.RightToLeft == RightToLeft.Yes)
			{
				mFlags |= TextFormatFlags.Right | TextFormatFlags.RightToLeft;
			}
		}

		protected override void OnRightToLeftChanged(EventArgs e)
		{
			// The flags drive both measuring and drawing, so they must be rebuilt when direction
			// changes.
			this.SetTextFlags ();
			base.OnRightToLeftChanged (e);
		}

		#region Component Designer generated code
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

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
			components = new System.ComponentModel.Container();
		}
		#endregion

	}
}

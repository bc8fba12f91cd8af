/*
 * Shows a warning form that lists certificate error messages and lets the user view the
 * certificate and answer Yes or No. The constructor builds the controls, replaces their designer
 * text with localized resource strings, stores the certificate for the view button, then adds each
 * error to the warning list. Yes and No carry DialogResult.OK and DialogResult.Cancel, so a caller
 * using ShowDialog reads the answer from the result, while the click handlers only close the form.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Security.Cryptography.X509Certificates;

namespace i2.iLink.Http.UI
{
	/// <summary>
	/// Dialog that warns the user about errors found on the server's security certificate.
	/// </summary>
	public class ServerCertificateErrorDialog : System.Windows.Forms.Form
	{
		private readonly X509Certificate _Certificate;
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.Button butYes;
		private System.Windows.Forms.Button butNo;
		private System.Windows.Forms.Label lblCertWarningTitle;
		private System.Windows.Forms.PictureBox pictureBox1;
		private System.Windows.Forms.Button butViewCertificate;
		private System.Windows.Forms.Label lblCertificateInformation;
		private System.Windows.Forms.ImageList imlCertificates;
		private CertWarningList cwlErrors;

		public ServerCertificateErrorDialog(X509Certificate certificate, IList<string> errors)
		{
			// InitializeComponent must run first, because TranslateDialog and DisplayCertError
			// write to controls that are null until it creates them.
			InitializeComponent();
			TranslateDialog();
			_Certificate = certificate;
			// The errors list is enumerated directly, so an empty list leaves the warning list
			// blank.
			DisplayCertError(errors);		
		}

		private void TranslateDialog()
		{
		  this.Text = Http.Resources.iLinkResourceManager.GetString("i2_iLink_Connection_UI_ServerCertificateErrorDialog_Caption");
			lblCertWarningTitle.Text = Http.Resources.iLinkResourceManager.GetString("i2_iLink_Connection_UI_ServerCertificateErrorDialog_lblCertWarningTitle");
			lblCertificateInformation.Text = Http.Resources.iLinkResourceManager.GetString("i2_iLink_Connection_UI_ServerCertificateErrorDialog_lblCertificateInformation");
			butYes.Text = Http.Resources.iLinkResourceManager.GetString("i2_iLink_Connection_UI_ServerCertificateErrorDialog_butYes");
			butNo.Text = Http.Resources.iLinkResourceManager.GetString("i2_iLink_Connection_UI_ServerCertificateErrorDialog_butNo");
			butViewCertificate.Text = Http.Resources.iLinkResourceManager.GetString("i2_iLink_Connection_UI_ServerCertificateErrorDialog_butViewCertificate");
		}

		/// <summary>
		/// Displays the certificate error showing the errors encountered on the current certificate.
		/// </summary>
		private void DisplayCertError(IList<String> errors)
		{
			foreach (string error in errors)
			{
				cwlErrors.AddWarning(error);
			}
		}

		/// <summary>
		/// Handles the click event for the view certificate button which shows the certificate details
		/// dialog box.
		/// </summary>
		private void butViewCertificate_Click(object sender, System.EventArgs e)
		{
			CertificateDetailsDialog dialog = new CertificateDetailsDialog();
			// Opens a separate details dialog on the certificate stored by the constructor.
			dialog.ShowDialog(_Certificate);
		}

		/// <summary>
		/// Handles the Yes button click event.
		/// </summary>
		private void butYes_Click(object sender, System.EventArgs e)
		{		
			// The button's DialogResult of OK is the answer the caller sees; Close does not change
			// it.
			Close();
		}

		/// <summary>
		/// Handles the No button's click event.
		/// </summary>
		private void butNo_Click(object sender, System.EventArgs e)
		{
			Close();
		}

		#region Windows Forms Designer Code

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if( components != null )
					components.Dispose();
			}
			// The ImageList was created with components as its container, so disposing components
			// also releases it.
			base.Dispose( disposing );
		}

		#region Windows Forms Designer generated code

		/// <summary>
		/// Any Text values set here are overwritten by TranslateDialog in the constructor.
		/// AcceptButton and CancelButton make Enter and Escape act as Yes and No.
		/// </summary>
		private void InitializeComponent() {
      this.components = new System.ComponentModel.Container();
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ServerCertificateErrorDialog));
      butYes = new System.Windows.Forms.Button();
      butNo = new System.Windows.Forms.Button();
      lblCertWarningTitle = new System.Windows.Forms.Label();
      pictureBox1 = new System.Windows.Forms.PictureBox();
      butViewCertificate = new System.Windows.Forms.Button();
      lblCertificateInformation = new System.Windows.Forms.Label();
      this.imlCertificates = new System.Windows.Forms.ImageList(this.components);
      cwlErrors = new i2.iLink.Http.UI.CertWarningList();
      ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
      this.SuspendLayout();
      // 
      // butYes
      // 
      this.butYes.DialogResult = System.Windows.Forms.DialogResult.OK;
      this.butYes.Location = new System.Drawing.Point(184, 231);
      this.butYes.Name = "butYes";
      this.butYes.Size = new System.Drawing.Size(88, 23);
      this.butYes.TabIndex = 1;
      this.butYes.Text = "Yes";
      this.butYes.UseVisualStyleBackColor = true;
      this.butYes.Click += new System.EventHandler(this.butYes_Click);
      // 
      // butNo
      // 
      this.butNo.DialogResult = System.Windows.Forms.DialogResult.Cancel;
      this.butNo.Location = new System.Drawing.Point(278, 231);
      this.butNo.Name = "butNo";
      this.butNo.Size = new System.Drawing.Size(88, 23);
      this.butNo.TabIndex = 2;
      this.butNo.Text = "No";
      this.butNo.UseVisualStyleBackColor = true;
      this.butNo.Click += new System.EventHandler(this.butNo_Click);
      // 
      // lblCertWarningTitle
      // 
      this.lblCertWarningTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
      this.lblCertWarningTitle.Location = new System.Drawing.Point(57, 17);
      this.lblCertWarningTitle.Name = "lblCertWarningTitle";
      this.lblCertWarningTitle.Size = new System.Drawing.Size(428, 35);
      this.lblCertWarningTitle.TabIndex = 3;
      this.lblCertWarningTitle.Text = "There is a problem with this website\'s security certificate.";
      // 
      // pictureBox1
      // 
      this.pictureBox1.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox1.Image")));
      this.pictureBox1.Location = new System.Drawing.Point(13, 9);
      this.pictureBox1.Name = "pictureBox1";
      this.pictureBox1.Size = new System.Drawing.Size(39, 51);
      this.pictureBox1.TabIndex = 4;
      this.pictureBox1.TabStop = false;
      // 
      // butViewCertificate
      // 
      this.butViewCertificate.Location = new System.Drawing.Point(372, 231);
      this.butViewCertificate.Name = "butViewCertificate";
      this.butViewCertificate.Size = new System.Drawing.Size(113, 23);
      this.butViewCertificate.TabIndex = 5;
      this.butViewCertificate.Text = "View Certificate";
      this.butViewCertificate.UseVisualStyleBackColor = true;
      this.butViewCertificate.Click += new System.EventHandler(this.butViewCertificate_Click);
      // 
      // lblCertificateInformation
      // 
      this.lblCertificateInformation.Location = new System.Drawing.Point(60, 184);
      this.lblCertificateInformation.Name = "lblCertificateInformation";
      this.lblCertificateInformation.Size = new System.Drawing.Size(425, 44);
      this.lblCertificateInformation.TabIndex = 6;
      this.lblCertificateInformation.Text = "Security certificate problems may indicate an attempt to fool you or intercept an" +
          "y data you send to the server. Do you wish to proceed? ";
      // 
      // imlCertificates
      // 
      this.imlCertificates.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imlCertificates.ImageStream")));
      this.imlCertificates.TransparentColor = System.Drawing.Color.Transparent;
      this.imlCertificates.Images.SetKeyName(0, "WARNING");
      // 
      // cwlErrors
      // 
      this.cwlErrors.Location = new System.Drawing.Point(60, 53);
      this.cwlErrors.Name = "cwlErrors";
      this.cwlErrors.Size = new System.Drawing.Size(425, 128);
      this.cwlErrors.TabIndex = 8;
      // 
      // ServerCertificateErrorDialog
      // 
      this.AcceptButton = this.butYes;
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.CancelButton = this.butNo;
      this.ClientSize = new System.Drawing.Size(497, 266);
      this.Controls.Add(this.cwlErrors);
      this.Controls.Add(this.lblCertificateInformation);
      this.Controls.Add(this.butViewCertificate);
      this.Controls.Add(this.pictureBox1);
      this.Controls.Add(this.lblCertWarningTitle);
      this.Controls.Add(this.butNo);
      this.Controls.Add(this.butYes);
      this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
      this.Name = "ServerCertificateErrorDialog";
      this.ShowInTaskbar = false;
      this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
      this.Text = "Certificate Warning";
      this.TopMost = true;
      ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
      this.ResumeLayout(false);

    }
		#endregion

		#endregion
	}
}

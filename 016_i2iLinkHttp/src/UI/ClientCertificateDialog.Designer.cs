namespace i2.iLink.Http.UI
{
  partial class ClientCertificateDialog
  {
    /// <summary>
    /// Required designer variable.
    /// </summary>
    private System.ComponentModel.IContainer components = null;

    private System.Windows.Forms.GroupBox grpIdentification;
    private System.Windows.Forms.Button butViewCertificate;
    private System.Windows.Forms.Label lblInformation;
    private System.Windows.Forms.PictureBox pictureBox1;
    private System.Windows.Forms.Button butOK;
    private System.Windows.Forms.Button butCancel;
    private System.Windows.Forms.ListView lvwCertificates;
    private System.Windows.Forms.ColumnHeader colName;
    private System.Windows.Forms.ColumnHeader colIssuer;

    /// <summary>
    /// Clean up any resources being used.
    /// </summary>
    /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    protected override void Dispose(bool disposing)
    {
      if (disposing && (components != null))
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    #region Windows Form Designer generated code

    /// <summary>
    /// Required method for Designer support - do not modify
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ClientCertificateDialog));
        this.grpIdentification = new System.Windows.Forms.GroupBox();
        this.lvwCertificates = new System.Windows.Forms.ListView();
        this.colName = new System.Windows.Forms.ColumnHeader();
        this.colIssuer = new System.Windows.Forms.ColumnHeader();
        this.butViewCertificate = new System.Windows.Forms.Button();
        this.lblInformation = new System.Windows.Forms.Label();
        this.pictureBox1 = new System.Windows.Forms.PictureBox();
        this.butOK = new System.Windows.Forms.Button();
        this.butCancel = new System.Windows.Forms.Button();
        this.grpIdentification.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
        this.SuspendLayout();
        // 
        // grpIdentification
        // 
        this.grpIdentification.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                    | System.Windows.Forms.AnchorStyles.Left)
                    | System.Windows.Forms.AnchorStyles.Right)));
        this.grpIdentification.Controls.Add(this.lvwCertificates);
        this.grpIdentification.Controls.Add(this.butViewCertificate);
        this.grpIdentification.Controls.Add(this.lblInformation);
        this.grpIdentification.Controls.Add(this.pictureBox1);
        this.grpIdentification.Location = new System.Drawing.Point(12, 12);
        this.grpIdentification.Name = "grpIdentification";
        this.grpIdentification.Size = new System.Drawing.Size(345, 261);
        this.grpIdentification.TabIndex = 0;
        this.grpIdentification.TabStop = false;
        this.grpIdentification.Text = "Identification";
        // 
        // lvwCertificates
        // 
        this.lvwCertificates.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                    | System.Windows.Forms.AnchorStyles.Left)
                    | System.Windows.Forms.AnchorStyles.Right)));
        this.lvwCertificates.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.colName,
            this.colIssuer});
        this.lvwCertificates.FullRowSelect = true;
        this.lvwCertificates.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
        this.lvwCertificates.HideSelection = false;
        this.lvwCertificates.Items.AddRange(new System.Windows.Forms.ListViewItem[] {
            new System.Windows.Forms.ListViewItem(""),
            new System.Windows.Forms.ListViewItem(""),
            new System.Windows.Forms.ListViewItem("")});
        this.lvwCertificates.Location = new System.Drawing.Point(44, 64);
        this.lvwCertificates.MultiSelect = false;
        this.lvwCertificates.Name = "lvwCertificates";
        this.lvwCertificates.Size = new System.Drawing.Size(295, 162);
        this.lvwCertificates.TabIndex = 7;
        this.lvwCertificates.UseCompatibleStateImageBehavior = false;
        this.lvwCertificates.View = System.Windows.Forms.View.Details;
        this.lvwCertificates.SelectedIndexChanged += new System.EventHandler(this.lvwCertificates_SelectedIndexChanged);
        // 
        // colName
        // 
        this.colName.Text = "Name";
        this.colName.Width = 145;
        // 
        // colIssuer
        // 
        this.colIssuer.Text = "Issuer";
        this.colIssuer.Width = 145;
        // 
        // butViewCertificate
        // 
        this.butViewCertificate.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
        this.butViewCertificate.Location = new System.Drawing.Point(227, 232);
        this.butViewCertificate.Name = "butViewCertificate";
        this.butViewCertificate.Size = new System.Drawing.Size(113, 23);
        this.butViewCertificate.TabIndex = 4;
        this.butViewCertificate.Text = "View Certificate";
        this.butViewCertificate.UseVisualStyleBackColor = true;
        this.butViewCertificate.Click += new System.EventHandler(this.butViewCertificate_Click);
        // 
        // lblInformation
        // 
        this.lblInformation.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                    | System.Windows.Forms.AnchorStyles.Right)));
        this.lblInformation.Location = new System.Drawing.Point(41, 19);
        this.lblInformation.Name = "lblInformation";
        this.lblInformation.Size = new System.Drawing.Size(298, 42);
        this.lblInformation.TabIndex = 1;
        this.lblInformation.Text = "The website you want to view requests identification. Please choose a certificate" +
            ".";
        // 
        // pictureBox1
        // 
        this.pictureBox1.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox1.Image")));
        this.pictureBox1.Location = new System.Drawing.Point(6, 19);
        this.pictureBox1.Name = "pictureBox1";
        this.pictureBox1.Size = new System.Drawing.Size(29, 26);
        this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
        this.pictureBox1.TabIndex = 0;
        this.pictureBox1.TabStop = false;
        // 
        // butOK
        // 
        this.butOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
        this.butOK.DialogResult = System.Windows.Forms.DialogResult.OK;
        this.butOK.Location = new System.Drawing.Point(201, 279);
        this.butOK.Name = "butOK";
        this.butOK.Size = new System.Drawing.Size(75, 23);
        this.butOK.TabIndex = 5;
        this.butOK.Text = "OK";
        this.butOK.UseVisualStyleBackColor = true;
        // 
        // butCancel
        // 
        this.butCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
        this.butCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
        this.butCancel.Location = new System.Drawing.Point(282, 279);
        this.butCancel.Name = "butCancel";
        this.butCancel.Size = new System.Drawing.Size(75, 23);
        this.butCancel.TabIndex = 6;
        this.butCancel.Text = "Cancel";
        this.butCancel.UseVisualStyleBackColor = true;
        // 
        // ClientCertificateDialog
        // 
        this.AcceptButton = this.butOK;
        this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.CancelButton = this.butCancel;
        this.ClientSize = new System.Drawing.Size(369, 314);
        this.Controls.Add(this.butOK);
        this.Controls.Add(this.butCancel);
        this.Controls.Add(this.grpIdentification);
        this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
        this.MaximizeBox = false;
        this.MinimizeBox = false;
        this.Name = "ClientCertificateDialog";
        this.ShowInTaskbar = false;
        this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
        this.Text = "Choose a digital certificate";
        this.TopMost = true;
        this.grpIdentification.ResumeLayout(false);
        ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
        this.ResumeLayout(false);

    }

    #endregion
  }
}

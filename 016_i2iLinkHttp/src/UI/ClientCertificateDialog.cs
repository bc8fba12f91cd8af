/*
 * Shows a dialog listing client certificates by name and issuer so the user can pick one. The
 * constructor first builds the controls, then replaces their text with localized strings, fills
 * the list, and finally sets which controls are enabled. This order matters: the controls must
 * exist before they are filled, and the list must be filled before the enabled state is worked
 * out. After the dialog closes, SelectedCertificate reads the certificate back from the selected
 * row's Tag, or returns null.
 */
using System;
using System.Data;
using System.Security.Cryptography.X509Certificates;

namespace i2.iLink.Http.UI
{
  /// <summary>
  /// Summary description for ClientCertificateDialog.
  /// </summary>
  public partial class ClientCertificateDialog : System.Windows.Forms.Form
  {
    #region Private
    private readonly X509CertificateCollection _Certs;
    #endregion

    #region Constructor
    public ClientCertificateDialog(X509CertificateCollection certificates)
    {
      InitializeComponent();
      _Certs = certificates;
      TranslateDialog();
      DisplayCertificates();
      SetAccess();
    }
    #endregion

    #region Display
    private void TranslateDialog()
    {
      Text = Resources.iLinkResourceManager.GetString("i2_iLink_Connection_UI_ClientCertificateDialog_Caption");
      lblInformation.Text = Resources.iLinkResourceManager.GetString("i2_iLink_Connection_UI_ClientCertificateDialog_lblInformation");
      grpIdentification.Text = Resources.iLinkResourceManager.GetString("i2_iLink_Connection_UI_ClientCertificateDialog_grpIdentification");
      butViewCertificate.Text = Resources.iLinkResourceManager.GetString("i2_iLink_Connection_UI_ClientCertificateDialog_butViewCertificate");
      butOK.Text = Resources.iLinkResourceManager.GetString("i2_iLink_Connection_UI_ClientCertificateDialog_butOK");
      butCancel.Text = Resources.iLinkResourceManager.GetString("i2_iLink_Connection_UI_ClientCertificateDialog_butCancel");
      colName.Text = Resources.iLinkResourceManager.GetString("i2_iLink_Connection_UI_ClientCertificateDialog_colName");
      colIssuer.Text = Resources.iLinkResourceManager.GetString("i2_iLink_Connection_UI_ClientCertificateDialog_colIssuer");
    }
    #endregion

    #region Display Certificate
    /// <summary>
    /// Clears the three empty placeholder rows added in InitializeComponent, then adds one row per
    /// certificate, storing the certificate itself in Tag. Only the first row added is preselected,
    /// so the first certificate is returned if the user just presses OK. An empty collection leaves
    /// the list empty.
    /// </summary>
    private void DisplayCertificates()
    {
      lvwCertificates.Items.Clear();
      foreach (X509Certificate certificate in _Certs)
      {
        X509CertificateFormater formater = new X509CertificateFormater(certificate);
        System.Windows.Forms.ListViewItem lvwItem = new System.Windows.Forms.ListViewItem(formater.CertificateDisplayName);
        lvwItem.SubItems.Add(formater.CertificateDisplayIssuer);
        lvwItem.Tag = certificate;
        if (lvwCertificates.Items.Count == 0)
        {
          lvwItem.Selected = true;
        }
        lvwCertificates.Items.Add(lvwItem);
      }
    }
    #endregion

    #region Selected
    public X509Certificate SelectedCertificate
    {
      get
      {
        if (lvwCertificates.SelectedItems.Count <= 0)
        {
          return null;
        }

        return lvwCertificates.SelectedItems[0].Tag as X509Certificate;
      }
    }
    private void lvwCertificates_SelectedIndexChanged(object sender, System.EventArgs e)
    {
      SetAccess();
    }
    #endregion

    #region SetAccess
    /// <summary>
    /// With no rows, the list is disabled. View Certificate is enabled only while exactly one row
    /// is selected, and this check runs again on each selection change.
    /// </summary>
    private void SetAccess()
    {
      lvwCertificates.Enabled = (lvwCertificates.Items.Count > 0);
      butViewCertificate.Enabled = (lvwCertificates.SelectedItems.Count == 1);
    }
    #endregion

    #region view certificate clicked
    private void butViewCertificate_Click(object sender, System.EventArgs e)
    {
      X509Certificate cert = SelectedCertificate;
      if (cert != null)
      {
        CertificateDetailsDialog dlg = new CertificateDetailsDialog();
        dlg.ShowDialog(cert);
      }
    }
    #endregion
  }
}

/*
 * A fixed-layout form with a read-only, unwrapped text box; ShowDialog(certificate) fills the box
 * with the certificate's text dump, then shows the form modally.
 */
using System.Drawing;
using System.Security.Cryptography.X509Certificates;
using System.Windows.Forms;

namespace i2.iLink.Http.UI
{
  /// <summary>
  /// Shows the details of a certificate (subject, issuer, serial number, validity, thumbprint) as
  /// read-only text.
  /// </summary>
  internal class CertificateDetailsDialog : Form
  {
    private readonly TextBox txtDetails = new TextBox();
    private readonly Button butOK = new Button();

    internal CertificateDetailsDialog()
    {
      Text = Resources.iLinkResourceManager.GetString("X509CertificateDialogTitle");
      ClientSize = new Size(460, 360);
      FormBorderStyle = FormBorderStyle.SizableToolWindow;
      ShowInTaskbar = false;
      StartPosition = FormStartPosition.CenterParent;

      txtDetails.Multiline = true;
      txtDetails.ReadOnly = true;
      txtDetails.ScrollBars = ScrollBars.Both;
      txtDetails.WordWrap = false;
      // On the 460x360 client area this leaves an 8-pixel margin; the anchors let the box grow
      // with the window.
      txtDetails.SetBounds(8, 8, 444, 312);
      txtDetails.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;

      butOK.Text = "OK";
      butOK.DialogResult = DialogResult.OK;
      butOK.SetBounds(377, 328, 75, 23);
      butOK.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;

      Controls.Add(txtDetails);
      Controls.Add(butOK);
      AcceptButton = butOK;
      // The one button handles both Enter and Escape, so either closes the dialog with OK.
      CancelButton = butOK;
      ActiveControl = butOK;
    }

    internal DialogResult ShowDialog(X509Certificate certificate)
    {
      // ToString(true) gives the verbose dump; dropping carriage returns before splitting on
      // newlines leaves no trailing carriage return on any line.
      txtDetails.Lines = new X509Certificate2(certificate).ToString(true).Replace("\r", string.Empty).Split('\n');
      return ShowDialog();
    }
  }
}

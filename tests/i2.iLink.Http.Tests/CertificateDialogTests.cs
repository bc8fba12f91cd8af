/*
 * Checks that the client certificate dialog lists each certificate by subject and issuer,
 * preselects the first, and returns the one the user picks. The choice is made from the Shown
 * handler, which runs inside ShowDialog's modal loop, so no second thread is needed.
 */
using System.Linq;
using System.Security.Cryptography.X509Certificates;
using System.Windows.Forms;
using i2.iLink.Http.UI;
using Xunit;

namespace i2.iLink.Http.Tests
{
  public class CertificateDialogTests
  {
    [Theory]
    [InlineData(0)]
    [InlineData(1)]
    public void ClientCertificateDialog_ListsTheCertificatesAndReturnsTheChosenOne(int chosen)
    {
      X509Certificate2[] certificates = { TestServer.CreateCertificate("Analyst One", "Team CA"), TestServer.CreateCertificate("Analyst Two", "Other CA") };
      using (ClientCertificateDialog dialog = new ClientCertificateDialog(new X509CertificateCollection(certificates)))
      {
        ListView list = (ListView)dialog.Controls.Find("lvwCertificates", true)[0];
        string[] rows = null;
        int preselected = -1;
        dialog.Shown += delegate
        {
          // Each row is read as the first column plus the second subitem, which hold the subject
          // and issuer names given to CreateCertificate.
          rows = list.Items.Cast<ListViewItem>().Select(i => i.Text + "/" + i.SubItems[1].Text).ToArray();
          preselected = list.SelectedIndices[0];
          list.Items[chosen].Selected = true;
          // Clicking the accept button ends ShowDialog with OK.
          dialog.AcceptButton.PerformClick();
        };

        Assert.Equal(DialogResult.OK, dialog.ShowDialog());
        Assert.Equal(new[] { "Analyst One/Team CA", "Analyst Two/Other CA" }, rows);
        Assert.Equal(0, preselected);
        // The dialog returns the same instance from the collection, not a copy.
        Assert.Same(certificates[chosen], dialog.SelectedCertificate);
      }
    }
  }
}

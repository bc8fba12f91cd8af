using System.Security.Cryptography.X509Certificates;

namespace i2.iLink.Http.UI
{
  /// <summary>
  /// Gives the short names under which a certificate is listed: the simple name (the common name,
  /// or the first other name part when there is none) of its subject and of its issuer.
  /// </summary>
  internal class X509CertificateFormater
  {
    private readonly X509Certificate2 _Certificate;

    internal X509CertificateFormater(X509Certificate certificate)
    {
      _Certificate = new X509Certificate2(certificate);
    }

    internal string CertificateDisplayName
    {
      get { return _Certificate.GetNameInfo(X509NameType.SimpleName, false); }
    }

    internal string CertificateDisplayIssuer
    {
      get { return _Certificate.GetNameInfo(X509NameType.SimpleName, true); }
    }
  }
}

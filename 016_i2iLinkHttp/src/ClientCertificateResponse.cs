using System.Security.Cryptography.X509Certificates;

namespace i2.iLink.Http
{
  /// <summary>
  /// What GetCertificate found when the server asked for a client certificate: the result, the
  /// certificate the user chose (Retry only) and a message for the user (empty unless there is
  /// something to tell).
  /// </summary>
  internal class ClientCertificateResponse
  {
    private readonly ClientCertificateResult _Result;
    private readonly X509Certificate _Certificate;
    private readonly string _Message;

    internal ClientCertificateResponse(ClientCertificateResult result, X509Certificate certificate, string message)
    {
      _Result = result;
      _Certificate = certificate;
      _Message = message;
    }

    internal ClientCertificateResult Result
    {
      get { return _Result; }
    }

    internal X509Certificate Certificate
    {
      get { return _Certificate; }
    }

    internal string Message
    {
      get { return _Message; }
    }
  }
}

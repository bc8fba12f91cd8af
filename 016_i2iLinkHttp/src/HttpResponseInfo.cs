/*
 * Holds the outcome of an HTTP request: the document text, a numeric status code, cookies and
 * certificate settings. Its constructors chain back toward the parameterless one, each adding one
 * value. Every property stays writable after construction.
 */
using System.Collections;
using System.Runtime.InteropServices;
using System.Security.Cryptography.X509Certificates;


namespace i2.iLink.Http
{
  /// <summary>
  /// Summary description for UrlDownloaderResponse.
  /// </summary>
  [ComVisible(true)]
  public class HttpResponseInfo : IHttpResponseInfo
  {
    public HttpResponseInfo()
    {}
    /// <summary>
    /// A null message is stored as null, replacing the empty default.
    /// </summary>
    public HttpResponseInfo(string message):this()
    {
      _Message = message;
    }
    public HttpResponseInfo(string message, IEnumerable cookies)
      : this(message)
    {
      _Cookies = cookies;
    }
    public HttpResponseInfo(string message, int statusCode, IEnumerable cookies):this(message, cookies)
    {
      _StatusCode = statusCode;
    }
    public HttpResponseInfo(string message, int statusCode)
      : this(message)
    {
      _StatusCode = statusCode;
    }

    #region The web document
    private string _Message = string.Empty;

    public string Message
    {
      get { return _Message; }
      set { _Message = value; }
    }
    #endregion

    #region The server status code
    /// <summary>
    /// Stays zero when no constructor supplies a code. This is the case with the message-only
    /// constructor that HttpDownloader.Download uses to return errors.
    /// </summary>
    private int _StatusCode = 0;

    public int StatusCode
    {
      get { return _StatusCode; }
      set { _StatusCode = value; }
    }
    #endregion

    #region The web cookies
    /// <summary>
    /// Null unless a cookie-taking constructor or the setter supplies a collection.
    /// </summary>
    private IEnumerable _Cookies;

    public IEnumerable Cookies
    {
      get { return _Cookies; }
      set { _Cookies = value; }
    }
    #endregion

    #region ISecureChannel Members

    private bool _IsIngoringServerCertificateWarnings;
    private X509Certificate _ClientCertificate;
    public bool IsIngoringServerCertificateWarnings
    {
      get { return _IsIngoringServerCertificateWarnings; }
      set { _IsIngoringServerCertificateWarnings = value; }
    }

    public X509Certificate ClientCertificate
    {
      get { return _ClientCertificate; }
      set { _ClientCertificate = value; }
    }
    #endregion
  }
}

/*
 * Holds the settings for one HTTP request as plain properties whose setters store values without
 * checks; nothing here sends the request. The constructor is internal, so code outside the
 * assembly gets an instance from HttpDownloader.CreateRequestInfo and fills it in before passing
 * it to Download or DownloadAsync.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;
using System.Security.Cryptography.X509Certificates;
using Resources = i2.iLink.Http.Resources;

namespace i2.iLink.Http
{
  /// <summary>
  /// This class represents a UrlDownloaderService request.
  /// </summary>
  [ComVisible(true)]

  public class HttpRequestInfo : IHttpRequestInfo
  {
    /// <summary>
    /// Internal, so instances are created only inside this assembly. Every string setting starts as
    /// an empty string rather than null.
    /// </summary>
    internal HttpRequestInfo()
    {}
    #region The Request URL
    private string _URL = string.Empty;
    public string URL
    {
      get { return _URL; }
      set
      {
       _URL = value;
      }
    }
    #endregion

    #region The Request Post Data
    private string _PostData = string.Empty;
    public string PostData
    {
      get { return _PostData; }
      set { _PostData = value; }
    }
    #endregion

    #region The credentials used to authenticate a request
    private string _Username = string.Empty;
    public string Username
    {
      get { return _Username;}
      set
      {
       _Username = value;
      }
    }

    private string _Password = string.Empty;
    public string Password
    {
      get { return _Password;}
      set
      {
       _Password = value;
      }
    }
    #endregion

    #region A collection of that contains HTTP cookies.
    /// <summary>
    /// Left null until set, so a request with no cookies assigned reports null rather than an empty
    /// collection.
    /// </summary>
    private IEnumerable _Cookies;
    public IEnumerable Cookies
    {
      get { return _Cookies; }
      set { _Cookies = value; }
    }
    #endregion

    #region Whether to proxy the request to a proxy server
    private bool _UseProxy = false;
    public bool UseProxy
    {
      get { return _UseProxy; }
      set { _UseProxy = value; }
    }
    #endregion

    #region The port number on the proxy server
    /// <summary>
    /// Default port used when the caller sets none. No range check is made, so any int, including
    /// zero or a negative number, is stored as given.
    /// </summary>
    private int _ProxyPort = 43;
    public int ProxyPort
    {
      get { return _ProxyPort;}
      set { _ProxyPort = value; }
    }
    #endregion

    #region The address of the proxy server
    private string _ProxyAddress = string.Empty;
    public string ProxyAddress
    {
      get { return _ProxyAddress; }
      set { _ProxyAddress = value; }
    }
    #endregion

    #region UseProxyAuthentication
    private bool _UseProxyAuthentication = false;
    public bool UseProxyAuthentication
    {
      get { return _UseProxyAuthentication; }
      set { _UseProxyAuthentication = value; }
    }
    #endregion

    #region ProxyUsername
    private string _ProxyUsername = string.Empty;
    public string ProxyUsername
    {
      get { return _ProxyUsername; }
      set { _ProxyUsername = value; }
    }
    #endregion

    #region ProxyPassword
    private string _ProxyPassword = string.Empty;
    public string ProxyPassword
    {
      get { return _ProxyPassword; }
      set { _ProxyPassword = value; }
    }
    #endregion

    #region The length of time before the request times out
    /// <summary>
    /// Defaults to 120. The number is stored as given, with no unit conversion or range check.
    /// </summary>
    private int _Timeout = 120;
    public int Timeout
    {
      get { return _Timeout;}
      set { _Timeout = value; }
    }
    #endregion

    #region TheRequestType
    /// <summary>
    /// Not initialised, so it holds the enum's zero value until a type is assigned.
    /// </summary>
    private RequestType _RequestType;

    public RequestType Type
    {
      get { return _RequestType; }
      set { _RequestType = value; }
    }
    #endregion

    #region Certificate
    /// <summary>
    /// Null until a client certificate is assigned.
    /// </summary>
    private X509Certificate _Certificate;

    public X509Certificate Certificate
    {
      get { return _Certificate; }
      set { _Certificate = value; }
    }
    #endregion

    #region ISecureChannel Members

    /// <summary>
    /// Off by default, so a request has to opt in to ignoring server certificate warnings.
    /// </summary>
    private bool _IsIngoringServerCertificateWarnings = false;

    public bool IsIngoringServerCertificateWarnings
    {
      get { return _IsIngoringServerCertificateWarnings; }
      set { _IsIngoringServerCertificateWarnings = value; }
    }

    #endregion
  }
}

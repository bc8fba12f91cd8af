using System;
using System.IO;
using System.Net;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using i2.iLink.Http.Events;
using i2.iLink.Http.Resources;
using i2.iLink.Http.UI;

namespace i2.iLink.Http
{
  /// <summary>
  /// Executes one request with HttpWebRequest. The subclasses give the HTTP method and may write a
  /// request body. The client certificate and the answer to a server certificate warning are kept
  /// for the whole command and handed back on the response.
  /// </summary>
  internal abstract class HttpCommand : IHttpCommand
  {
    #region Private
    private readonly IHttpRequestInfo _RequestInfo;
    private X509Certificate _ClientCertificate;
    private bool _IsIgnoringServerCertificateWarnings;
    private bool _IsServerCertificateRejected;
    private ClientCertificateResponse _CertificateResponse;
    private HttpWebRequest _Request;
    private volatile bool _IsExecuting;
    private volatile bool _IsCancelled;
    #endregion

    #region Constructor
    protected HttpCommand(IHttpRequestInfo requestInfo)
    {
      _RequestInfo = requestInfo;
      _ClientCertificate = requestInfo.Certificate;
      _IsIgnoringServerCertificateWarnings = requestInfo.IsIngoringServerCertificateWarnings;
    }

    protected IHttpRequestInfo RequestInfo
    {
      get { return _RequestInfo; }
    }

    protected abstract string Method { get; }

    /// <summary>
    /// Writes the request body; requests without one write nothing.
    /// </summary>
    protected virtual void WriteContent(HttpWebRequest request)
    {}
    #endregion

    #region IHttpCommand
    public event ExecuteAsyncCompleteDelegate ExecuteAsyncComplete;

    public event ExecuteAsyncErrorDelegate ExecuteAsyncError;

    public bool IsExecuting
    {
      get { return _IsExecuting; }
    }

    public IHttpResponseInfo Execute()
    {
      _IsExecuting = true;
      try
      {
        return Download();
      }
      catch (WebException exception)
      {
        // HttpDownloader.Download keeps only the message of an exception that has no response,
        // so a certificate message travels that way.
        if (_CertificateResponse == null || _CertificateResponse.Message.Length == 0)
        {
          throw;
        }
        throw new WebException(_CertificateResponse.Message, exception);
      }
      finally
      {
        _IsExecuting = false;
      }
    }

    /// <summary>
    /// Runs the download on a background thread. The events are raised on that thread, after
    /// IsExecuting has become false.
    /// </summary>
    public void ExecuteAsync()
    {
      _IsExecuting = true;
      Thread thread = new Thread(ExecuteThread);
      thread.IsBackground = true;
      thread.Start();
    }

    public void Cancel()
    {
      _IsCancelled = true;
      HttpWebRequest request = _Request;
      if (request != null)
      {
        request.Abort();
      }
    }
    #endregion

    #region Download
    private void ExecuteThread()
    {
      DownloadCompleteEventArgs completeArgs = null;
      DownloadErrorEventArgs errorArgs = null;
      try
      {
        completeArgs = new DownloadCompleteEventArgs(Download());
      }
      catch (WebException exception)
      {
        errorArgs = new DownloadErrorEventArgs((HttpWebResponse)exception.Response, exception, _CertificateResponse);
      }
      catch (Exception exception)
      {
        // Nobody can catch on this thread, so every failure is reported.
        errorArgs = new DownloadErrorEventArgs(0, exception.Message);
      }
      _IsExecuting = false;

      if (completeArgs != null)
      {
        if (ExecuteAsyncComplete != null)
        {
          ExecuteAsyncComplete(this, completeArgs);
        }
      }
      else if (ExecuteAsyncError != null)
      {
        ExecuteAsyncError(this, errorArgs);
      }
    }

    /// <summary>
    /// Sends the request and reads the response. When the server asks for a client certificate
    /// and none was given, the user may choose one and the request is sent again with it.
    /// </summary>
    private IHttpResponseInfo Download()
    {
      while (true)
      {
        try
        {
          HttpWebRequest request = CreateRequest();
          WriteContent(request);
          using (HttpWebResponse response = (HttpWebResponse)request.GetResponse())
          {
            HttpResponseInfo responseInfo = new HttpResponseInfo(ReadMessage(response), (int)response.StatusCode, response.Cookies);
            responseInfo.ClientCertificate = _ClientCertificate;
            responseInfo.IsIngoringServerCertificateWarnings = _IsIgnoringServerCertificateWarnings;
            return responseInfo;
          }
        }
        catch (WebException exception)
        {
          if (!IsClientCertificateRequested(exception))
          {
            throw;
          }
          _CertificateResponse = GetCertificate();
          if (_CertificateResponse.Result != ClientCertificateResult.Retry)
          {
            throw;
          }
          if (exception.Response != null)
          {
            exception.Response.Close();
          }
          _ClientCertificate = _CertificateResponse.Certificate;
        }
      }
    }

    private HttpWebRequest CreateRequest()
    {
      HttpWebRequest request = (HttpWebRequest)WebRequest.Create(_RequestInfo.URL);
      request.Method = Method;
      // Timeout is given in seconds, for the connection and response as well as for reading.
      request.Timeout = _RequestInfo.Timeout * 1000;
      request.ReadWriteTimeout = request.Timeout;
      request.Proxy = CreateProxy();
      if (!string.IsNullOrEmpty(_RequestInfo.Username))
      {
        request.Credentials = new NetworkCredential(_RequestInfo.Username, _RequestInfo.Password);
      }
      // A container is always set, so that the response's cookies are read.
      request.CookieContainer = new CookieContainer();
      if (_RequestInfo.Cookies != null)
      {
        foreach (Cookie cookie in _RequestInfo.Cookies)
        {
          request.CookieContainer.Add(request.RequestUri, cookie);
        }
      }
      if (_ClientCertificate != null)
      {
        request.ClientCertificates.Add(_ClientCertificate);
      }
      request.ServerCertificateValidationCallback = ValidateServerCertificate;

      _Request = request;
      if (_IsCancelled)
      {
        request.Abort();
      }
      return request;
    }

    /// <summary>
    /// Without UseProxy the request goes direct, not through the system's default proxy. An
    /// empty proxy address throws UriFormatException.
    /// </summary>
    private IWebProxy CreateProxy()
    {
      if (!_RequestInfo.UseProxy)
      {
        return null;
      }
      WebProxy proxy = new WebProxy(_RequestInfo.ProxyAddress, _RequestInfo.ProxyPort);
      if (_RequestInfo.UseProxyAuthentication)
      {
        proxy.Credentials = new NetworkCredential(_RequestInfo.ProxyUsername, _RequestInfo.ProxyPassword);
      }
      return proxy;
    }

    /// <summary>
    /// The body is read as UTF-8, as DownloadErrorEventArgs reads error bodies.
    /// </summary>
    private static string ReadMessage(HttpWebResponse response)
    {
      using (StreamReader reader = new StreamReader(response.GetResponseStream(), Encoding.UTF8))
      {
        return reader.ReadToEnd();
      }
    }
    #endregion

    #region Server certificate
    /// <summary>
    /// A certificate with errors is accepted when the request ignores warnings or when the user
    /// answers Yes to the warning dialog; after a Yes the command asks no more.
    /// </summary>
    private bool ValidateServerCertificate(object sender, X509Certificate certificate, X509Chain chain, SslPolicyErrors errors)
    {
      if (errors == SslPolicyErrors.None || _IsIgnoringServerCertificateWarnings)
      {
        return true;
      }
      if ((errors & SslPolicyErrors.RemoteCertificateChainErrors) == SslPolicyErrors.RemoteCertificateChainErrors)
      {
        // Mono's TLS layer hands over a chain without element statuses; a chain built here has them.
        chain = new X509Chain();
        chain.Build(new X509Certificate2(certificate));
      }
      using (ServerCertificateErrorDialog dialog = new ServerCertificateErrorDialog(certificate, new SslPolicyErrorFormatter(errors, chain).Messages))
      {
        _IsIgnoringServerCertificateWarnings = dialog.ShowDialog() == DialogResult.OK;
      }
      _IsServerCertificateRejected = !_IsIgnoringServerCertificateWarnings;
      return _IsIgnoringServerCertificateWarnings;
    }
    #endregion

    #region Client certificate
    /// <summary>
    /// A server that requires a client certificate either ends the TLS handshake or answers 403
    /// Forbidden. Only an HTTPS request sent without a certificate asks the user for one.
    /// </summary>
    private bool IsClientCertificateRequested(WebException exception)
    {
      if (_ClientCertificate != null || _IsServerCertificateRejected || _IsCancelled || _Request == null
        || _Request.RequestUri.Scheme != Uri.UriSchemeHttps)
      {
        return false;
      }
      HttpWebResponse response = exception.Response as HttpWebResponse;
      return exception.Status == WebExceptionStatus.SecureChannelFailure
        || (response != null && response.StatusCode == HttpStatusCode.Forbidden);
    }

    /// <summary>
    /// Lets the user choose one of the time-valid certificates of the current user's personal
    /// store.
    /// </summary>
    private static ClientCertificateResponse GetCertificate()
    {
      X509Store store = new X509Store(StoreName.My, StoreLocation.CurrentUser);
      store.Open(OpenFlags.ReadOnly);
      X509Certificate2Collection certificates = store.Certificates.Find(X509FindType.FindByTimeValid, DateTime.Now, false);
      store.Close();
      if (certificates.Count == 0)
      {
        return new ClientCertificateResponse(ClientCertificateResult.NoCertificate, null,
          iLinkResourceManager.GetString("i2_iLink_Connection_NoCertificate"));
      }
      using (ClientCertificateDialog dialog = new ClientCertificateDialog(certificates))
      {
        if (dialog.ShowDialog() == DialogResult.OK && dialog.SelectedCertificate != null)
        {
          return new ClientCertificateResponse(ClientCertificateResult.Retry, dialog.SelectedCertificate, string.Empty);
        }
      }
      return new ClientCertificateResponse(ClientCertificateResult.Cancelled, null, string.Empty);
    }
    #endregion
  }
}

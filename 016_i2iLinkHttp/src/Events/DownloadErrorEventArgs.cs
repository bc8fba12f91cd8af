/*
 * Turns a failed HTTP exchange into a status code and a message for error events. The constructors
 * chain from fewer arguments to more, and each later one may overwrite what an earlier one set. A
 * response, when present, supplies the code and the body text. Without a response, the exception
 * message is used with code 0. A non-empty client certificate message overrides both, also with
 * code 0.
 */
using System;
using System.IO;
using System.Net;
using System.Runtime.InteropServices;
using System.Text;
using Resources = i2.iLink.Http.Resources;

namespace i2.iLink.Http.Events
{
  /// <summary>
  /// Summary description for DownloadErrorEventArgs.
  /// </summary>
  [ComVisible(true)]
  [ClassInterface(ClassInterfaceType.AutoDual)]
  public class DownloadErrorEventArgs : EventArgs
  {
    private readonly int _StatusCode;
    private readonly string _Message = string.Empty;

    public DownloadErrorEventArgs()
    {}
    internal DownloadErrorEventArgs(HttpWebResponse webResponse, WebException ex, ClientCertificateResponse certificateResponse)
      : this(webResponse, ex)
    {
      if (certificateResponse != null && certificateResponse.Message.Length > 0)
      {
        _StatusCode = 0;
        _Message = certificateResponse.Message;
      }
    }
    public DownloadErrorEventArgs(HttpWebResponse webResponse, WebException ex)
      : this(webResponse)
    {
      if (webResponse == null)
      {
        _StatusCode = 0;
        _Message = ex.Message;
      }
    }
    public DownloadErrorEventArgs(HttpWebResponse webResponse)
    {
      if (webResponse != null)
      {
        _StatusCode = GetStatusCode(webResponse);
        _Message = GetMessage(webResponse);
      }
    }
    public DownloadErrorEventArgs(int statusCode, string message)
    {
      _StatusCode = statusCode;
      _Message = message;
    }

    /// <summary>
    /// Reads the whole response body as UTF-8 and trims it. If the body contains the exact,
    /// case-sensitive text "&lt;HTML&gt;", the server's status description is used instead. For
    /// example, an HTML error page yields only that description, while a plain-text body is
    /// returned as is.
    /// </summary>
    private static string GetMessage(HttpWebResponse webResponse)
    {
      Stream strm = webResponse.GetResponseStream();
      Encoding enc = Encoding.UTF8;
      StreamReader str = new StreamReader(strm, enc);
      string msg = str.ReadToEnd().Trim();
      if (MessageIsHTML(msg))
      {
        msg = webResponse.StatusDescription;
      }
      return msg;
    }
    private static bool MessageIsHTML(string message)
    {
      return message.Contains("<HTML>");
    }
    private static int GetStatusCode(HttpWebResponse webResponse)
    {
      HttpStatusCode webStatusCode = webResponse.StatusCode;
      return (int)webStatusCode;
    }
    public int StatusCode
    {
      get { return _StatusCode; }
    }
    public string Message
    {
      get { return _Message; }
    }
  }
}

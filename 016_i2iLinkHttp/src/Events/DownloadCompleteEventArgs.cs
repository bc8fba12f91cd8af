/*
 * Carries the result of a finished download as an IHttpResponseInfo. It is either built from a
 * document string and optional cookies, or taken whole from a response object the caller already
 * has.
 */
using System;
using System.Runtime.InteropServices;

namespace i2.iLink.Http.Events
{
  /// <summary>
  /// Summary description for DownloadCompleteEventArgs.
  /// </summary>
  [ComVisible(true)]
  [ClassInterface(ClassInterfaceType.AutoDual)]

  public class DownloadCompleteEventArgs : EventArgs
  {
    private readonly IHttpResponseInfo _ResponseInfo = new HttpResponseInfo();

    public DownloadCompleteEventArgs()
    {}
    public DownloadCompleteEventArgs(string document)
    {
      _ResponseInfo.Message = document;
    }
    public DownloadCompleteEventArgs(string document, System.Collections.IEnumerable cookies):this(document)
    {
      _ResponseInfo.Cookies = cookies;
    }
    /// <summary>
    /// Replaces the default HttpResponseInfo with the caller's object, which is stored as given.
    /// </summary>
    public DownloadCompleteEventArgs(IHttpResponseInfo responseInfo)
    {
      _ResponseInfo = responseInfo;
    }
    public IHttpResponseInfo ResponseInfo
    {
      get{return _ResponseInfo;}
    }
  }
}

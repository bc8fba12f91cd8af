using System;
using System.Net;
using System.Runtime.InteropServices;
using i2.iLink.Http.Events;
using Resources = i2.iLink.Http.Resources;

namespace i2.iLink.Http
{
  /// <summary>
  /// This class provides a mechanism to download http data.
  /// </summary>
  [ComVisible(true)]
  [ClassInterface(ClassInterfaceType.AutoDual)]
  [ComSourceInterfaces(typeof(IDownloaderEvents))]
  [Guid("90684F9B-D121-494b-85F9-833568726391")]
  public class HttpDownloader
  {
    #region DownloadComplete
    /// <summary>
    /// Handlers receive only the args, with no sender. COM clients subscribe through
    /// IDownloaderEvents.
    /// </summary>
    public event DownloadCompleteEventHandler DownloadComplete;

    /// <summary>
    /// This method is responsible for firing the class level event.
    /// </summary>
    /// <param name="args">An instance of DownloadCompleteEventArgs.</param>
    protected virtual void OnDownloadComplete(DownloadCompleteEventArgs args)
    {
      // With no subscribers the notification is dropped silently.
      if (DownloadComplete != null)
      {
        DownloadComplete(args);
      }
    }
    #endregion

    #region DownloadError
    public event DownloadErrorEventHandler DownloadError;

    /// <summary>
    /// This function fires the downloadError event.
    /// </summary>
    /// <param name="args">An instance of the DownloadErrorEventArgs.</param>
    protected virtual void OnDownloadError(DownloadErrorEventArgs args)
    {
      if (DownloadError != null)
      {
        DownloadError(args);
      }
    }
    #endregion

    #region RequestInfo
    /// <summary>
    /// This function creates an instance of the IHttpRequestInfo.
    /// </summary>
    /// <returns>A url request object.</returns>
    public IHttpRequestInfo CreateRequestInfo()
    {
      return new HttpRequestInfo();
    }
    #endregion

    #region Download
    /// <summary>
    /// This function executes synchronously and returns an IHttpReponseInfo.
    /// </summary>
    /// <param name="requestInfo">The IHttpRequestInfo object.</param>
    /// <returns>A response document.</returns>
    public IHttpResponseInfo Download(IHttpRequestInfo requestInfo)
    {
      try
      {
        // Only WebException is turned into a response. Any other exception propagates to the
        // caller.
        _Command = HttpCommandFactory.CreateCommand(requestInfo);
        return _Command.Execute();
      }
      catch (WebException exception)
      {
        // Response is null when no HTTP reply arrived. The error args then fall back to the
        // exception message.
        HttpWebResponse webResponse = (HttpWebResponse)exception.Response;

        // Return the error as response info
        DownloadErrorEventArgs errorEventArgs = new DownloadErrorEventArgs(webResponse, exception);
        // Only the message is carried over, so the returned StatusCode stays 0 even for HTTP
        // errors.
        return new HttpResponseInfo(errorEventArgs.Message);
      }
    }
    /// <summary>
    /// Holds the most recent command only. Each Download or DownloadAsync call replaces it, so
    /// IsExecuting and Cancel act on the latest request.
    /// </summary>
    private IHttpCommand _Command;
    #endregion

    #region DownloadAsync
    /// <summary>
    /// This function executes the command asynchronously, firing an event when it is complete.
    /// </summary>
    /// <param name="requestInfo">The IHttpRequestInfo object.</param>
    public void DownloadAsync(IHttpRequestInfo requestInfo)
    {
      try
      {
        _Command = HttpCommandFactory.CreateCommand(requestInfo);
        // Handlers are attached before ExecuteAsync so that a completion raised during that call
        // is not missed.
        _Command.ExecuteAsyncComplete += command_ExecuteAsyncComplete;
        _Command.ExecuteAsyncError += command_ExecuteAsyncError;
        _Command.ExecuteAsync();
      }
      catch (WebException exception)
      {

        // A WebException thrown while starting is reported through DownloadError instead of being
        // rethrown.
        HttpWebResponse webResponse = (HttpWebResponse)exception.Response;

        // Fire event
        OnDownloadError(new DownloadErrorEventArgs(webResponse, exception));
      }
    }

    private void command_ExecuteAsyncError(object sender, DownloadErrorEventArgs e)
    {
      OnDownloadError(e);
    }

    private void command_ExecuteAsyncComplete(object sender, DownloadCompleteEventArgs e)
    {
      OnDownloadComplete(e);
    }

    public bool IsExecuting
    {
      // False before any download has been started.
      get { return _Command != null && _Command.IsExecuting; }
    }
    #endregion

    #region Cancel
    public void Cancel()
    {
      // Does nothing before any download has been started.
      if (_Command != null)
      {
        _Command.Cancel();
      }
    }
    #endregion
  }
}

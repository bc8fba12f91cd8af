/*
 * Tests HttpDownloader against a local TestServer whose handler decides each reply. Cases cover
 * request types and bodies, cookies, Basic authentication, HTTP errors, timeouts, asynchronous
 * completion and cancellation, and the untrusted-certificate prompt. Requests are built by Request
 * from the downloader's own CreateRequestInfo. The synchronous Download blocks the calling thread,
 * so the certificate test answers the warning dialog from a second thread. That thread runs
 * AnswerWarning, which polls the open forms until the download has finished.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using i2.iLink.Http.Events;
using i2.iLink.Http.UI;
using Xunit;

namespace i2.iLink.Http.Tests
{
  public class HttpDownloaderTests
  {
    /// <summary>
    /// The reply body is the method, a colon and the request body, so a test sees both what was
    /// sent and how.
    /// </summary>
    private static TestReply Echo(TestRequest request)
    {
      return new TestReply { Body = request.Method + ":" + request.Body };
    }

    private static IHttpRequestInfo Request(HttpDownloader downloader, string url, RequestType type = RequestType.Get)
    {
      IHttpRequestInfo request = downloader.CreateRequestInfo();
      request.URL = url;
      request.Type = type;
      return request;
    }

    [Theory]
    [InlineData(RequestType.Get, "GET:")]
    [InlineData(RequestType.Post, "POST:chart=1&item=a b")]
    [InlineData(RequestType.Head, "")]
    public void Download_SendsTheRequestTypeAndReturnsStatusAndBody(RequestType type, string expected)
    {
      using (TestServer server = new TestServer(Echo))
      {
        HttpDownloader downloader = new HttpDownloader();
        IHttpRequestInfo request = Request(downloader, server.Url + "chart", type);
        // PostData is set for every type, but only POST sends it. GET gives "GET:", and a HEAD
        // reply has no body, so its message is empty.
        request.PostData = "chart=1&item=a b";

        IHttpResponseInfo response = downloader.Download(request);

        Assert.Equal(200, response.StatusCode);
        Assert.Equal(expected, response.Message);
        // Exactly one request reached the server, with the type's name in upper case as its
        // method.
        Assert.Equal(type.ToString().ToUpperInvariant(), server.Requests.Single().Method);
      }
    }

    [Fact]
    public void Download_SendsRequestCookiesAndReturnsServerCookies()
    {
      // The server echoes the Cookie header as the body and sets one cookie, so Message shows what
      // was sent and Cookies what came back.
      using (TestServer server = new TestServer(r => new TestReply { Body = r.Header("Cookie"), Headers = "Set-Cookie: session=s42; Path=/\r\n" }))
      {
        HttpDownloader downloader = new HttpDownloader();
        IHttpRequestInfo request = Request(downloader, server.Url);
        request.Cookies = new[] { new Cookie("user", "alice") };

        IHttpResponseInfo response = downloader.Download(request);

        Assert.Equal("user=alice", response.Message);
        Cookie cookie = response.Cookies.Cast<Cookie>().Single();
        Assert.Equal("session", cookie.Name);
        Assert.Equal("s42", cookie.Value);
      }
    }

    [Fact]
    public void Download_AnswersAnAuthenticationChallengeWithTheCredentials()
    {
      // Without an Authorization header the server answers 401 with a Basic challenge. With one,
      // it decodes the part after "Basic " (six characters), so the body shows the credentials
      // sent on the retry.
      Func<TestRequest, TestReply> handler = r => r.Header("Authorization") == null
        ? new TestReply { Status = 401, Reason = "Unauthorized", Headers = "WWW-Authenticate: Basic realm=\"charts\"\r\n" }
        : new TestReply { Body = Encoding.ASCII.GetString(Convert.FromBase64String(r.Header("Authorization").Substring(6))) };
      using (TestServer server = new TestServer(handler))
      {
        HttpDownloader downloader = new HttpDownloader();
        IHttpRequestInfo request = Request(downloader, server.Url);
        request.Username = "analyst";
        request.Password = "secret";

        Assert.Equal("analyst:secret", downloader.Download(request).Message);
      }
    }

    /// <summary>
    /// A plain-text error body becomes the message, while an HTML body is replaced by the reason
    /// phrase. The status code is reported as 0 on error.
    /// </summary>
    [Theory]
    [InlineData("chart 7 does not exist", "chart 7 does not exist")]
    [InlineData("<HTML><BODY>Missing</BODY></HTML>", "Not Found")]
    public void Download_TurnsAnHttpErrorIntoItsMessage(string body, string expected)
    {
      using (TestServer server = new TestServer(r => new TestReply { Status = 404, Reason = "Not Found", Body = body }))
      {
        HttpDownloader downloader = new HttpDownloader();

        IHttpResponseInfo response = downloader.Download(Request(downloader, server.Url));

        Assert.Equal(expected, response.Message);
        Assert.Equal(0, response.StatusCode);
      }
    }

    [Fact]
    public void Download_GivesUpAfterTheTimeout()
    {
      using (TestServer server = new TestServer(r => { Thread.Sleep(5000); return Echo(r); }))
      {
        HttpDownloader downloader = new HttpDownloader();
        IHttpRequestInfo request = Request(downloader, server.Url);
        // The timeout is in seconds: 1 gives up after about 1000 ms, checked as 900 to 4000, long
        // before the server's 5-second reply.
        request.Timeout = 1;
        Stopwatch watch = Stopwatch.StartNew();

        IHttpResponseInfo response = downloader.Download(request);

        Assert.InRange(watch.ElapsedMilliseconds, 900, 4000);
        Assert.Contains("timed out", response.Message);
      }
    }

    [Theory]
    [InlineData(200, "GET:")]
    [InlineData(500, "render failed")]
    public void DownloadAsync_RaisesCompleteOrError(int status, string expected)
    {
      using (TestServer server = new TestServer(r => { Thread.Sleep(300); return status == 200 ? Echo(r) : new TestReply { Status = status, Reason = "Error", Body = "render failed" }; }))
      {
        HttpDownloader downloader = new HttpDownloader();
        DownloadCompleteEventArgs complete = null;
        DownloadErrorEventArgs error = null;
        // Starts true, so the assertion below passes only if a handler recorded IsExecuting as
        // false.
        bool executingInHandler = true;
        ManualResetEvent done = new ManualResetEvent(false);
        downloader.DownloadComplete += e => { complete = e; executingInHandler = downloader.IsExecuting; done.Set(); };
        downloader.DownloadError += e => { error = e; executingInHandler = downloader.IsExecuting; done.Set(); };

        downloader.DownloadAsync(Request(downloader, server.Url));

        // DownloadAsync returns at once, and the server's 300 ms delay keeps the request running
        // while IsExecuting is read.
        Assert.True(downloader.IsExecuting);
        Assert.True(done.WaitOne(10000));
        // By the time either event is raised, the downloader no longer counts as executing.
        Assert.False(executingInHandler);
        if (status == 200)
        {
          Assert.Null(error);
          Assert.Equal(expected, complete.ResponseInfo.Message);
        }
        else
        {
          Assert.Null(complete);
          // A 500 reply goes to DownloadError with its status code and body, not to
          // DownloadComplete.
          Assert.Equal(status, error.StatusCode);
          Assert.Equal(expected, error.Message);
        }
      }
    }

    [Fact]
    public void Cancel_StopsAnAsynchronousDownload()
    {
      using (TestServer server = new TestServer(r => { Thread.Sleep(5000); return Echo(r); }))
      {
        HttpDownloader downloader = new HttpDownloader();
        DownloadErrorEventArgs error = null;
        ManualResetEvent done = new ManualResetEvent(false);
        downloader.DownloadComplete += e => done.Set();
        downloader.DownloadError += e => { error = e; done.Set(); };
        downloader.DownloadAsync(Request(downloader, server.Url));
        // Lets the request reach the server, which holds it for 5 seconds, before cancelling.
        Thread.Sleep(300);

        downloader.Cancel();

        // Cancelling ends the download through DownloadError within 3 seconds.
        Assert.True(done.WaitOne(3000));
        Assert.NotNull(error);
        Assert.False(downloader.IsExecuting);
      }
    }

    /// <summary>
    /// HTTPS on loopback with a self-signed certificate: the warning dialog appears (unless the
    /// request ignores warnings), lists the certificate's errors, and Yes or No decides.
    /// </summary>
    [Theory]
    [InlineData(false, true)]
    [InlineData(false, false)]
    [InlineData(true, true)]
    public void Download_AsksAboutAnUntrustedServerCertificate(bool ignoreWarnings, bool answerYes)
    {
      using (TestServer server = new TestServer(Echo, TestServer.CreateCertificate("chart-server", "chart-server")))
      {
        HttpDownloader downloader = new HttpDownloader();
        IHttpRequestInfo request = Request(downloader, server.Url);
        request.IsIngoringServerCertificateWarnings = ignoreWarnings;
        List<string> warnings = null;
        ManualResetEvent finished = new ManualResetEvent(false);
        // Download blocks this thread until the prompt is answered, so the answer has to come from
        // another thread.
        Thread answer = new Thread(() => warnings = AnswerWarning(answerYes, finished));
        answer.Start();

        IHttpResponseInfo response = downloader.Download(request);
        // Stops AnswerWarning's polling; if no dialog appeared, it then returns null.
        finished.Set();
        answer.Join();

        if (ignoreWarnings)
        {
          Assert.Null(warnings);
        }
        else
        {
          Assert.NotEmpty(warnings);
          Assert.DoesNotContain(warnings, string.IsNullOrEmpty);
        }
        // Yes lets the request through and marks the response as ignoring warnings. No ends it
        // with status 0 before any request reaches the server's handler.
        Assert.Equal(answerYes ? 200 : 0, response.StatusCode);
        Assert.Equal(answerYes, response.Message == "GET:");
        Assert.Equal(answerYes, response.IsIngoringServerCertificateWarnings);
        Assert.Equal(answerYes ? 1 : 0, server.Requests.Count);
      }
    }

    /// <summary>
    /// Until the download has finished, waits for the warning dialog, reads the warnings it lists
    /// and clicks Yes or No. Null when no dialog appeared.
    /// </summary>
    private static List<string> AnswerWarning(bool yes, WaitHandle finished)
    {
      // Checks every 100 ms and stops once finished is set.
      while (!finished.WaitOne(100))
      {
        ServerCertificateErrorDialog dialog;
        // Application.OpenForms can change while the download thread opens or closes forms, which
        // makes the enumeration throw; the loop then retries on the next poll.
        try
        {
          dialog = Application.OpenForms.OfType<ServerCertificateErrorDialog>().FirstOrDefault(f => f.Visible);
        }
        catch (InvalidOperationException)
        {
          continue; // the list changed while it was read
        }
        if (dialog != null)
        {
          List<string> warnings = null;
          // The dialog's controls belong to the thread that shows it, so reading them and clicking
          // go through Invoke.
          dialog.Invoke((MethodInvoker)delegate
          {
            // Each child of the error list control is one warning, and its Text is the warning
            // text.
            warnings = dialog.Controls.Find("cwlErrors", true)[0].Controls.Cast<Control>().Select(c => c.Text).ToList();
            (yes ? dialog.AcceptButton : dialog.CancelButton).PerformClick();
          });
          return warnings;
        }
      }
      return null;
    }
  }
}

using System.IO;
using System.Net;
using System.Text;

namespace i2.iLink.Http
{
  /// <summary>
  /// Sends a POST request whose body is the request's PostData, UTF-8 encoded as a form.
  /// </summary>
  internal class HttpPostCommand : HttpCommand
  {
    internal HttpPostCommand(IHttpRequestInfo requestInfo)
      : base(requestInfo)
    {}

    protected override string Method
    {
      get { return "POST"; }
    }

    protected override void WriteContent(HttpWebRequest request)
    {
      // The PostData setter stores null as given; it is sent as an empty body.
      byte[] content = Encoding.UTF8.GetBytes(RequestInfo.PostData ?? string.Empty);
      request.ContentType = "application/x-www-form-urlencoded";
      request.ContentLength = content.Length;
      using (Stream stream = request.GetRequestStream())
      {
        stream.Write(content, 0, content.Length);
      }
    }
  }
}

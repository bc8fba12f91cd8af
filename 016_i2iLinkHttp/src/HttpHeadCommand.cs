namespace i2.iLink.Http
{
  /// <summary>
  /// Sends a HEAD request. The server sends no body, so the response message is empty.
  /// </summary>
  internal class HttpHeadCommand : HttpCommand
  {
    internal HttpHeadCommand(IHttpRequestInfo requestInfo)
      : base(requestInfo)
    {}

    protected override string Method
    {
      get { return "HEAD"; }
    }
  }
}

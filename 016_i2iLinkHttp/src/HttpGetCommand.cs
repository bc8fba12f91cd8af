namespace i2.iLink.Http
{
  /// <summary>
  /// Sends a GET request.
  /// </summary>
  internal class HttpGetCommand : HttpCommand
  {
    internal HttpGetCommand(IHttpRequestInfo requestInfo)
      : base(requestInfo)
    {}

    protected override string Method
    {
      get { return "GET"; }
    }
  }
}

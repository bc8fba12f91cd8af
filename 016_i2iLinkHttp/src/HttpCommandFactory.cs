namespace i2.iLink.Http
{
  /// <summary>
  /// Creates the command that executes a request, chosen by the request's type.
  /// </summary>
  internal static class HttpCommandFactory
  {
    internal static IHttpCommand CreateCommand(IHttpRequestInfo requestInfo)
    {
      switch (requestInfo.Type)
      {
        case RequestType.Post:
          return new HttpPostCommand(requestInfo);
        case RequestType.Head:
          return new HttpHeadCommand(requestInfo);
        default:
          return new HttpGetCommand(requestInfo);
      }
    }
  }
}

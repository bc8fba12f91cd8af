using i2.iLink.Http.Events;

namespace i2.iLink.Http
{
	/// <summary>
	/// Notifies subscribers that an asynchronous command has encountered an error.
	/// </summary>
	internal delegate void ExecuteAsyncErrorDelegate(object sender, DownloadErrorEventArgs e);
}

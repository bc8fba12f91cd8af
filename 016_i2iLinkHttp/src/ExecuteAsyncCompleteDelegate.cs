using i2.iLink.Http.Events;

namespace i2.iLink.Http
{
	/// <summary>
	/// Notifies subscribers that an asynchronous command has completed.
	/// </summary>
	internal delegate void ExecuteAsyncCompleteDelegate(object sender, DownloadCompleteEventArgs e);
}

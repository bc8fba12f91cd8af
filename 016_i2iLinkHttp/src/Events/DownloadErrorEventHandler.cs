namespace i2.iLink.Http.Events
{
	/// <summary>
	/// Event handler which notifies subscribers when a download request has encountered an error.
	/// </summary>
	public delegate void DownloadErrorEventHandler(DownloadErrorEventArgs e);
}

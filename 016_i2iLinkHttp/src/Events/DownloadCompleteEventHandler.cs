namespace i2.iLink.Http.Events
{
	/// <summary>
	/// Event handler which notifies subscribers when a download has completed without errors.
	/// </summary>
	public delegate void DownloadCompleteEventHandler(DownloadCompleteEventArgs e);
}

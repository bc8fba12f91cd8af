using System.Runtime.InteropServices;
namespace i2.iLink.Http.Events
{
	/// <summary>
	/// The interface which describes the DispatchInterface for the Downloader COM object.
	/// </summary>
	[InterfaceType( ComInterfaceType.InterfaceIsIDispatch )]
	[ComVisible( true )]
	public interface IDownloaderEvents
	{
		/// <summary>
		/// This is an IDispatch-only event interface, so COM sinks bind to these methods by name
		/// and dispatch id. Renaming, reordering or changing signatures can break existing
		/// handlers.
		/// </summary>
		void DownloadComplete(DownloadCompleteEventArgs args);

		/// <summary>
		/// Notifies users that an error occurred while attempting to process data on the download stream.
		/// </summary>
		/// <param name="args">The <see cref="i2.iLink.Http.Events.DownloadErrorEventArgs"/> contains the information about the error.</param>
		void DownloadError(DownloadErrorEventArgs args);
	}
}

/*
 * Declares a cancellable HTTP command that runs synchronously for a response, or asynchronously
 * with completion and error events.
 */
using i2.iLink.Http.Events;

namespace i2.iLink.Http
{
	internal interface IHttpCommand
	{
		IHttpResponseInfo Execute();

		void ExecuteAsync();

		bool IsExecuting { get; }

		void Cancel();

		event ExecuteAsyncCompleteDelegate ExecuteAsyncComplete;

		event ExecuteAsyncErrorDelegate ExecuteAsyncError;
	}
}

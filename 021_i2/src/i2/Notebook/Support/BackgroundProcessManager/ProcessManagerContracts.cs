using System;

namespace i2.Notebook.Support.BackgroundProcessManager
{
	/// <summary>
	/// What a worker needs of its manager.
	/// </summary>
	public interface IProcessManager
	{
		/// <summary>
		/// Blocks the calling job while the manager is paused.
		/// </summary>
		void WaitIfPaused();
	}

	/// <summary>
	/// The manager's events for showing jobs.
	/// </summary>
	public interface IProcessManagerVisual
	{
		event ProcessManagerGuiEventHandler NewJobAdded;
		event ProcessManagerGuiEventHandler JobUpdated;
		event ProcessManagerGuiEventHandler JobRemoved;
	}

	public delegate void ProcessManagerGuiEventHandler(object sender, ProcessWorkerJobInfo jobInfo);

	/// <summary>
	/// A unit of background work. Start runs on the worker's thread; while it runs, the job
	/// reports progress through Worker.ReportProgress, stops when Worker.CancellationPending is set
	/// and calls Worker.WaitIfPaused between steps.
	/// </summary>
	public interface IProcessWorkerJob
	{
		Guid Id { get; }
		string Title { get; }
		int PercentComplete { get; }
		ProcessWorkerJobState State { get; }
		ProcessWorker Worker { get; set; }
		void Start();
	}

	/// <summary>
	/// Whoever submits jobs; told when each of its jobs has finished.
	/// </summary>
	public interface IProcessWorkerJobSubmitter
	{
		void JobCompleted(IProcessWorkerJob job);
	}

	public enum ProcessWorkerJobState
	{
		Queued,
		Running,
		Success,
		Cancelled,
		Failed
	}
}

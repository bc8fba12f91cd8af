/*
 * Runs one submitted job on a background thread. SubmitJob stores the job, links it back to this
 * worker and starts the run. OnDoWork then calls the job's Start and returns its id as the result,
 * and pausing is passed on to the shared manager.
 */
using System;
using i2.Notebook.Support;

namespace i2.Notebook.Support.BackgroundProcessManager
{
	public sealed class ProcessWorker : System.ComponentModel.BackgroundWorker
	{
		// Worker IDs
		private Guid mWorkerId;
		private Guid mJobId;
		private IProcessWorkerJob mJob;
		private IProcessManager mManager;

		public ProcessWorker(IProcessManager manager)
		{
			this.WorkerReportsProgress = true;
			this.WorkerSupportsCancellation = true;

			mWorkerId = Guid.NewGuid();
			mManager = manager;
		}

		public void SubmitJob(IProcessWorkerJob job)
		{
			mJob = job;
			mJob.Worker = this;
			mJobId = job.Id;
			RunWorkerAsync();
		}

		protected override void OnDoWork(System.ComponentModel.DoWorkEventArgs e)
		{
			if (mJob != null)
			{
				mJob.Start();
				// Cleared once Start returns, so the finished job keeps no link back to this
				// worker.
				mJob.Worker = null;
				e.Result = mJob.Id;
			}
		}

		public void Reset()
		{
			mJob = null;
		}

		public Guid JobId
		{
			get { return mJobId; }
		}

		public Guid Id
		{
			get { return mWorkerId; }
		}

		public void WaitIfPaused()
		{
			mManager.WaitIfPaused();
		}
	}
}

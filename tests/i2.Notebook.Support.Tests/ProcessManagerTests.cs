/*
 * Exercises the process-wide ProcessManager.Current: single and batch submission, progress events,
 * pausing by several pausers, cancellation, clearing a chart's jobs, failed jobs and the
 * BackgroundProgressControl list. StepJob is a four-step job whose Gate lets a test hold it before
 * a step, and Submitter records which jobs the manager reports complete. Submissions run under a
 * WindowsFormsSynchronizationContext and results are awaited with Ui.PumpUntil, since the
 * manager's events come back through the message loop. Because the manager is shared, tests
 * compare JobsProcessed and JobsProcessing with the values they read at the start.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using i2.Notebook.Support.BackgroundProcessManager;
using Interop.cyriRo;
using Xunit;

namespace i2.Notebook.Support.Tests
{
	public class ProcessManagerTests
	{
		/// <summary>
		/// A job of four steps; each step waits for the gate, then reports a quarter more.
		/// </summary>
		private sealed class StepJob : IProcessWorkerJob
		{
			/// <summary>
			/// Starts signalled, so a job runs straight through; tests reset it to hold the job
			/// before its first step.
			/// </summary>
			public readonly ManualResetEvent Gate = new ManualResetEvent(true);
			/// <summary>
			/// Set on the worker thread and polled from the test thread, hence volatile.
			/// </summary>
			public volatile bool Finished;
			public bool Fails;
			public int StepsDone;

			public Guid Id { get; } = Guid.NewGuid();
			public string Title { get { return "Step job"; } }
			/// <summary>
			/// 25 per step, for example 75 after three steps and 100 at the end.
			/// </summary>
			public int PercentComplete { get { return StepsDone * 25; } }
			public ProcessWorkerJobState State { get; private set; }
			public ProcessWorker Worker { get; set; }

			public void Start()
			{
				State = ProcessWorkerJobState.Running;
				for (int step = 0; step < 4; step++)
				{
					// Order per step: gate, pause, failure, cancellation, then progress, so a
					// cancel made while the job waits at the gate stops it before any step counts.
					Gate.WaitOne();
					Worker.WaitIfPaused();
					if (Fails)
						throw new InvalidOperationException("step failed");
					if (Worker.CancellationPending)
					{
						State = ProcessWorkerJobState.Cancelled;
						Finished = true;
						return;
					}
					StepsDone++;
					// The report after the fourth step is 100, which the first test looks for.
					Worker.ReportProgress(PercentComplete);
				}
				State = ProcessWorkerJobState.Success;
				Finished = true;
			}
		}

		private sealed class Submitter : IProcessWorkerJobSubmitter
		{
			public readonly List<IProcessWorkerJob> Completed = new List<IProcessWorkerJob>();

			public void JobCompleted(IProcessWorkerJob job)
			{
				// Locked because completions and the test's checks can come from different
				// threads.
				lock (Completed) Completed.Add(job);
			}

			public bool HasCompleted(IProcessWorkerJob job)
			{
				lock (Completed) return Completed.Contains(job);
			}
		}

		/// <summary>
		/// One manager for all tests in the class, so their jobs and events share it.
		/// </summary>
		private static readonly ProcessManager Manager = ProcessManager.Current;

		/// <summary>
		/// Runs the submission as the program's UI thread would, so the workers' events come back
		/// through the message loop; the runner's own context is put back after.
		/// </summary>
		private static void OnUiThread(Action submit)
		{
			SynchronizationContext runner = SynchronizationContext.Current;
			// The saved context is put back afterwards, so the test runner's own context is not
			// replaced for later code.
			SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
			try { submit(); }
			finally { SynchronizationContext.SetSynchronizationContext(runner); }
		}

		[Fact]
		public void SubmittedJobRunsOnAWorkerReportsProgressAndIsReportedDone()
		{
			Submitter submitter = new Submitter();
			StepJob job = new StepJob();
			List<int> progress = new List<int>();
			// Updates are filtered by job, since other tests' jobs raise the same event.
			ProcessManagerGuiEventHandler updated = (sender, info) => { if (info.Job == job) lock (progress) progress.Add(info.PercentComplete); };
			Manager.JobUpdated += updated;
			try
			{
				int processed = Manager.JobsProcessed;
				OnUiThread(() => Manager.SubmitJob(submitter, Fake<LNChart>.Create(), job));

				Assert.True(Ui.PumpUntil(() => submitter.HasCompleted(job)));
				Assert.Equal(ProcessWorkerJobState.Success, job.State);
				Assert.Equal(processed + 1, Manager.JobsProcessed);
				lock (progress) Assert.Contains(100, progress);
				// Clearing the finished job takes it out of the processed count again.
				Manager.ClearJob(job);
				Assert.Equal(processed, Manager.JobsProcessed);
			}
			finally
			{
				// The manager outlives the test, so the handler is removed even on failure.
				Manager.JobUpdated -= updated;
			}
		}

		[Fact]
		public void PausedManagerHoldsJobsUntilTheLastPauserResumes()
		{
			Submitter first = new Submitter(), second = new Submitter();
			StepJob job = new StepJob();
			// The first submitter pauses twice, yet one Resume undoes it: after Resume(second) the
			// job runs to the end.
			Manager.Pause(first);
			Manager.Pause(second);
			Manager.Pause(first);
			OnUiThread(() => Manager.SubmitJob(first, Fake<LNChart>.Create(), job));

			// The sleep gives the worker time to start; zero steps shows it is held.
			Thread.Sleep(200);
			Assert.Equal(0, job.StepsDone);
			Manager.Resume(first);
			Thread.Sleep(200);
			Assert.True(Manager.IsPaused);
			Assert.Equal(0, job.StepsDone);

			Manager.Resume(second);
			Assert.True(Ui.PumpUntil(() => first.HasCompleted(job)));
			Assert.Equal(4, job.StepsDone);
			Manager.ClearJob(job);
		}

		[Fact]
		public void CancelledJobStopsAndClearedChartJobsAreDroppedUnreported()
		{
			Submitter submitter = new Submitter();
			LNChart chart = Fake<LNChart>.Create();
			StepJob cancelled = new StepJob(), cleared = new StepJob();
			// Both gates are closed so the jobs wait before their first step while the test
			// cancels and clears them.
			cancelled.Gate.Reset();
			cleared.Gate.Reset();
			int processing = Manager.JobsProcessing, processed = Manager.JobsProcessed;
			OnUiThread(() => Manager.SubmitJobBatch(submitter, chart, new IProcessWorkerJob[] { cancelled }));
			LNChart closed = Fake<LNChart>.Create();
			OnUiThread(() => Manager.SubmitJob(submitter, closed, cleared));

			// Cancelled before the gate opens, so the job sees CancellationPending on its first
			// step and ends Cancelled with no steps done.
			Manager.CancelJob(cancelled);
			cancelled.Gate.Set();
			Assert.True(Ui.PumpUntil(() => submitter.HasCompleted(cancelled)));
			Assert.Equal(ProcessWorkerJobState.Cancelled, cancelled.State);
			// A cancelled job is not counted as processed.
			Assert.Equal(processed, Manager.JobsProcessed);

			Manager.ClearChartJobs(closed);
			// Clearing the chart drops the job from the processing count at once, while its thread
			// still waits at the gate.
			Assert.Equal(processing, Manager.JobsProcessing);
			cleared.Gate.Set();
			Assert.True(Ui.PumpUntil(() => cleared.Finished));
			// The short wait lets a late report arrive, so its absence means the cleared job
			// really was dropped.
			Thread.Sleep(100);
			Assert.False(submitter.HasCompleted(cleared));
		}

		[Fact]
		public void FailedJobLeavesTheProcessingListAndIsReportedDone()
		{
			Submitter submitter = new Submitter();
			StepJob job = new StepJob { Fails = true };
			int processing = Manager.JobsProcessing, processed = Manager.JobsProcessed;
			OnUiThread(() => Manager.SubmitJob(submitter, Fake<LNChart>.Create(), job));

			Assert.True(Ui.PumpUntil(() => submitter.HasCompleted(job)));
			// A failed job is counted neither as processing nor as processed.
			Assert.Equal(processing, Manager.JobsProcessing);
			Assert.Equal(processed, Manager.JobsProcessed);
		}

		[Fact]
		public void ProgressControlListsOneRowPerJobOfItsChartAndSubmitter()
		{
			Submitter mine = new Submitter(), other = new Submitter();
			LNChart chart = Fake<LNChart>.Create();
			StepJob[] jobs = { new StepJob(), new StepJob(), new StepJob() };
			// Closed gates keep all three jobs running while the control's rows are checked.
			foreach (StepJob job in jobs) job.Gate.Reset();
			using (BackgroundProgressControl control = new BackgroundProgressControl())
			{
				control.Chart = chart;
				control.Submitter = mine;
				control.CancelText = "Cancel";
				OnUiThread(() => Manager.SubmitJob(mine, chart, jobs[0]));
				OnUiThread(() => Manager.SubmitJob(mine, chart, jobs[1]));
				OnUiThread(() => Manager.SubmitJob(other, chart, jobs[2]));

				// Only two rows, because the third job belongs to another submitter.
				Assert.Equal(2, Rows(control).Count);
				Assert.Equal("Cancel", Rows(control)[0].CancelText);
				Manager.ClearChartJobs(chart);
				Assert.Empty(Rows(control));
			}
			// Opening the gates lets the dropped jobs run out, so no worker is left waiting.
			foreach (StepJob job in jobs) job.Gate.Set();
			Assert.True(Ui.PumpUntil(() => jobs.All(job => job.Finished)));
		}

		/// <summary>
		/// Searches the whole control tree, since rows can sit inside container controls.
		/// </summary>
		private static List<BackgroundProgressItemControl> Rows(Control control)
		{
			List<BackgroundProgressItemControl> rows = new List<BackgroundProgressItemControl>();
			foreach (Control child in control.Controls)
			{
				if (child is BackgroundProgressItemControl)
					rows.Add((BackgroundProgressItemControl)child);
				rows.AddRange(Rows(child));
			}
			return rows;
		}
	}
}

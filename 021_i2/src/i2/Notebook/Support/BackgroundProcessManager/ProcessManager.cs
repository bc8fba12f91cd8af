using System;
using System.Threading;
using System.Collections.Generic;
using System.ComponentModel;
using Interop.cyriRo;

namespace i2.Notebook.Support.BackgroundProcessManager
{
    /// <summary>
    /// Manages submitted jobs, allocating them to process workers.
    /// </summary>
    public sealed class ProcessManager : IProcessManager, IProcessManagerVisual
    {
        // Core members

        ManualResetEvent mPauseEvent = new ManualResetEvent(false);
        /// <summary>
        /// Jobs submitted but not yet completed, keyed by job info Id. An entry moves to
        /// mJobsProcessed only when its worker completes without cancellation, error or abort.
        /// </summary>
        Dictionary<Guid, ProcessWorkerJobInfo> mJobsProcessing;
        /// <summary>
        /// Completed jobs stay here until ClearJob or ClearChartJobs removes and disposes them.
        /// </summary>
        Dictionary<Guid, ProcessWorkerJobInfo> mJobsProcessed;
        /// <summary>
        /// Holds each pausing submitter once. The manager counts as paused while any entry remains.
        /// </summary>
        List<IProcessWorkerJobSubmitter> mPauseRequests;

        // Environment members
        private static ProcessManager sCurrent = new ProcessManager();

        #region construction

        /// <summary>
        /// Create a ProcessManager instance.
        /// </summary>
        private ProcessManager()
        {
            mJobsProcessing = new Dictionary<Guid, ProcessWorkerJobInfo>();
            mJobsProcessed = new Dictionary<Guid, ProcessWorkerJobInfo>();
            mPauseRequests = new List<IProcessWorkerJobSubmitter>();
        }

        #endregion construction

        #region public properties

        /// <summary>
        /// Gets the Current ProcessManager
        /// </summary>
        public static ProcessManager Current 
        { 
            get
            {
                // The single instance is created at type initialisation and the constructor is
                // private, so every caller shares these job lists and the pause state.
                return sCurrent;
            }
        }

        #endregion public properties

        #region IProcessManager members

        /// <summary>
        /// Gets a value indicating whether the ProcessManager is currently paused.
        /// </summary>
        public bool IsPaused { get { return mPauseRequests.Count > 0; } }

        /// <summary>
        /// Gets the number of jobs that are still being processed.
        /// </summary>
        public int JobsProcessing
        {
            get
            {
                return mJobsProcessing.Count;
            }
        }
        /// <summary>
        /// Gets the number of jobs that have been processed.
        /// </summary>
        public int JobsProcessed
        {
            get
            {
                return mJobsProcessed.Count;
            }
        }

        /// <summary>
        /// Cancels or Clears all jobs relating to a particular chart.
        /// </summary>
        public void ClearChartJobs(LNChart chart)
        {
            // Ids are collected first and removed afterwards, because removing from a Dictionary
            // while enumerating it throws InvalidOperationException.
            List<Guid> jobsToRemove = new List<Guid>();
            foreach (KeyValuePair<Guid, ProcessWorkerJobInfo> item in mJobsProcessed)
            {
                // Clear all jobs attached to the chart
                if (item.Value.Chart.Equals(chart))
                {
                    jobsToRemove.Add(item.Key);
                    // JobRemoved fires for each matching job before any of them is removed or
                    // disposed.
                    OnJobRemoved(item.Value);
                }
            }

            foreach (Guid id in jobsToRemove)
            {
                ProcessWorkerJobInfo jobInfo = mJobsProcessed[id];
                mJobsProcessed.Remove(id);
                jobInfo.Dispose();
            }

            // The same list is reused for the pass over jobs still processing.
            jobsToRemove.Clear();

            foreach (KeyValuePair<Guid, ProcessWorkerJobInfo> item in mJobsProcessing)
            {
                // Clear all jobs attached to the chart
                if (item.Value.Chart.Equals(chart))
                { 
                    jobsToRemove.Add(item.Key);
                    // The entry is also removed below, so when its worker completes the handler
                    // finds no entry. It then neither moves the job to the processed list nor
                    // calls the submitter's JobCompleted.
                    item.Value.Aborted = true;
                    OnJobRemoved(item.Value);
                }
            }

            foreach (Guid id in jobsToRemove)
            {
                ProcessWorkerJobInfo jobInfo = mJobsProcessing[id];
                mJobsProcessing.Remove(id);
                jobInfo.Dispose();
            }
        }

        /// <summary>
        /// Cancels all jobs. Jobs currently in progress
        /// may not actually cease to execute immediately upon termination
        /// of the job.
        /// </summary>
        public void CancelAll()
        {
            // This only marks jobs. Entries stay in mJobsProcessing, so on completion they are
            // removed, skipped for the processed list, and the submitter's JobCompleted is still
            // called.
            foreach (KeyValuePair<Guid, ProcessWorkerJobInfo> item in mJobsProcessing)
            {
                item.Value.Aborted = true;
            }
        }

        /// <summary>
        /// Cancel a specific job, if present in the queue still.
        /// </summary>
        public void CancelJob(IProcessWorkerJob job)
        {
            // Jobs already processed and unknown ids are ignored.
            if (mJobsProcessing.ContainsKey(job.Id))
            {
                mJobsProcessing[job.Id].Aborted = true;
            }
        }

        /// <summary>
        /// Clears a job from the job lists
        /// </summary>
        /// <param name="job">Job to remove</param>
        public void ClearJob(IProcessWorkerJob job)
        {
            // A processed job is only removed. A job still processing is also marked aborted.
            // Unknown ids are ignored.
            if (mJobsProcessed.ContainsKey(job.Id))
            {
                ProcessWorkerJobInfo jobInfo = mJobsProcessed[job.Id];
                mJobsProcessed.Remove(job.Id);
                OnJobRemoved(jobInfo);
                jobInfo.Dispose();
            }
            else
            {
                if (mJobsProcessing.ContainsKey(job.Id))
                {
                    // Mark the job as aborted
                    ProcessWorkerJobInfo jobInfo = mJobsProcessing[job.Id];
                    jobInfo.Aborted = true;

                    // Once the entry is removed, the completion handler will not find it, so
                    // JobCompleted is not called on the submitter for this job.
                    mJobsProcessing.Remove(job.Id);
                    OnJobRemoved(jobInfo);
                    jobInfo.Dispose();
                }
            }
        }

        /// <summary>
        /// Call when a Task is about to access the shared state of the ProcessManager.
        /// 
        /// The requesting Task should call ProcessManager.Current.Resume when it has 
        /// finished accessing the shared state.
        /// </summary>
        public void Pause(IProcessWorkerJobSubmitter requester)
        {
            // A submitter counts once, so repeated Pause calls from it need only one Resume.
            lock (mPauseRequests)
            {
                if (mPauseRequests.Contains(requester) == false)
                {
                    mPauseRequests.Add(requester);
                    // If this is the first request for a pause, pause the event
                    if (mPauseRequests.Count == 1)
                    {
                        // Pause the event to block Tasks
                        mPauseEvent.Reset();
                    }
                }
            }
        }

        /// <summary>
        /// Call when a Task has finished accessing the shared state of the ProcessManager,
        /// releasing the Pause in place on the ProcessManager.
        /// </summary>
        public void Resume(IProcessWorkerJobSubmitter requester)
        {
            // Resume from a submitter that has not paused does nothing.
            lock (mPauseRequests)
            {
                if (mPauseRequests.Contains(requester))
                {
                    mPauseRequests.Remove(requester);
                    // If there are no more pause requests, resume ProcessManager 
                    // jobs by resetting the event to a signalled state.
                    if (mPauseRequests.Count == 0)
                    {
                        // Set the event to signal Tasks can continue processing those Tasks
                        // that were previously suspended
                        mPauseEvent.Set();
                    }
                }
            }
        }

        /// <summary>
        /// Submit a work item to the job queue.
        /// </summary>
        /// <param name="chart">Associated chart.</param>
        /// <param name="job">Work item.</param>
        public void SubmitJob(IProcessWorkerJobSubmitter submitter, LNChart chart, IProcessWorkerJob job)
        {
            // processWorker will be disposed when 'ProcessManagerRunWorkerCompleted' is called
            ProcessWorker w = CreateProcessWorker();
            ProcessWorkerJobInfo info = new ProcessWorkerJobInfo(submitter, chart, job);
            // NewJobAdded fires before the job is in mJobsProcessing, so handlers still see the
            // previous JobsProcessing count.
            OnNewJobAdded(info);
            // Add to 'jobsProcessing' and not 'jobsProcessed', as entry is only to be added when
            // it has finished processing in 'ProcessManagerRunWorkerCompleted'
            mJobsProcessing.Add(info.Id, info);
            // Each job gets its own worker. The job is registered before submission so that
            // progress and completion events can find its entry.
            w.SubmitJob(info.Job);
        }

        /// <summary>
        /// Submit a batch of jobs to the manager.
        /// </summary>
        /// <param name="submitter">Requester</param>
        /// <param name="chart">Associated chart.</param>
        /// <param name="jobs">Work items.</param>
        public void SubmitJobBatch(IProcessWorkerJobSubmitter submitter, LNChart chart, IProcessWorkerJob[] jobs)
        {
            // Each job is tracked individually with no shared batch identity. A job that throws on
            // submission leaves the earlier jobs already running.
            foreach (IProcessWorkerJob job in jobs)
            {
                SubmitJob(submitter, chart, job);
            }
        }

        /// <summary>
        /// Call from the CPU bound operation to check that it should be allowed to
        /// continue processing. This is required to implement Pausing
        /// the ProcessManager, which allows other threads safe access to 
        /// the shared state of the ProcessManager.
        /// 
        /// This is an advanced method which will not be required in most circumstances.
        /// </summary>
        public void WaitIfPaused()
        {
            // The event is reset on the first Pause and set when the last Resume arrives. The
            // IsPaused check skips the wait when no pause is requested.
            if (IsPaused == true)
            {
                mPauseEvent.WaitOne();
            }
        }

        #endregion IProcessManager members

        #region IProcessManagerVisual Members

        /// <summary>
        /// Event that fires when a new job has been submitted to the Process Manager. Useful
        /// when visualising the progress of jobs being executed.
        /// </summary>
        public event ProcessManagerGuiEventHandler NewJobAdded;

        /// <summary>
        /// Event that fires when a job has been update e.g. the progress
        /// </summary>
        public event ProcessManagerGuiEventHandler JobUpdated;

        /// <summary>
        /// Event that fires when a job has been removed e.g. the job completed processing or was aborted.
        /// </summary>
        public event ProcessManagerGuiEventHandler JobRemoved;

        #endregion

        #region private methods

        /// <summary>
        /// Free resources held by a process worker. Remove attached events and dispose.
        /// </summary>
        /// <param name="pw">Object to dispose.</param>
        private void DestroyProcessWorker(ProcessWorker pw)
        {
            // Handlers are unhooked before Dispose so the disposed worker can no longer call back
            // into the manager.
            pw.Reset();
            pw.ProgressChanged -= this.ProcessManagerProgressChanged;
            pw.RunWorkerCompleted -= this.ProcessManagerRunWorkerCompleted;
            pw.Dispose();
            pw = null;
        }

        /// <summary>
        /// Create a new ProcessWorker object for processing jobs
        /// </summary>
        /// <returns>New ProcessWorker object for processing</returns>
        private ProcessWorker CreateProcessWorker()
        {
            ProcessWorker pw = new ProcessWorker(this);
            pw.ProgressChanged += this.ProcessManagerProgressChanged;
            pw.RunWorkerCompleted += this.ProcessManagerRunWorkerCompleted;
            return pw;
        }

        /// <summary>
        /// Event handler for process worker progress
        /// </summary>
        /// <param name="sender">Process Worker object that is raising this event</param>
        /// <param name="e">Details of the Job that raised this event</param>
        private void ProcessManagerProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            // Progress from a job that has already been cleared is ignored.
            ProcessWorker pw = (ProcessWorker)sender;
            // Find the attached process worker job
            if (mJobsProcessing.ContainsKey(pw.JobId))
            {
                ProcessWorkerJobInfo item = mJobsProcessing[pw.JobId];
                OnJobUpdated(item);
            }
        }

        /// <summary>
        /// Event handler for ProcessWorker.RunWorkerCompleted
        /// </summary>
        /// <param name="sender">ProcessWorker instance that is raising this event</param>
        /// <param name="e">Details of the Job that raised this event</param>
        private void ProcessManagerRunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            ProcessWorker pw = (ProcessWorker)sender;
            Guid jobId = pw.JobId;
            // The worker is destroyed first. The outcome is still read from e afterwards.
            DestroyProcessWorker(pw);

            // Check if the job succeeded
            if ((e.Cancelled == false) && (e.Error == null))
            {
                // Get the Job number of the completed job
                Guid id = (Guid)e.Result;
                // Here e.Result holds the job id. A cancelled or failed run is handled below.
                ProcessWorkerJobInfo jobInfo = null;

                // Get the processing job details, remove from the processing list
                if (mJobsProcessing.ContainsKey(id))
                {
                    jobInfo = mJobsProcessing[id];
                    mJobsProcessing.Remove(id);
                }
                // A missing entry means the job was already cleared, so nothing is reported.
                if (jobInfo != null)
                {
                    // Check if the job has been aborted 
                    if (jobInfo.Aborted == false)
                    {
                        // Move job to processed queue.
                        mJobsProcessed.Add(id, jobInfo);
                        // Completion is signalled with JobUpdated, not JobRemoved. The entry stays
                        // listed until it is cleared.
                        OnJobUpdated(jobInfo);
                    }
                    // Call JobCompleted on the submitter, whether or not the job was cancelled
                    jobInfo.Submitter.JobCompleted(jobInfo.Job);
                }
            }
            else
            {
                if (mJobsProcessing.ContainsKey(jobId))
                {
                    ProcessWorkerJobInfo failedInfo = mJobsProcessing[jobId];
                    mJobsProcessing.Remove(jobId);
                    OnJobRemoved(failedInfo);
                    failedInfo.Submitter.JobCompleted(failedInfo.Job);
                    failedInfo.Dispose();
                }
            }
        }

        /// <summary>
        /// Called when a new job is added to the process manager.
        /// </summary>
        /// <param name="jobInfo">The process worker information about the worker job object</param>
        private void OnNewJobAdded(ProcessWorkerJobInfo jobInfo)
        {
            // Copying the delegate to a local keeps the null check and the call on the same
            // handler list if a subscriber detaches in between.
            ProcessManagerGuiEventHandler handler = NewJobAdded;
            if (handler != null)
            {
                handler(this, jobInfo);
            }
        }

        /// <summary>
        /// Called when a job has been updated.
        /// </summary>
        /// <param name="jobInfo">The process worker information about the worker job object</param>
        private void OnJobUpdated(ProcessWorkerJobInfo jobInfo)
        {
            ProcessManagerGuiEventHandler handler = JobUpdated;
            if (handler != null)
            {
                handler(this, jobInfo);
            }
        }

        /// <summary>
        /// Called when a job is removed from the process manager.
        /// </summary>
        /// <param name="jobInfo">The process worker information about the worker job object</param>
        private void OnJobRemoved(ProcessWorkerJobInfo jobInfo)
        {
            ProcessManagerGuiEventHandler handler = JobRemoved;
            if (handler != null)
            {
                handler(this, jobInfo);
            }
        }

        #endregion
    }
}

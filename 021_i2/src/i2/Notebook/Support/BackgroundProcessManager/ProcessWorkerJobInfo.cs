using Interop.cyriRo;
using System;

namespace i2.Notebook.Support.BackgroundProcessManager
{
    public sealed class ProcessWorkerJobInfo : IDisposable
    {
        public ProcessWorkerJobInfo(IProcessWorkerJobSubmitter submitter, LNChart chart, IProcessWorkerJob job)
        {
            mSubmitter = submitter;
            mChart = chart;
            mJob = job;
            mAborted = false;
        }

        public bool Aborted
        {
            get
            {
                return mAborted;
            }
            set
            {
                if (!mAborted)
                {
                    if (value)
                    {
                        mAborted = value;
                        if ((mAborted) && (mJob.Worker != null)) mJob.Worker.CancelAsync();
                    }
                }
            }
        }

         /// <summary>
        /// The Chart that this job operates on
        /// </summary>
        public LNChart Chart
        {
            get
            {
                return mChart;
            }
        }

        /// <summary>
        /// The Job that this object holds
        /// </summary>
        public IProcessWorkerJob Job
        {
            get
            {
                return mJob;
            }
        }

        /// <summary>
        /// The Job's Id
        /// </summary>
        public Guid Id
        {
            get
            {
                return mJob.Id;
            }
        }

        /// <summary>
        /// The Job's Title
        /// </summary>
        public string Title
        {
            get
            {
                return mJob.Title;
            }
        }

        /// <summary>
        /// The percent complete the Job is 
        /// currently at.
        /// </summary>
        public int PercentComplete
        {
            get
            {
                return mJob.PercentComplete;
            }
        }

        /// <summary>
        /// The state the Job is currently in
        /// </summary>
        public ProcessWorkerJobState State
        {
            get
            {
                return mJob.State;
            }
        }

        /// <summary>
        /// The Submitter of this Job
        /// </summary>
        public IProcessWorkerJobSubmitter Submitter
        {
            get
            {
                return mSubmitter;
            }
        }

        public ProcessWorker Worker
        {
            get
            {
                return mJob.Worker;
            }
        }
        public void Dispose()
        {
            // Release managed resource references
            mChart = null;
            mJob = null;
            mSubmitter = null;
        }

        IProcessWorkerJobSubmitter mSubmitter;
        LNChart mChart;
        IProcessWorkerJob mJob;
        bool mAborted;
    }
}

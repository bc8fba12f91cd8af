// Stands in for the maker's managed graph library (i2.NuGraph), written from the Compact Peacock
// layout's (017) calls: a computation that runs once, reports its state and can be aborted from
// another thread; algorithms started inside it (given it as parent) see the abort through
// Services.CancelManager.
using System;

namespace i2.NuGraph.Algorithms
{
    public enum ComputationState
    {
        Default,
        Running,
        Finished,
        Aborted
    }

    public abstract class ComputationBase
    {
        [ThreadStatic] private static ComputationBase sCurrent;

        private readonly ComputationBase mParent;
        private volatile ComputationState mState = ComputationState.Default;
        private volatile bool mAbortRequested;

        protected ComputationBase() : this(null)
        {
        }

        protected ComputationBase(ComputationBase parent)
        {
            mParent = parent;
        }

        public ComputationState State
        {
            get { return mState; }
        }

        internal static ComputationBase Current
        {
            get { return sCurrent; }
        }

        internal bool IsAborting
        {
            get { return mAbortRequested || (mParent != null && mParent.IsAborting); }
        }

        /// <summary>
        /// Runs InternalCompute on the calling thread. An abort asked for before the first run
        /// still holds, so that run stops at its first check.
        /// </summary>
        public void Compute()
        {
            if (mState != ComputationState.Default)
            {
                mAbortRequested = false;
            }
            ComputationBase previous = sCurrent;
            sCurrent = this;
            mState = ComputationState.Running;
            try
            {
                InternalCompute();
            }
            finally
            {
                sCurrent = previous;
                mState = IsAborting ? ComputationState.Aborted : ComputationState.Finished;
            }
        }

        /// <summary>
        /// Only asks the computation to stop; it stops at its next cancel check.
        /// </summary>
        public void Abort()
        {
            mAbortRequested = true;
        }

        protected abstract void InternalCompute();
    }

    public static class Services
    {
        public interface ICancelManager
        {
            bool IsCanceling { get; }
        }

        private sealed class ComputationCancelManager : ICancelManager
        {
            /// <summary>
            /// True when the computation running on this thread, or one of its parents, was
            /// aborted.
            /// </summary>
            public bool IsCanceling
            {
                get
                {
                    ComputationBase current = ComputationBase.Current;
                    return current != null && current.IsAborting;
                }
            }
        }

        private static readonly ICancelManager sCancelManager = new ComputationCancelManager();

        public static ICancelManager CancelManager
        {
            get { return sCancelManager; }
        }
    }
}

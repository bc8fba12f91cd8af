using System;
using System.Collections.Generic;

namespace i2.Notebook.Internal.Collections
{
    /// <summary>
    /// Keyed collection that raises CollectionChanged after each edit. Between BeginChanges and
    /// EndChanges, or BeginCollectionReorder and EndCollectionReorder, edits are gathered and
    /// raised as one event when the last open bracket closes. Within a batch a value taken out and
    /// put back counts only as changed, so a reorder done by clearing and re-adding reports every
    /// value as changed and none as removed.
    /// </summary>
    public abstract class NotifyingKeyedCollection<TKey, TValue> : KeyedCollection<TKey, TValue>,
        INotifyCollectionChanged<TValue>,
        IBatchedNotification
    {
        public event EventHandler<CollectionChangedEventArgs<TValue>> CollectionChanged;

        private int mChangesDepth;
        private int mReorderDepth;
        private List<TValue> mPendingChanged = new List<TValue>();
        private List<TValue> mPendingRemoved = new List<TValue>();

        protected NotifyingKeyedCollection()
        {
        }

        protected NotifyingKeyedCollection(ValueKeyProvider keyProvider)
            : base(keyProvider)
        {
        }

        public void BeginChanges()
        {
            mChangesDepth++;
        }

        /// <summary>
        /// Outside a batch this does nothing, as a palette added during its collection's batch
        /// gets the closing call without the opening one.
        /// </summary>
        public void EndChanges()
        {
            if (mChangesDepth > 0)
            {
                mChangesDepth--;
                RaisePending();
            }
        }

        public void BeginCollectionReorder()
        {
            mReorderDepth++;
        }

        public void EndCollectionReorder()
        {
            if (mReorderDepth > 0)
            {
                mReorderDepth--;
                RaisePending();
            }
        }

        protected override void OnCollectionChanged(IList<TValue> itemsChanged, IList<TValue> itemsRemoved)
        {
            if (mChangesDepth == 0 && mReorderDepth == 0)
            {
                Raise(itemsChanged, itemsRemoved);
                return;
            }
            foreach (TValue value in itemsRemoved)
            {
                mPendingChanged.Remove(value);
                if (!mPendingRemoved.Contains(value))
                {
                    mPendingRemoved.Add(value);
                }
            }
            foreach (TValue value in itemsChanged)
            {
                mPendingRemoved.Remove(value);
                if (!mPendingChanged.Contains(value))
                {
                    mPendingChanged.Add(value);
                }
            }
        }

        private void RaisePending()
        {
            if (mChangesDepth == 0 && mReorderDepth == 0 &&
                (mPendingChanged.Count > 0 || mPendingRemoved.Count > 0))
            {
                List<TValue> changed = mPendingChanged;
                List<TValue> removed = mPendingRemoved;
                mPendingChanged = new List<TValue>();
                mPendingRemoved = new List<TValue>();
                Raise(changed, removed);
            }
        }

        private void Raise(IEnumerable<TValue> itemsChanged, IEnumerable<TValue> itemsRemoved)
        {
            EventHandler<CollectionChangedEventArgs<TValue>> handler = CollectionChanged;
            if (handler != null)
            {
                handler(this, new CollectionChangedEventArgs<TValue>(itemsChanged, itemsRemoved));
            }
        }
    }
}

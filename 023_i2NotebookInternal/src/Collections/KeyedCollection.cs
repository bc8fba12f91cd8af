using System;
using System.Collections;
using System.Collections.Generic;

using i2.Notebook.Internal.Collections.Mutable;

namespace i2.Notebook.Internal.Collections
{
    /// <summary>
    /// Values held by key, enumerated in the order they were added. The public side only reads;
    /// items are added and removed through IMutableKeyedCollection. Add takes the key from the
    /// ValueKeyProvider handed to the constructor; a collection made without one is filled through
    /// the indexer setter.
    /// </summary>
    public abstract class KeyedCollection<TKey, TValue> :
        IKeyedCollection<TKey, TValue>,
        IMutableKeyedCollection<TKey, TValue>,
        IBatchedNotification
    {
        public delegate TKey ValueKeyProvider(TValue value);

        private readonly ValueKeyProvider mKeyProvider;
        private readonly Dictionary<TKey, TValue> mItems = new Dictionary<TKey, TValue>();
        private readonly List<TKey> mKeys = new List<TKey>();

        protected KeyedCollection()
        {
        }

        protected KeyedCollection(ValueKeyProvider keyProvider)
        {
            mKeyProvider = keyProvider;
        }

        public Int32 Count { get { return mItems.Count; } }

        /// <summary>
        /// An absent key throws KeyNotFoundException; test with ContainsKey first.
        /// </summary>
        public TValue this[TKey key] { get { return mItems[key]; } }

        public Boolean ContainsKey(TKey key)
        {
            return mItems.ContainsKey(key);
        }

        public Boolean ContainsValue(TValue value)
        {
            return mItems.ContainsValue(value);
        }

        public void ForEach(Action<TValue> action)
        {
            foreach (TValue value in this)
            {
                action(value);
            }
        }

        public IEnumerator<TValue> GetEnumerator()
        {
            foreach (TKey key in mKeys)
            {
                yield return mItems[key];
            }
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        /// <summary>
        /// Called once per edit with the values added or replaced and the values taken out.
        /// </summary>
        protected virtual void OnCollectionChanged(IList<TValue> itemsChanged, IList<TValue> itemsRemoved)
        {
        }

        #region IMutableKeyedCollection

        /// <summary>
        /// Setting a new key adds at the end; setting a held key replaces the value in place.
        /// </summary>
        TValue IMutableKeyedCollection<TKey, TValue>.this[TKey key]
        {
            get { return mItems[key]; }
            set
            {
                TValue old;
                List<TValue> removed = new List<TValue>();
                if (mItems.TryGetValue(key, out old))
                {
                    if (!object.Equals(old, value))
                    {
                        removed.Add(old);
                    }
                }
                else
                {
                    mKeys.Add(key);
                }
                mItems[key] = value;
                OnCollectionChanged(new List<TValue> { value }, removed);
            }
        }

        /// <summary>
        /// A key already held throws ArgumentException.
        /// </summary>
        void IMutableKeyedCollection<TKey, TValue>.Add(TValue value)
        {
            if (mKeyProvider == null)
            {
                throw new InvalidOperationException("This collection has no key provider; set items by key.");
            }
            TKey key = mKeyProvider(value);
            mItems.Add(key, value);
            mKeys.Add(key);
            OnCollectionChanged(new List<TValue> { value }, new List<TValue>());
        }

        void IMutableKeyedCollection<TKey, TValue>.RemoveKey(TKey key)
        {
            TValue value;
            if (mItems.TryGetValue(key, out value))
            {
                mItems.Remove(key);
                mKeys.Remove(key);
                OnCollectionChanged(new List<TValue>(), new List<TValue> { value });
            }
        }

        void IMutableKeyedCollection<TKey, TValue>.RemoveValue(TValue value)
        {
            foreach (TKey key in mKeys)
            {
                if (object.Equals(mItems[key], value))
                {
                    ((IMutableKeyedCollection<TKey, TValue>)this).RemoveKey(key);
                    return;
                }
            }
        }

        void IMutableKeyedCollection<TKey, TValue>.Clear()
        {
            if (mKeys.Count > 0)
            {
                List<TValue> removed = new List<TValue>(this);
                mItems.Clear();
                mKeys.Clear();
                OnCollectionChanged(new List<TValue>(), removed);
            }
        }

        #endregion

        #region IBatchedNotification

        // A collection that raises no notifications has nothing to hold back;
        // NotifyingKeyedCollection supplies the batching.
        void IBatchedNotification.BeginCollectionReorder() { }
        void IBatchedNotification.EndCollectionReorder() { }
        void IBatchedNotification.BeginChanges() { }
        void IBatchedNotification.EndChanges() { }

        #endregion
    }
}

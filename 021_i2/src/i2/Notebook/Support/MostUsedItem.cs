/*
 * Holds a name together with a usage count and the time it was last used. The name is fixed once
 * the item is built, while the count and the timestamp can be changed through their properties.
 */
using System;
using System.Security;

namespace i2.Notebook.Support
{
    /// <summary>
    /// An item with a usage count and the time it was last used.
    /// </summary>
    public class MostUsedItem
    {

        public MostUsedItem(string name)
        {
            mName = name;
            mUsedCount = 0;
            // A new item starts with zero uses and is stamped with the current local time
            // (DateTime.Now, not UTC).
            mLastUsed = DateTime.Now;
        }

        public MostUsedItem(string name, int usedCount, DateTime lastUsed)
        {
            mName = name;
            // The int argument widens into the long field, so any restored count fits without
            // loss.
            mUsedCount = usedCount;
            mLastUsed = lastUsed;
        }

        public string Name
        {
            get
            {
                return mName;
            }
        }

        public long UsedCount
        {
            get
            {
                return mUsedCount;
            }
            set
            {
                mUsedCount = value;
            }
        }

        public DateTime LastUsed
        {
            get
            {
                return mLastUsed;
            }
            set
            {
                mLastUsed = value;
            }
        }
        
        /// <summary>
        /// Name has no setter, so this field keeps its constructor value for the item's lifetime.
        /// </summary>
        private string mName;
        private long mUsedCount;
        private DateTime mLastUsed;
    }
}

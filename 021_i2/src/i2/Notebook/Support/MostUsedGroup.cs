/*
 * Counts how often each name is used and ranks the names by count, with the most recent use
 * breaking ties. The group is capped at 256 names. Add records a use and raises GroupChanged, and
 * Items returns a ranked snapshot.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace i2.Notebook.Support
{
    public class MostUsedGroup
    {
        #region Fields
        private const int ListLimit = 256;
        private Dictionary<string, MostUsedItem> mItems;
        #endregion

        #region Events
        public event EventHandler GroupChanged;
        #endregion

        #region Constructor

        public MostUsedGroup()
        {
            mItems = new Dictionary<string, MostUsedItem>();
        }

        #endregion

        #region Methods

        private void OnGroupChanged()
        {
            EventHandler handler = GroupChanged;
            if (handler != null)
                handler(this, EventArgs.Empty);
        }

        public void Add(string name)
        {
            if (name == null)
                return;

            if (!mItems.ContainsKey(name))
            {
                // When a new name arrives at the cap, the lowest-ranked names are dropped down to
                // 255, so the total stays at 256 after the new name is added.
                if (mItems.Count >= ListLimit)
                    PruneLeastUsedItems(ListLimit - 1);
                mItems.Add(name, new MostUsedItem(name));
            }
            MostUsedItem item = mItems[name];
            item.UsedCount++;
            item.LastUsed = DateTime.Now;
            OnGroupChanged();
        }

        private void PruneLeastUsedItems(int count)
        {
            List<MostUsedItem> sorted = GetSortedList();
            // Walks from the lowest rank upward and keeps the first count entries; e.g. with 256
            // items and count 255, only index 255 is removed.
            for (int i = sorted.Count - 1; i > (count - 1); i--)
                mItems.Remove(sorted[i].Name);
        }

        /// <summary>
        /// Exposes the live dictionary; setting it replaces the items without raising GroupChanged
        /// or applying the cap.
        /// </summary>
        public Dictionary<string, MostUsedItem> ItemsInternal
        {
            get { return mItems; }
            set { mItems = value; }
        }

        public ReadOnlyCollection<MostUsedItem> Items
        {
            get { return new ReadOnlyCollection<MostUsedItem>(GetSortedList().ToArray()); }
        }

        private List<MostUsedItem> GetSortedList()
        {
            MostUsedItem[] items = new MostUsedItem[mItems.Values.Count];
            mItems.Values.CopyTo(items, 0);

            List<MostUsedItem> sortedItems = new List<MostUsedItem>(items);
            sortedItems.Sort(delegate(MostUsedItem lhs, MostUsedItem rhs)
            {
                // The negated comparisons sort in descending order: higher UsedCount comes first,
                // and for equal counts the later LastUsed comes first.
                int result = -1 * lhs.UsedCount.CompareTo(rhs.UsedCount);
                if (result == 0)
                    result = -1 * lhs.LastUsed.CompareTo(rhs.LastUsed);
                return result;
            });

            return sortedItems;
        }
        #endregion
    }
}

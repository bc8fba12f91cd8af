/*
 * Keeps a most-recent-first list of up to 256 distinct non-empty strings and raises GroupChanged
 * after every Add or Clear.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace i2.Notebook.Support
{
    public class RecentlyUsedGroup
    {
        private const int ListLimit = 256;

        public event EventHandler GroupChanged;

        private LinkedList<string> mItems;

        public RecentlyUsedGroup()
        {
            mItems = new LinkedList<string>();
        }

        private void OnGroupChanged()
        {
            if (GroupChanged != null)
            {
                GroupChanged(this, EventArgs.Empty);
            }
        }


        public ReadOnlyCollection<string> Items
        {
            get
            {
                // Returns a snapshot copy, most recent first, so later changes do not show in it.
                string[] items = new string[mItems.Count];
                mItems.CopyTo(items, 0);
                return new ReadOnlyCollection<string>(items);
            }
        }

        public void Add(string item)
        {
            // Null or empty items are ignored, but GroupChanged still fires below.
            if (!String.IsNullOrEmpty(item))
            {
                // Removing an existing copy first moves it to the front instead of duplicating it;
                // e.g. adding B to [A, B, C] gives [B, A, C].
                if (mItems.Contains(item))
                {
                    mItems.Remove(item);
                }

                mItems.AddFirst(item);

                // Beyond 256 entries the oldest ones are dropped from the end.
                while (mItems.Count > ListLimit)
                {
                    mItems.RemoveLast();
                }
            }
            OnGroupChanged();
        }

        public void Clear()
        {
            mItems.Clear();
            OnGroupChanged();
        }

    }
}

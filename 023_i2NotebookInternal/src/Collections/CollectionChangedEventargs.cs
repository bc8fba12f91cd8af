/*
 * Event data that carries two sequences, the items changed and the items removed, to handlers of a
 * collection change.
 */
using System;
namespace i2.Notebook.Internal.Collections
{
    public class CollectionChangedEventArgs<TValue> : EventArgs
    {
        public System.Collections.Generic.IEnumerable<TValue> ItemsChanged
        {
            get
            {
                return mItemsChanged;
            }
        }
        public System.Collections.Generic.IEnumerable<TValue> ItemsRemoved
        {
            get
            {
                return mItemsRemoved;
            }
        }
        public CollectionChangedEventArgs(
            System.Collections.Generic.IEnumerable<TValue> itemsChanged,
            System.Collections.Generic.IEnumerable<TValue> itemsRemoved)
        {
            // Keeps the caller's sequences without copying or null checks, so later edits to a
            // passed list show through and a lazy query reruns on each enumeration.
            this.mItemsChanged = itemsChanged;
            this.mItemsRemoved = itemsRemoved;
        }
        private System.Collections.Generic.IEnumerable<TValue> mItemsChanged;
        private System.Collections.Generic.IEnumerable<TValue> mItemsRemoved;
    }
}

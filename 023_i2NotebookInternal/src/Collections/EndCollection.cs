/*
 * Holds the chart's ends in insertion order, keyed by ItemId, and raises CollectionChanged after
 * each edit or once per batch.
 */
using System;

using i2.Notebook.Internal.Models;
using i2.Notebook.Internal.Collections.Mutable;

namespace i2.Notebook.Internal.Collections
{
    /// <summary>
    /// The chart's ends keyed by ItemId.
    /// </summary>
    public sealed class EndCollection :
        NotifyingKeyedCollection<IntPtr, EndModel>
    {
        /// <summary>
        /// Add takes each end's key from this, so adding an end whose ItemId is already held throws
        /// ArgumentException.
        /// </summary>
        private static readonly KeyedCollection<IntPtr, EndModel>.ValueKeyProvider KeyProvider =
            EndCollection.GetKey;
        private static IntPtr GetKey(EndModel model)
        {
            return model.ItemId;
        }

        public EndCollection()
            : base(KeyProvider)
        {
        }
    }
}

/*
 * Holds the chart's links in insertion order, keyed by ItemId, and raises CollectionChanged after
 * each edit or once per batch.
 */
using System;

using i2.Notebook.Internal.Models;
using i2.Notebook.Internal.Collections.Mutable;

namespace i2.Notebook.Internal.Collections
{
    /// <summary>
    /// The chart's links keyed by ItemId.
    /// </summary>
    public sealed class LinkCollection :
        NotifyingKeyedCollection<IntPtr, LinkModel>
    {
        /// <summary>
        /// Add needs this provider, or it throws InvalidOperationException; with it, a link whose
        /// ItemId is already held throws ArgumentException.
        /// </summary>
        private static readonly KeyedCollection<IntPtr, LinkModel>.ValueKeyProvider KeyProvider =
            LinkCollection.GetKey;
        private static IntPtr GetKey(LinkModel model)
        {
            return model.ItemId;
        }

        public LinkCollection()
            : base(KeyProvider)
        {
        }
    }
}

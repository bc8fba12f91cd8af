/*
 * Attribute classes keyed by their ClassId handle, with NotifyingKeyedCollection as the base.
 */
using System;

using i2.Notebook.Internal.Models;
using i2.Notebook.Internal.Collections.Mutable;

namespace i2.Notebook.Internal.Collections
{
    /// <summary>
    /// Holds attribute classes keyed by each model's ClassId handle.
    /// </summary>
    public sealed class AttributeClassCollection :
        NotifyingKeyedCollection<IntPtr, AttributeClassModel>,
        IMutableAttributeClassCollection
    {
        /// <summary>
        /// One static delegate, created once, tells the base how to key each model.
        /// </summary>
        private static readonly KeyedCollection<IntPtr, AttributeClassModel>.ValueKeyProvider KeyProvider =
            AttributeClassCollection.GetKey;
        private static IntPtr GetKey(AttributeClassModel model)
        {
            return model.ClassId;
        }

        public AttributeClassCollection()
            : base(KeyProvider)
        {
        }
    }
}

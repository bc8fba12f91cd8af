/*
 * Attribute instances keyed by InstanceId handle, on the plain KeyedCollection base, which has no
 * change notification, unlike the class collection.
 */
using System;

using i2.Notebook.Internal.Models;
using i2.Notebook.Internal.Collections.Mutable;

namespace i2.Notebook.Internal.Collections
{
    /// <summary>
    /// Refers to attribute instances held elsewhere, keyed by each model's InstanceId handle.
    /// </summary>
    public sealed class AttributeInstanceReferenceCollection :
        KeyedCollection<IntPtr, AttributeInstanceModel>,
        IMutableAttributeInstanceCollection
    {
        /// <summary>
        /// Shared by every instance; the base reads each model's key through it.
        /// </summary>
        private static readonly KeyedCollection<IntPtr, AttributeInstanceModel>.ValueKeyProvider KeyProvider =
            AttributeInstanceReferenceCollection.GetKey;
        private static IntPtr GetKey(AttributeInstanceModel model)
        {
            return model.InstanceId;
        }

        public AttributeInstanceReferenceCollection()
            : base(KeyProvider)
        {
        }
    }
}

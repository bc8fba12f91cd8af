/*
 * Keyed collection of attribute instance models keyed by each model's InstanceId handle; the
 * inherited NotifyingKeyedCollection holds the items, and this class only supplies the key
 * extractor, built once as a static delegate that every instance shares.
 */
using System;

using i2.Notebook.Internal.Models;
using i2.Notebook.Internal.Collections.Mutable;
using i2.Notebook.Internal.Models.Mutable;

namespace i2.Notebook.Internal.Collections
{
    public sealed class AttributeInstanceCollection :
        NotifyingKeyedCollection<IntPtr, AttributeInstanceModel>,
        IMutableAttributeInstanceCollection
    {
        private static readonly KeyedCollection<IntPtr, AttributeInstanceModel>.ValueKeyProvider KeyProvider =
            AttributeInstanceCollection.GetInstanceId;
        private static IntPtr GetInstanceId(AttributeInstanceModel model)
        {
            return model.InstanceId;
        }

        public AttributeInstanceCollection()
            : base(KeyProvider)
        {
        }
    }
}

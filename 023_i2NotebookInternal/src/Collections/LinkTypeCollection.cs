/*
 * Keyed collection of link type models keyed by their TypeId handle; storage comes from the
 * inherited NotifyingKeyedCollection, and this class contributes only a static key delegate that
 * all instances reuse.
 */
using System;

using i2.Notebook.Internal.Models;
using i2.Notebook.Internal.Collections.Mutable;
using i2.Notebook.Internal.Models.Mutable;

namespace i2.Notebook.Internal.Collections
{
    public sealed class LinkTypeCollection :
        NotifyingKeyedCollection<IntPtr, LinkTypeModel>,
        IMutableLinkTypeCollection
    {
        private static readonly KeyedCollection<IntPtr, LinkTypeModel>.ValueKeyProvider KeyProvider = 
            LinkTypeCollection.GetTypeId;
        private static IntPtr GetTypeId(LinkTypeModel model)
        {
            return model.TypeId;
        }

        public LinkTypeCollection()
            : base(KeyProvider)
        {
        }
    }
}

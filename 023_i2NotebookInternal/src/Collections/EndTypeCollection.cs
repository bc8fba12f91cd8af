/*
 * Keyed collection of end type models keyed by each model's TypeId handle; the inherited
 * NotifyingKeyedCollection holds the items, while this class supplies only the key through one
 * static delegate shared by all instances.
 */
using System;

using i2.Notebook.Internal.Models;
using i2.Notebook.Internal.Collections.Mutable;
using i2.Notebook.Internal.Models.Mutable;

namespace i2.Notebook.Internal.Collections
{
    public sealed class EndTypeCollection :
        NotifyingKeyedCollection<IntPtr, EndTypeModel>,
        IMutableEndTypeCollection
    {
        private static readonly KeyedCollection<IntPtr, EndTypeModel>.ValueKeyProvider KeyProvider = 
            EndTypeCollection.GetTypeId;
        private static IntPtr GetTypeId(EndTypeModel model)
        {
            return model.TypeId;
        }

        public EndTypeCollection()
            : base(KeyProvider)
        {
        }
    }
}

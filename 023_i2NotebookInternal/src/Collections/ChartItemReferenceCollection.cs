using System;

using i2.Notebook.Internal.Models;
using i2.Notebook.Internal.Collections.Mutable;

namespace i2.Notebook.Internal.Collections
{
    /// <summary>
    /// Refers to chart items, such as the items of a type or the links of an end, keyed by ItemId.
    /// </summary>
    public sealed class ChartItemReferenceCollection :
        KeyedCollection<IntPtr, ChartItemModel>,
        IMutableChartItemCollection
    {
        private static readonly KeyedCollection<IntPtr, ChartItemModel>.ValueKeyProvider KeyProvider =
            ChartItemReferenceCollection.GetKey;
        private static IntPtr GetKey(ChartItemModel model)
        {
            return model.ItemId;
        }

        public ChartItemReferenceCollection()
            : base(KeyProvider)
        {
        }
    }
}

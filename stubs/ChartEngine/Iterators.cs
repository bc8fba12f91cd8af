// Stands in for the native chart engine's iterators: a fixed list of items taken when the iterator
// is made (so changing the chart while stepping is safe), positioned on its first item. MoveFirst,
// Current and MoveNext step through it until AtLast, which is true once past the last item; For Each
// walks it too.
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Interop.cyriRo;

namespace ChartEngine
{
    public class Iterator : Obj, LNChartItemIterator, LNEndIterator, LNEntityIterator, LNLinkIterator, LNThemeIterator,
        LNBoxIterator, LNIconIterator, LNEventIterator, LNTextBlockIterator, LNOleItemIterator, LNCircleIterator, LNLabelIterator,
        LNConnectionIterator, LNJunctionIterator, LNPositionedItemIterator
    {
        readonly List<object> items;
        int at;

        internal Iterator(IEnumerable<object> items) : this(items, ChartItemTypeMask.ChartItem) { }

        internal Iterator(IEnumerable<object> items, ChartItemTypeMask itemType)
        {
            this.items = items.ToList();
            ItemType = itemType;
        }

        public ChartItemTypeMask ItemType { get; }
        public bool AtLast => at >= items.Count;
        public void MoveFirst() => at = 0;
        public void MoveNext() => at = System.Math.Min(at + 1, items.Count);
        public IEnumerator GetEnumerator() => items.GetEnumerator();
        public object Current => AtLast ? null : items[at];
        public Iterator Duplicate() => new Iterator(items, ItemType) { at = at };

        LNChartItem LNChartItemIterator.Current => (LNChartItem)Current;
        LNEnd LNEndIterator.Current => (LNEnd)Current;
        LNEntity LNEntityIterator.Current => (LNEntity)Current;
        LNLink LNLinkIterator.Current => (LNLink)Current;
        LNTheme LNThemeIterator.Current => (LNTheme)Current;
        LNBox LNBoxIterator.Current => (LNBox)Current;
        LNIcon LNIconIterator.Current => (LNIcon)Current;
        LNEvent LNEventIterator.Current => (LNEvent)Current;
        LNTextBlock LNTextBlockIterator.Current => (LNTextBlock)Current;
        LNOleItem LNOleItemIterator.Current => (LNOleItem)Current;
        LNConnection LNConnectionIterator.Current => (LNConnection)Current;
        LNJunction LNJunctionIterator.Current => (LNJunction)Current;
        LNPositionedItem LNPositionedItemIterator.Current => (LNPositionedItem)Current;

        LNChartItemIterator LNChartItemIterator.Duplicate() => Duplicate();
        LNEntityIterator LNEntityIterator.Duplicate() => Duplicate();
        LNBoxIterator LNBoxIterator.Duplicate() => Duplicate();
        LNIconIterator LNIconIterator.Duplicate() => Duplicate();
        LNEventIterator LNEventIterator.Duplicate() => Duplicate();
        LNTextBlockIterator LNTextBlockIterator.Duplicate() => Duplicate();
        LNOleItemIterator LNOleItemIterator.Duplicate() => Duplicate();
        LNPositionedItemIterator LNPositionedItemIterator.Duplicate() => Duplicate();
    }
}

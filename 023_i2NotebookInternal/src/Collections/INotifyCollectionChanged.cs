/*
 * Generic event contract raising CollectionChangedEventArgs typed by the collection's value type.
 */
using System;
using System.Collections.Specialized;

namespace i2.Notebook.Internal.Collections
{
    public interface INotifyCollectionChanged<TValue>
    {
        event EventHandler<CollectionChangedEventArgs<TValue>> CollectionChanged;
    }
}

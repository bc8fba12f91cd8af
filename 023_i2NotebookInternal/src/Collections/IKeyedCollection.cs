/*
 * Read-only keyed lookup over values: a count, an indexer by key, and membership tests by key or
 * by value.
 */
using System;
using System.Collections.Generic;

namespace i2.Notebook.Internal.Collections
{
    public interface IKeyedCollection<TKey, TValue> : IEnumerable<TValue>
    {
        Int32 Count { get; }
        TValue this[TKey key] { get; }
        Boolean ContainsKey(TKey key);
        Boolean ContainsValue(TValue value);
    }
}

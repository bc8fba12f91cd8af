/*
 * Internal keyed collection contract that adds writing by key, adding values, removal by key or by
 * value, and clearing to the read operations.
 */
using System;
using i2.Notebook.Internal.Models;

namespace i2.Notebook.Internal.Collections.Mutable
{
    interface IMutableKeyedCollection<TKey, TValue>
    {
        TValue this[TKey key]
        {
            set;
            get;
        }
        Int32 Count { get; }
        Boolean ContainsKey(TKey key);
        Boolean ContainsValue(TValue value);

        void Add(TValue value);
        void RemoveKey(TKey key);
        void RemoveValue(TValue value);
        void Clear();
    }
}

using System;
using System.Collections;
using System.Collections.Generic;

namespace Iesi.Collections.Generic
{
    /// <summary>
    /// Sets contain no duplicate elements.  A Set may contain at most
    /// one null element.
    /// </summary>
    /// <remarks>
    /// This interface represents the mathematical notion of a set, and is the
    /// .Net Collections Frameworks from java.util.Set.  This interface makes
    /// no guarantees concerning the order of iteration.
    /// </remarks>
    public interface ISet<T> : ICollection<T>, IEnumerable<T>, IEnumerable, System.ICloneable
    {
        /// <summary>
        /// Set union
        /// </summary>
        ISet<T> Union(ISet<T> a);

        /// <summary>
        /// Set intersection
        /// </summary>
        ISet<T> Intersect(ISet<T> a);

        /// <summary>
        /// Set Minus
        /// </summary>
        ISet<T> Minus(ISet<T> a);

        /// <summary>
        /// Symetric Set Difference
        /// </summary>
        ISet<T> ExclusiveOr(ISet<T> a);


        /// <summary>
        /// Contains, Remove and Count come from ICollection&lt;T&gt;, so only the set-specific
        /// members are declared here.
        /// </summary>
        bool ContainsAll(ICollection<T> c);

        bool IsEmpty { get; }

        bool Add(T o);

        bool AddAll(ICollection<T> c);

        /// <summary>
        /// In ListSet&lt;T&gt;, these return true when at least one element was removed.
        /// </summary>
        bool RemoveAll(ICollection<T> c);

        bool RetainAll(ICollection<T> c);
    }
}

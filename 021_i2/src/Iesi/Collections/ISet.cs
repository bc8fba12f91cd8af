using System;
using System.Collections;

namespace Iesi.Collections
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
    public interface ISet : ICollection, IEnumerable, System.ICloneable
    {
        /// <summary>
        /// Set union
        /// </summary>
        ISet Union(ISet a);

        /// <summary>
        /// Set intersection
        /// </summary>
        ISet Intersect(ISet a);

        /// <summary>
        /// Set Minus
        /// </summary>
        ISet Minus(ISet a);
        
        /// <summary>
        /// Symetric Set Difference
        /// </summary>
        ISet ExclusiveOr(ISet a);		

        bool Contains(object o);

        bool ContainsAll(ICollection c);

        bool IsEmpty { get; }

        /// <summary>
        /// Returns a bool so callers can tell whether the element was added; ListSet&lt;T&gt;
        /// returns false for a duplicate.
        /// </summary>
        bool Add(object o);

        bool AddAll(ICollection c);

        bool Remove(object o);

        bool RemoveAll(ICollection c);

        /// <summary>
        /// Keeps only the elements also found in c; ListSet&lt;T&gt; does this by removing the
        /// rest.
        /// </summary>
        bool RetainAll(ICollection c);

        void Clear();
    }
}

using System;
using System.Collections;
using System.Collections.Generic;

namespace Iesi.Collections.Generic
{
	/// <summary>
	/// A sorted set, based on SortedDictionary
	/// </summary>
	[Serializable]
	public class SortedSet<T> : DictionarySet<T>
	{
		/// <summary>
		/// Initializes a new instance of the SortedSet class that is empty and uses 
		/// the natural comparer of its values.
		/// </summary>
		public SortedSet()
		{
			// Without a comparer the entries are kept in a SortedDictionary, which inserts in
			// O(log n).
			t = new SortedDictionary<T,object>();
		}

		/// <summary>
		/// Initializes a new instance of the SortedSet class that is empty and uses 
		/// the specified IComparer to compare the entries of the set.
		/// </summary>
		/// <param name="comparer"></param>
		public SortedSet(IComparer<T> comparer)
		{
			// With a comparer a SortedList is used instead, which inserts in O(n) but stores
			// entries in compact arrays. Both order entries by the comparer.
			t = new SortedList<T,object>(comparer);
		}

		/// <summary>
		/// Initializes a new instance of the Set class containing the 
		/// unique elements of the specified collection
		/// using the default comparer for its type.
		/// </summary>
		/// <param name="initialValues"></param>
		public SortedSet(ICollection<T> initialValues)
			: this()
		{
			AddAll(initialValues);
		}

		/// <summary>
		/// Initializes a new instance of the Set class containing the 
		/// unique elements of the specified collection
		/// using the default comparer for its type.
		/// </summary>
		/// <param name="initialValues"></param>
		public SortedSet(ICollection initialValues)
			: this()
		{
			((Iesi.Collections.ISet)this).AddAll(initialValues);
		}

		/// <summary>
		/// Initializes a new instance of the Set class containing the 
		/// unique elements of the specified collection
		/// and using the specified comparer.
		/// </summary>
		/// <param name="initialValues"></param>
		/// <param name="comparer"></param>
		public SortedSet(ICollection<T> initialValues, IComparer<T> comparer)
			: this(comparer)
		{
			// The comparer is set by this(comparer) before any value is added, so the initial
			// values are already ordered by it.
			AddAll(initialValues);
		}
	}
}

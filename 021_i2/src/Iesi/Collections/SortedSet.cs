/*
 * Set whose elements are kept as keys of a SortedList, so they stay ordered by the given IComparer
 * or, without one, by the elements' own comparison. Constructors that take initial values chain
 * first, so the list exists before AddAll runs.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace Iesi.Collections
{
	/// <summary>
	/// Summary description for SortedSet.
	/// </summary>
	[Serializable]
	public class SortedSet : DictionarySet
	{
		public SortedSet()
		{
			InternalDictionary = new System.Collections.SortedList();
		}

		public SortedSet(IComparer comparer) 
		{
			InternalDictionary = new System.Collections.SortedList(comparer);
		}

		public SortedSet(ICollection initialValues)
			: this()
		{
			AddAll(initialValues);
		}

		public SortedSet(ICollection initialValues, IComparer comparer)
			: this(comparer) 
		{
			AddAll(initialValues);
		}
	}
}

using System;
using System.Collections.Generic;

namespace Iesi.Collections.Generic
{
	/// <summary>
	/// A set kept in a hash table: fast membership, no particular order.
	/// </summary>
	[Serializable]
	public class HashedSet<T> : DictionarySet<T>
	{
		public HashedSet()
		{
			t = new Dictionary<T, object>();
		}

		public HashedSet(ICollection<T> initialValues) : this()
		{
			AddAll(initialValues);
		}
	}
}

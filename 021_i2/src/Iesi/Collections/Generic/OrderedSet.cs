using System;
using System.Collections.Generic;


namespace Iesi.Collections.Generic
{
	[Serializable]
	public class OrderedSet<T> : DictionarySet<T>
	{
		public OrderedSet()
		{
			t = new System.Collections.Generic.Dictionary<T,object>();
		}	

		public OrderedSet(ICollection<T> initialValues) : this()
		{
			AddAll(initialValues);
		}

		/// <summary>
		/// A Dictionary gives a freed slot to the next key added, which would put that key ahead of
		/// older ones; copying the rest into a fresh Dictionary closes the gap, so keys stay in
		/// insertion order.
		/// </summary>
		public override bool Remove(T o)
		{
			if (!base.Remove(o))
				return false;
			t = new System.Collections.Generic.Dictionary<T,object>(t);
			return true;
		}
	}
}

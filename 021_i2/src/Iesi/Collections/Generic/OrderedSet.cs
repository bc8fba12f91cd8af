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
	}
}

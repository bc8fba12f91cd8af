using System;
using System.Collections;

namespace Iesi.Collections
{
	/// <summary>
	/// A set kept as the keys of a dictionary; the derived set chooses the dictionary, and with it
	/// the order of the elements.
	/// </summary>
	[Serializable]
	public abstract class DictionarySet : Set
	{
		private static readonly object PlaceholderObject = new object();

		protected IDictionary InternalDictionary;

		public override bool Add(object o)
		{
			if (InternalDictionary.Contains(o))
				return false;
			InternalDictionary.Add(o, PlaceholderObject);
			return true;
		}

		public override bool AddAll(ICollection c)
		{
			bool changed = false;
			foreach (object o in c)
				changed |= Add(o);
			return changed;
		}

		public override void Clear()
		{
			InternalDictionary.Clear();
		}

		public override bool Contains(object o)
		{
			return InternalDictionary.Contains(o);
		}

		public override bool ContainsAll(ICollection c)
		{
			foreach (object o in c)
			{
				if (!Contains(o))
					return false;
			}
			return true;
		}

		public override bool IsEmpty
		{
			get { return InternalDictionary.Count == 0; }
		}

		public override bool Remove(object o)
		{
			bool contains = Contains(o);
			if (contains)
				InternalDictionary.Remove(o);
			return contains;
		}

		public override bool RemoveAll(ICollection c)
		{
			bool changed = false;
			foreach (object o in c)
				changed |= Remove(o);
			return changed;
		}

		public override bool RetainAll(ICollection c)
		{
			// The elements to drop are gathered first, so the dictionary does not change while it
			// is enumerated.
			HashedSet keep = new HashedSet(c);
			ArrayList remove = new ArrayList();
			foreach (object o in this)
			{
				if (!keep.Contains(o))
					remove.Add(o);
			}
			return RemoveAll(remove);
		}

		public override void CopyTo(Array array, int index)
		{
			InternalDictionary.Keys.CopyTo(array, index);
		}

		public override int Count
		{
			get { return InternalDictionary.Count; }
		}

		public override bool IsSynchronized
		{
			get { return false; }
		}

		public override object SyncRoot
		{
			get { return InternalDictionary.SyncRoot; }
		}

		public override IEnumerator GetEnumerator()
		{
			return InternalDictionary.Keys.GetEnumerator();
		}
	}
}

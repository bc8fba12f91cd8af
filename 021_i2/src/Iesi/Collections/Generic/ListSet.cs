/*
 * Keeps a set of distinct T values as the keys of a ListDictionary, so enumeration follows
 * insertion order and each lookup walks the list. Add and Remove test membership first, and that
 * test gives their true or false result. The bulk methods loop over those single-item calls, and
 * enumeration hands out a copied key list.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace Iesi.Collections.Generic
{
	/// <summary>
	/// Summary description for ListSet<T> .
	/// </summary>
	[Serializable]
	public class ListSet<T> : DictionarySet<T>
	{
		/// <summary>
		/// The members of this class keep their elements here as keys; the values stored against
		/// the keys are never read.
		/// </summary>
		protected IDictionary InternalDictionary;

		public ListSet()
		{
			InternalDictionary = new System.Collections.Specialized.ListDictionary();
		}

		/// <summary>
		/// Chains to the parameterless constructor so the dictionary exists before AddAll runs;
		/// duplicates in initialValues collapse to one element.
		/// </summary>
		public ListSet(ICollection<T> initialValues)
			: this()
		{
			AddAll(initialValues);
		}

		#region ISet Members

		public override bool Add(T o)
		{
			if (InternalDictionary.Contains(o) == true)
				return false;

			InternalDictionary.Add(o, Placeholder);
			return true;
		}

		/// <summary>
		/// Returns true if at least one element was new; e.g. adding {a, b} to {a} adds only b and
		/// returns true.
		/// </summary>
		public override bool AddAll(ICollection<T> c)
		{
			bool modified = false;

			foreach (T o in c) 
				modified |= Add(o);

			return modified;
		}

		public override void Clear() 
		{
			InternalDictionary.Clear();
		}

		public override bool Contains(T o) 
		{
			return InternalDictionary.Contains(o);
		}

		public override bool ContainsAll(ICollection<T> c) 
		{
			foreach (T o in c)
				if (Contains(o) == false)
					return false;

			return true;
		}

		public override bool IsEmpty 
		{
			get 
			{
				return InternalDictionary.Count == 0;
			}
		}

		public override bool Remove(T o)
		{
			bool result = Contains(o);
			
			if (result == true)
				InternalDictionary.Remove(o);

			return result;
		}

		public override bool RemoveAll(ICollection<T> c) 
		{
			bool modified = false;

			foreach (T o in c) 
				modified |= Remove(o);

			return modified;
		}

		/// <summary>
		/// Collects the elements missing from c first, then removes them with RemoveAll; e.g. {a,
		/// b, c} retaining {b, x} removes a and c and returns true, while retaining a superset
		/// removes nothing and returns false.
		/// </summary>
		public override bool RetainAll(ICollection<T> c) 
		{
			Set<T> keepers = new HashedSet<T>(c);
			Set<T> removals = new HashedSet<T>();

			foreach (T o in this) 
			{
				if (keepers.Contains(o) == false) 
					removals.Add(o);
			}

			return RemoveAll(removals);
		}
		#endregion

		#region ICollection Members

		public override void CopyTo(T[] array, int index) 
		{
			InternalDictionary.Keys.CopyTo(array, index);
		}

		public override int Count 
		{
			get 
			{
				return InternalDictionary.Count;
			}
		}

		public override bool IsSynchronized 
		{
			get 
			{
				return false;
			}
		}

		public override object SyncRoot 
		{
			get 
			{
				return InternalDictionary.SyncRoot;
			}
		}
		#endregion

		#region IEnumerable Members

		public override System.Collections.Generic.IEnumerator<T> GetEnumerator() 
		{
			// Copies the keys into a new list, so the caller enumerates a snapshot and changes to
			// the set during the loop do not affect it.
			System.Collections.Generic.ICollection<T> keys = new System.Collections.Generic.List<T>(InternalDictionary.Keys.Count);
			foreach (object key in InternalDictionary.Keys)
				keys.Add((T)key);
			return keys.GetEnumerator();
		}

		#endregion

		#region ICollection<T> Members

		public override bool IsReadOnly 
		{
			get 
			{
				return InternalDictionary.IsReadOnly;
			}
		}

		#endregion
		
		#region Protected methods

		protected override void NonGenericCopyTo(Array array, int index) 
		{
			InternalDictionary.Keys.CopyTo(array, index);
		}
		#endregion
	}
}

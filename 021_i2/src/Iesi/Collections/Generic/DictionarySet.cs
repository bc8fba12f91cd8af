/*
 * Implements every Set<T> operation on top of a dictionary whose keys are the set's elements and
 * whose values are all one shared placeholder object. A subclass must assign t before any member
 * runs. The kind of dictionary it picks decides the order seen by enumeration and CopyTo. The bulk
 * operations loop over the single-element Add, Remove and Contains, so each one reports whether
 * anything changed.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace Iesi.Collections.Generic
{
	[Serializable]
	public abstract class DictionarySet<T> : Set<T>
	{
		/// <summary>
		/// One instance is shared by all sets of the same T; values carry no meaning, only keys
		/// matter.
		/// </summary>
		private static readonly object PlaceholderObject = new object();

		protected System.Collections.Generic.IDictionary<T,object> t;
		
		protected object Placeholder
		{
			get { return PlaceholderObject;	}
		}

		#region Set Members

		public override bool Add(T o)
		{
			if ( t.ContainsKey(o) )
				return false;
			else
			{
				t.Add(o, PlaceholderObject);
				return true;
			}
		}

		public override bool AddAll(ICollection<T> c)
		{
			bool result = false;
			// Returns true if at least one element was new; e.g. adding {2,3} to {1,2} adds 3 and
			// returns true.
			foreach (T o in c) result |= Add(o);
			return result;
		}
	
		public override void Clear()
		{
			t.Clear();
		}

		public override bool Contains(T o)
		{
			return t.ContainsKey(o);
		}

		public override bool ContainsAll(ICollection<T> c)
		{
			foreach( T test in c )
			{
				if( !Contains(test) ) return false;	
			}
			return true;
		}

		public override bool IsEmpty
		{
			get { return t.Count==0; }
		}

		public override bool Remove(T o)
		{
			bool contains = Contains(o);
			if(contains)
			{
				t.Remove(o);
			}
			return contains;
		}

		public override bool RemoveAll(ICollection<T> c)
		{
			bool result = false;
			foreach(T o in c) result |= Remove(o);
			return result;
		}

		public override bool RetainAll(ICollection<T> c) 
		{
			// Removals are gathered into a separate set first, since removing from t while
			// enumerating this set would invalidate the enumerator.
			Set<T> copy = new HashedSet<T>(c);
			Set<T> remove = new HashedSet<T>();
			foreach(T element in this) 
			{
				if(!copy.Contains(element))
				{
					remove.Add(element);
				}
			}
			return RemoveAll(remove);
		}

		public override void CopyTo(T[] array, int index)
		{
			t.Keys.CopyTo(array, index);
		}
		
		#endregion
	
		#region ICollection Members

		public override int Count
		{
			get { return t.Count; }
		}
	
		public override bool IsSynchronized
		{
			get { return false; }
		}

		public override object SyncRoot
		{
			get { return ((System.Collections.ICollection)t).SyncRoot; }
		}
	
		#endregion
	
		#region IEnumerable Members

		public override IEnumerator<T> GetEnumerator()
		{
			return t.Keys.GetEnumerator();
		}

		#endregion

		public override bool IsReadOnly
		{
			get { return t.IsReadOnly; }
		}

		protected override void NonGenericCopyTo(Array array, int index)
		{
			((System.Collections.ICollection)t.Keys).CopyTo(array, index);
		}
	}
}

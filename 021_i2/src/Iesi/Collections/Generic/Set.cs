/*
 * Defines set algebra on top of a handful of abstract primitives that a subclass supplies. Union,
 * Intersect, Minus and ExclusiveOr each clone this set through its runtime type and then change
 * the clone with AddAll, RetainAll, RemoveAll, Add or Remove, so neither operand is modified. The
 * static overloads and operators add rules for null operands before delegating to the instance
 * methods. The non-generic ISet interface is implemented explicitly by filtering or casting
 * objects to T and passing them to the generic members.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Security;

namespace Iesi.Collections.Generic
{
	[Serializable]
	public abstract class Set<T> : ISet<T>, ICollection<T>, Iesi.Collections.ISet
	{
		#region ISet Members

		public abstract bool Add(T o);

		public abstract bool AddAll(ICollection<T> c);

		public abstract void Clear();

		public abstract bool Contains(T o);

		public abstract bool ContainsAll(ICollection<T> c);

		public abstract bool IsEmpty {get;}

		public abstract bool Remove(T o);

		public abstract bool RemoveAll(ICollection<T> c);

		public abstract bool RetainAll(ICollection<T> c);

		public abstract void CopyTo(T[] array, int index);
		
		public virtual ISet<T> Union(ISet<T> a)
		{
			// A null argument yields a plain copy of this set.
			ISet<T> union = (ISet<T>)Clone();
			if (a != null)
			{
				union.AddAll(a);
			}
			return union;
		}

		/// <summary>
		/// Both null gives null; one null gives a copy of the other; otherwise a.Union(b).
		/// </summary>
		public static ISet<T> Union(ISet<T> a, ISet<T> b)
		{
			if (a == null && b == null) 
			{
				return null;
			}
			else if (a == null) 
			{
				return (ISet<T>)b.Clone();
			}
			else if (b == null) 
			{
				return (ISet<T>)a.Clone();
			}
			else 
			{
				return a.Union(b);
			}
		}

		public static Set<T> operator |(Set<T> a, Set<T> b)
		{
			// The cast holds because Union returns a clone of a Set<T> operand, or null when both
			// are null.
			return (Set<T>)Union(a, b);
		}

        public virtual ISet<T> Intersect(ISet<T> a)
		{
			// A null argument clears the copy, so intersecting with null gives an empty set of
			// this set's type.
			ISet<T> intersection = (ISet<T>)Clone();
            if (a != null)
                intersection.RetainAll(a);
            else
                intersection.Clear();

            return intersection;
		}

		public static ISet<T> Intersect(ISet<T> a, ISet<T> b)
		{
			if (a == null && b == null) 
			{
				return null;
			}
			else if (a == null) 
			{
                // a is null here, so this asks b to intersect with null, which returns an empty
                // set of b's type rather than null.
                return b.Intersect(a);
			}
			else 
			{
				return a.Intersect(b);
			}
		}

		public static Set<T> operator &(Set<T> a, Set<T> b)
		{
			return (Set<T>)Intersect(a, b);
		}

        public virtual ISet<T> Minus(ISet<T> a)
		{
			ISet<T> minus = (ISet<T>)Clone();
            if (a != null)
                minus.RemoveAll(a);
			return minus;
		}

		public static ISet<T> Minus(ISet<T> a, ISet<T> b)
		{
            if (a == null) return null;
            // A null b is treated as the empty set and gives a copy of a.
            return a.Minus(b);
		}

		public static Set<T> operator -(Set<T> a, Set<T> b)
		{
			return (Set<T>)Minus(a, b);
		}

		public virtual ISet<T> ExclusiveOr(ISet<T> a)
		{
			ISet<T> xor = (ISet<T>)Clone();
			// Each element of a flips membership in the copy: {1,2} xor {2,3} removes 2 and adds
			// 3, giving {1,3}.
			foreach ( T element in a )
			{
				if ( xor.Contains(element) )
				{
					xor.Remove(element);
				}
				else
				{
					xor.Add(element);
				}
			}
			return xor;
		}

		public static ISet<T> ExclusiveOr(ISet<T> a, ISet<T> b)
		{
			if (a == null && b == null) 
			{
				return null;
			}
			else if (a == null) 
			{
				return (ISet<T>)b.Clone();
			}
			else if (b == null) 
			{
				return (ISet<T>)a.Clone();
			}
			else 
			{
				return a.ExclusiveOr(b);
			}
		}

		public static Set<T> operator ^(Set<T> a, Set<T> b)
		{
			return (Set<T>)ExclusiveOr(a, b);
		}

		public virtual Object Clone()
		{
			// Activator needs the runtime type to have a public parameterless constructor. The new
			// instance is filled through AddAll, so it holds the same element references as this
			// set.
			Set<T> result = (Set<T>)Activator.CreateInstance(this.GetType());
			result.AddAll(this);
			return result;
		}
		
		#endregion

		#region ICollection Members

		public abstract int Count { get; }

		public abstract bool IsSynchronized { get; }

		public abstract object SyncRoot { get; }

		#endregion
		#region IEnumerable Members

		public abstract IEnumerator<T> GetEnumerator();

		#endregion

		#region ICollection Members

		public virtual bool IsReadOnly
		{
			get { return false; }
		}

		IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}

		/// <summary>
		/// ICollection&lt;T&gt;.Add returns void, so the duplicate flag from Add is dropped.
		/// </summary>
		void ICollection<T>.Add(T item)
		{
			Add(item);
		}

		#endregion
		#region NonGeneric implementation

		protected abstract void NonGenericCopyTo(Array array, int index);

		protected virtual Iesi.Collections.ISet NonGenericUnion(Iesi.Collections.ISet a)
		{
			Iesi.Collections.ISet union = (Iesi.Collections.ISet)Clone();
			if (a != null)
			{
				union.AddAll(a);
			}
			return union;
		}

		protected virtual Iesi.Collections.ISet NonGenericMinus(Iesi.Collections.ISet a)
		{
            Iesi.Collections.ISet minus = (Iesi.Collections.ISet)Clone();
            if (a != null)
                minus.RemoveAll(a);
            return minus;
		}

		protected virtual Iesi.Collections.ISet NonGenericIntersect(Iesi.Collections.ISet a)
		{
            Iesi.Collections.ISet intersection = (Iesi.Collections.ISet)Clone();
            if (a != null)
                intersection.RetainAll(a);
            else
                intersection.Clear();
            return intersection;
		}

		protected virtual Iesi.Collections.ISet NonGenericExclusiveOr(Iesi.Collections.ISet a)
		{
			Iesi.Collections.ISet xor = (Iesi.Collections.ISet)Clone();
			foreach ( object element in a )
			{
				if ( xor.Contains(element) )
				{
					xor.Remove(element);
				}
				else
				{
					xor.Add(element);
				}
			}
			return xor;
		}

		#endregion

		#region ICollection Members

		void System.Collections.ICollection.CopyTo(Array array, int index)
		{
			NonGenericCopyTo(array, index);
		}

		#endregion
		#region ISet Members

		Iesi.Collections.ISet Iesi.Collections.ISet.Union(Iesi.Collections.ISet a)
		{
			return NonGenericUnion(a);
		}

		Iesi.Collections.ISet Iesi.Collections.ISet.Intersect(Iesi.Collections.ISet a)
		{
			return NonGenericIntersect(a);
		}

		Iesi.Collections.ISet Iesi.Collections.ISet.Minus(Iesi.Collections.ISet a)
		{
			return NonGenericMinus(a);
		}

		Iesi.Collections.ISet Iesi.Collections.ISet.ExclusiveOr(Iesi.Collections.ISet a)
		{
			return NonGenericExclusiveOr(a);
		}

		bool Iesi.Collections.ISet.Contains(object o)
		{
			// An object that is not a T, null included, is reported absent rather than cast.
			return (o is T) && Contains((T)o);
		}

		bool Iesi.Collections.ISet.ContainsAll(ICollection c)
		{
			// Any element that is not a T means this set cannot hold all of c, so it returns false
			// without checking the rest.
			List<T> l = new List<T>(c.Count);
			foreach(object o in c)
            {
                if (o is T)
                    l.Add((T)o);
                else
                    return false;
            }
			return ContainsAll(l);
		}

		bool Iesi.Collections.ISet.Add(object o)
		{
			// Unlike Contains and Remove, a non-T object here fails the cast and throws.
			return Add((T)o);
		}

		bool Iesi.Collections.ISet.AddAll(ICollection c)
		{
			bool result = false;
			// The foreach casts each item to T, so a non-T item throws partway through, after the
			// earlier items have been added.
			foreach(T o in c) result |= Add(o);
			return result;
		}

		bool Iesi.Collections.ISet.Remove(object o)
		{
			return (o is T) && Remove((T)o);
		}

		bool Iesi.Collections.ISet.RemoveAll(ICollection c)
		{
			// Items that are not T cannot be in the set and are skipped.
			List<T> l = new List<T>(c.Count);
			foreach(object o in c)
				if (o is T)
					l.Add((T)o);
			return RemoveAll(l);
		}

		bool Iesi.Collections.ISet.RetainAll(ICollection c)
		{
			// Non-T items are left out of the retained list; they could never match an element, so
			// dropping them changes nothing.
			List<T> l = new List<T>(c.Count);
			foreach(object o in c)
				if (o is T)
					l.Add((T)o);
			return RetainAll(l);
		}

		#endregion
	}
}

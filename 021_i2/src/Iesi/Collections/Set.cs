/*
 * Builds union, intersection, difference and symmetric difference from the abstract members alone.
 * Every operation starts from Clone, which creates a new instance of the runtime type and fills it
 * with AddAll. The operation then adds, keeps or removes elements of the operand in that copy and
 * returns it.
 */
using System;
using System.Collections;

namespace Iesi.Collections
{
	/// <summary>
	/// The set operations over the abstract members a concrete set provides. Each operation works
	/// on a clone, so neither operand changes.
	/// </summary>
	[Serializable]
	public abstract class Set : ISet
	{
		public abstract bool Add(object o);
		public abstract bool AddAll(ICollection c);
		public abstract void Clear();
		public abstract bool Contains(object o);
		public abstract bool ContainsAll(ICollection c);
		public abstract bool IsEmpty { get; }
		public abstract bool Remove(object o);
		public abstract bool RemoveAll(ICollection c);
		public abstract bool RetainAll(ICollection c);
		public abstract void CopyTo(Array array, int index);
		public abstract int Count { get; }
		public abstract bool IsSynchronized { get; }
		public abstract object SyncRoot { get; }
		public abstract IEnumerator GetEnumerator();

		public virtual ISet Union(ISet a)
		{
			ISet union = (ISet)Clone();
			if (a != null)
				union.AddAll(a);
			return union;
		}

		public virtual ISet Intersect(ISet a)
		{
			ISet intersection = (ISet)Clone();
			if (a != null)
				intersection.RetainAll(a);
			else
				intersection.Clear();
			return intersection;
		}

		public virtual ISet Minus(ISet a)
		{
			ISet minus = (ISet)Clone();
			if (a != null)
				minus.RemoveAll(a);
			return minus;
		}

		public virtual ISet ExclusiveOr(ISet a)
		{
			ISet xor = (ISet)Clone();
			// For example, {1,2} with {2,3}: 2 is present and so removed, 3 is absent and so
			// added, giving {1,3}.
			foreach (object element in a)
			{
				if (xor.Contains(element))
					xor.Remove(element);
				else
					xor.Add(element);
			}
			return xor;
		}

		public virtual object Clone()
		{
			// The concrete class needs a public parameterless constructor, or CreateInstance
			// throws MissingMethodException, and every operation above fails with it.
			Set result = (Set)Activator.CreateInstance(GetType());
			result.AddAll(this);
			return result;
		}
	}
}

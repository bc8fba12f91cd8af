using System;
using System.Collections;

namespace Iesi.Collections
{
	/// <summary>
	/// A <see cref="Set"/> implementation that preserves no order.
	/// </summary>
	[Serializable]
	public class HashedSet : DictionarySet 
	{

		/// <summary>
		/// Initializes a new instance of the <see cref="HashedSet"/> class.
		/// </summary>
		public HashedSet() 
		{
			// Hashtable keys give no iteration order and use each element's Equals and GetHashCode
			// to decide membership.
			this.InternalDictionary = new Hashtable();
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="HashedSet"/> class.
		/// </summary>
		/// <param name="initialValues">The initial values.</param>
		public HashedSet(ICollection initialValues) : this() 
		{
			AddAll(initialValues);
		}
	}
}

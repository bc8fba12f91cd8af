using System;
using System.Collections;
using System.Windows.Forms;

namespace i2.Windows.Forms
{
	/// <summary>
	///	A class lets you work with a collection of ListBoxItems which are represented as elements in a ListBox.
	/// </summary>
	public class ListBoxItemCollection : IList, ICollection, IEnumerable
	{
	    /// <summary>
	    /// Typed as this library's ListBox, whose Items property returns this collection. Every
	    /// access below casts to the base System.Windows.Forms.ListBox to reach its
	    /// ObjectCollection; without the cast, members such as Count would call back into this
	    /// collection without end.
	    /// </summary>
	    private ListBox			m_owner;					// The control that this collection is related to

		/// <summary>
		/// You create an instance of the ListBoxItemCollection when the ListBox is instantiated. An overloaded class
		/// constructor allows specification of the ListBox that will contain the ListBoxItemCollection. 
		/// </summary>
		public ListBoxItemCollection(ListBox owner)
		{
			if (owner == null) 
			{
				throw new ArgumentNullException("owner");
			}
			m_owner = owner;
		}

		#region ICollection Interface

		/// <summary>
		/// Represents an ICollection.Count value that returns the number of items in the ListBoxItemCollection.
		/// </summary>
		public virtual int Count
		{
			get
			{
                return ((System.Windows.Forms.ListBox)m_owner).Items.Count;
			}
		}

		/// <summary>
		/// Implements the ICollection.CopyTo method and copies ListBoxItemCollection values to a one-dimensional 
		/// array at the specified index.
		/// </summary>
		void ICollection.CopyTo(Array destination, int index)
		{
			CopyTo(destination, index);
		}

		/// <summary>
		/// Implements the ICollection.CopyTo method and copies ListBoxItemCollection values to a one-dimensional 
		/// array at the specified index.
		/// </summary>
		protected void CopyTo(Array destination, int index)
		{
			// Only ListBoxItem[] arrays are accepted; any other array type fails this cast.
			CopyTo((ListBoxItem[])destination, index);
		}

		/// <summary>
		/// Copies the ListBoxItemCollection values to a one-dimensional array at the specified index.
		/// </summary>
		public virtual void CopyTo(ListBoxItem[] destination, int index)
		{	
			ListBoxItemCollectionEnumerator it = GetEnumerator();
            
			while (it.MoveNext())
			{
				// The destination needs room for Count elements from index on, e.g. 5 items copied
				// at index 2 need a length of at least 7.
				destination[index++] = it.Current;
			}
		}

		/// <summary>
		/// Implements the Icollection.IsSynchronized method. 
		/// </summary>
		bool ICollection.IsSynchronized
		{
			get
			{
				return IsSynchronized;
			}
		}

		/// <summary>
		/// Implements the Icollection.IsSynchronized method.
		/// </summary>
		protected bool IsSynchronized
		{
			get
			{
				return false;
			}
		}
		
		/// <summary>
		/// Implements the Icollection.SyncRoot method. 
		/// </summary>
		object ICollection.SyncRoot
		{
			get
			{
				return SyncRoot;
			}
		}

		/// <summary>
		/// Implements the Icollection.SyncRoot method.
		/// </summary>
		protected object SyncRoot
		{
			get
			{
				// Returns the collection itself; nothing here takes this lock, and IsSynchronized
				// is always false.
				return this;
			}
		}

		#endregion

		#region IList Interface

		/// <summary>
		/// Represents the IList.IsFixedSize value that indicates if the ListBoxItemCollection is a fixed size.
		/// </summary>
		bool IList.IsFixedSize
		{
			get
			{
				return IsFixedSize;
			}
		}

		/// <summary>
		/// Represents the IList.IsFixedSize value that indicates if the ListBoxItemCollection is a fixed size.
		/// </summary>
		protected bool IsFixedSize
		{
			get
			{
				return false;
			}
		}

		/// <summary>
		/// Represents the IList.IsReadOnly value that indicates if the ListBoxItemCollection is read-only.
		/// </summary>
		bool IList.IsReadOnly
		{
			get
			{
				return IsReadOnly;
			}
		}

		/// <summary>
		/// Represents the IList.IsReadOnly value that indicates if the ListBoxItemCollection is read-only.
		/// </summary>
		protected bool IsReadOnly
		{
			get
			{
				return false;
			}
		}

		/// <summary>
		/// Implements the IList.Item method and gets or sets the items in the ListBoxItemCollection.
		/// </summary>
		object IList.this[int index]
		{
			get
			{
				return GetItemAt(index);
			}
			set
			{
				SetItemAt(index, value);
			}
		}

		/// <summary>
		/// Implements the IList.Item method and gets object items in the ListBoxItemCollection.
		/// </summary>
		protected object GetItemAt(int index)
		{
			return this[index];
		}

		/// <summary>
		/// Implements the IList.Item method and sets object items in the ListBoxItemCollection.
		/// </summary>
		protected void SetItemAt(int index, object item)
		{
			// Only ListBoxItem values are accepted; other types fail this cast.
			this[index] = (ListBoxItem)item;
		}

		/// <summary>
		/// Represents the IList.Item method and gets or sets individual items in the ListBoxItemCollection.
		/// </summary>
		public virtual ListBoxItem this[int index]
		{
			get
			{
                return (ListBoxItem)((System.Windows.Forms.ListBox)m_owner).Items[index];
			}
			set
			{
                ((System.Windows.Forms.ListBox)m_owner).Items[index] = value;
			}
		}

		/// <summary>
		/// Implements the IList.Add method in order to add a new item to the ListBoxItemCollection..
		/// </summary>
		int IList.Add(object item)
		{
			return Add(item);
		}

		/// <summary>
		/// Implements the IList.Add method in order to add a new item to the ListBoxItemCollection.
		/// </summary>
		protected int Add(object item)
		{
			// Anything that is not a ListBoxItem becomes a text item via Convert.ToString, so the
			// list only ever holds ListBoxItem instances and the casts in the indexer hold.
			ListBoxItem temp = item as ListBoxItem;

			if (temp == null) 
			{
				temp = this.Add(Convert.ToString(item));
			}
			else 
			{
				Add(temp);
			}
			// Returns the first position that compares equal, which is an earlier slot if the same
			// instance was already in the list.
			return IndexOf(temp);
		}

		/// <summary>
		/// Adds a ListBoxItem to the ListBoxItemCollection collection.
		/// </summary>
		public virtual ListBoxItem Add(ListBoxItem item) 
		{
			// Inserting at Count appends to the end.
			return this.Insert(Count, item);
		}

		/// <summary>
		/// Adds a list item to the ListBoxItemCollection collection with the specified text.
		/// </summary>
		public virtual ListBoxItem Add(string itemText) 
		{
			// An image index of -1 means no image is drawn for the item.
			return this.Add(itemText, -1);
		}

		/// <summary>
		/// Adds a list item to the ListBoxItemCollection collection with the specified text and image.
		/// </summary>
		public virtual ListBoxItem Add(string itemText, int imageIndex)
		{
			return Add(new ListBoxItem(itemText, imageIndex));
		}

		/// <summary>
		/// Clears all items contained in the ListBoxItemCollection.
		/// </summary>
		public virtual void Clear()
		{
            ((System.Windows.Forms.ListBox)m_owner).Items.Clear();
		}

		/// <summary>
		/// Implements the IList.Contains method that returns a value indicating if a ListBoxItem exists in the 
		/// ListBoxItemCollection.
		/// </summary>
		bool IList.Contains(object item) 
		{
			return Contains(item);
		}

		/// <summary>
		/// Implements the IList.Contains method that returns a value indicating if a ListBoxItem exists in the 
		/// ListBoxItemCollection.
		/// </summary>
		protected bool Contains(object item) 
		{
			return Contains((ListBoxItem)item);
		}

		/// <summary>
		/// Returns a value indicating whether a ListBoxItem exists in the ListBoxItemCollection.
		/// </summary>
		public virtual bool Contains(ListBoxItem item) 
		{
			return (((System.Windows.Forms.ListBox)m_owner).Items.Contains(item));
		}
		
		/// <summary>
		/// Implements the IList.IndexOf method that returns the zero-based index of a specified object in the 
		/// ListBoxItemCollection.
		/// </summary>
		int IList.IndexOf(object item) 
		{
			return IndexOf(item);
		}

		/// <summary>
		/// Implements the IList.IndexOf method that returns the zero-based index of a specified object in the 
		/// ListBoxItemCollection.
		/// </summary>
		protected int IndexOf(object item) 
		{
			return IndexOf((ListBoxItem)item);
		}

		/// <summary>
		/// Returns the zero-based index of a specified ListBoxItem in the ListBoxItemCollection.
		/// </summary>
		public virtual int IndexOf(ListBoxItem item) 
		{
			return (((System.Windows.Forms.ListBox)m_owner).Items.IndexOf(item));
		}
		
		/// <summary>
		/// Implements the IList.Insert method that inserts an item into the ListBoxItemCollection at the specified 
		/// index.
		/// </summary>
		void IList.Insert(int index, object item) 
		{
			Insert(index, item);
		}

		/// <summary>
		/// Implements the IList.Insert method that inserts an item into the ListBoxItemCollection at the specified 
		/// index.
		/// </summary>
		protected void Insert(int index, object item) 
		{
			ListBoxItem temp = item as ListBoxItem;

			if (temp == null) 
			{
				// As in Add, a value that is not a ListBoxItem is inserted as a text item with no
				// image.
				Insert(index, Convert.ToString(item));
				return;
			}
			
			Insert(index, temp);
		}

		/// <summary>
		/// Inserts a ListBoxItem to the ListBoxItemCollection at the specified index.
		/// </summary>
		public virtual ListBoxItem Insert(int index, ListBoxItem item) 
		{
			// The item is bound to this control before the base list receives it.
			item.SetOwner(m_owner);
			((System.Windows.Forms.ListBox)m_owner).Items.Insert(index, item);
			return item;
		}

		/// <summary>
		/// Inserts an empty ListBoxItem to the ListBoxItemCollection at the specified index.
		/// </summary>
		public virtual ListBoxItem Insert(int index, string itemText) 
		{
			return this.Insert(index, itemText, -1);
		}

		/// <summary>
		/// Inserts an empty ListBoxItem to the ListBoxItemCollection at the specified index with a specified image.
		/// </summary>
		public virtual ListBoxItem Insert(int index, string itemText, int imageIndex) 
		{
			return Insert(index,new ListBoxItem(itemText, imageIndex));
		}

		/// <summary>
		/// Implements the IList.Remove method that removes the specified object from the ListBoxItemCollection.
		/// </summary>
		void IList.Remove(object item) 
		{
			Remove(item);
		}

		/// <summary>
		/// Implements the IList.Remove method that removes the specified object from the ListBoxItemCollection.
		/// </summary>
		protected void Remove(object item) 
		{
			Remove((ListBoxItem)item);
		}

		/// <summary>
		/// Removes a specified item from the ListBoxItemCollection.
		/// </summary>
		public virtual void Remove(ListBoxItem item) 
		{
			((System.Windows.Forms.ListBox)m_owner).Items.Remove(item);
		}

		/// <summary>
		/// Removes the ListBoxItem at the specified index of the ListBoxItemCollection.
		/// </summary>
		public virtual void RemoveAt(int index) 
		{
			((System.Windows.Forms.ListBox)m_owner).Items.RemoveAt(index);
		}
		
		#endregion

		#region GetEnumerator Method

        /// <summary>
		/// Implements the IEnumerable.GetEnumerator method that returns an enumerator that can iterate through the 
		/// ListBoxItemCollection.
		/// </summary>
		IEnumerator IEnumerable.GetEnumerator() 
		{
			return GetEnumerator();
		}

		/// <summary>
		/// Returns an enumerator that can iterate through the ListBoxItemCollection.
		/// </summary>
		public virtual ListBoxItemCollectionEnumerator GetEnumerator()
		{
			return new ListBoxItemCollectionEnumerator(this);
		}

		#endregion

		#region AddRange Method

        /// <summary>
        /// Adds an array of type ListBoxItems to the ListBoxItemCollection
        /// </summary>
		public virtual void AddRange(ListBoxItemCollection items)
		{
			// Copying into an array first takes a snapshot, so passing this collection to itself
			// adds each item once instead of enumerating a list that grows while it is read.
			ListBoxItem[] temp = new ListBoxItem[items.Count];
			items.CopyTo(temp, 0);
			AddRange(temp);
		}

		/// <summary>
        /// Adds an array of type ListBoxItems to the ListBoxItemCollection.
		/// </summary>
		public virtual void AddRange(ListBoxItem[] items)
		{			
            for (int i = 0; i < items.Length; i++)
			{
                // Every item is bound to this control before the whole batch goes to the base list
                // in one call.
                items[i].SetOwner(m_owner);
			}

            ((System.Windows.Forms.ListBox)m_owner).Items.AddRange(items);
		}

		#endregion

		/// <summary>
		/// Represents the ListBoxItemCollection enumerator object that iterates through the ListBoxItemCollection.
		/// </summary>
		public class ListBoxItemCollectionEnumerator : IEnumerator
		{
			#region ListBoxItemCollectionEnumerator Implementation

			private ListBoxItemCollection   temp;
			private int                     currentIndex;

			/// <summary>
			/// Initializes a new instance of the ListBoxItemCollectionEnumerator class.
			/// </summary>
			public ListBoxItemCollectionEnumerator(ListBoxItemCollection items)
			{
				temp = items;
				// Starts before the first element, so MoveNext must be called once before Current
				// is valid; on an empty collection that first call returns false.
				currentIndex = -1; 
			}

			/// <summary>
			/// Represents the enumerator object's ListBoxItemCollectionEnumerator.Current value that returns a 
			/// ListBoxItem in a collection.
			/// </summary>
			object IEnumerator.Current
			{
				get
				{
					return CurrentElement;
				}
			}

			/// <summary>
			/// Represents the enumerator object's ListBoxItemCollectionEnumerator.Current value that returns a 
			/// ListBoxItem in a collection.
			/// </summary>
			protected object CurrentElement
			{
				get
				{
					return Current;
				}
			}

			/// <summary>
			/// Represents the enumerator object's ListBoxItemCollectionEnumerator.Current value that returns a 
			/// ListBoxItem in a collection.
			/// </summary>
			public virtual ListBoxItem Current
			{
				get
				{
					return temp[currentIndex];
				}
			}

			/// <summary>
			/// Moves to the next index in the collection.
			/// </summary>
			public virtual bool MoveNext()
			{
				currentIndex += 1;
				// Count is read on every step, so items added or removed during enumeration change
				// where it stops.
				return !(currentIndex == temp.Count);
			}

			/// <summary>
			/// Resets the index to the beginning of the collection.
			/// </summary>
			public virtual void Reset()
			{
				currentIndex = -1; 
			}

			#endregion
		}
	}
}

/*
 * Exposes a combo box's item list as a typed collection of ComboBoxItem while keeping no items of
 * its own: every read and write goes to the owner's Items as seen through the
 * System.Windows.Forms.ComboBox type. The explicit IList and ICollection members forward to
 * protected wrappers, which cast or convert and then call the public virtual typed members, so
 * overriding one typed member changes every path into it. Calls that add or replace an item first
 * give the item its owner through SetOwner. When the owner's AutoSizeDropDownWidth is set, each
 * change that adds, replaces or removes items ends by recomputing DropDownWidth.
 */
using System;
using System.Collections;
using System.Windows.Forms;

namespace i2.Windows.Forms
{
	public class ComboBoxItemCollection : IList
	{
		/// <summary>
		/// The control whose item list is wrapped; the constructor rejects null, so later members
		/// use it without checking.
		/// </summary>
		private ComboBox m_owner;

		#region ComboBoxItemCollectionEnumerator Inner Class

		/// <summary>
		/// Walks the collection by index, reading the live list on each step, so changes made
		/// during a walk show up in what follows.
		/// </summary>
		public class ComboBoxItemCollectionEnumerator : IEnumerator
		{
			private ComboBoxItemCollection temp;

			/// <summary>
			/// Starts at -1, before the first item; MoveNext has to be called before Current is
			/// read.
			/// </summary>
			private int currentIndex;

			public ComboBoxItemCollectionEnumerator(ComboBoxItemCollection items)
			{
				this.temp = items;
				currentIndex = -1;
			}

			#region IEnumerator Members

			object IEnumerator.Current
			{
				get { return CurrentElement; }
			}

			protected object CurrentElement
			{
				get { return Current; }
			}

			public virtual ComboBoxItem Current
			{
				get	{ return temp[currentIndex]; }
			}

			/// <summary>
			/// Returns false once the index reaches Count; with two items the calls give 0 true, 1
			/// true, then 2 false.
			/// </summary>
			public virtual bool MoveNext()
			{
				currentIndex++;
				return !(currentIndex == temp.Count);
			}

			public virtual void Reset()
			{
				currentIndex = -1;
			}

			#endregion
		}

		#endregion

		public ComboBoxItemCollection(ComboBox owner)
		{
			if (owner == null)
				throw new ArgumentNullException("owner");
			m_owner = owner;
		}

		#region ICollection Members

		public virtual int Count
		{
			get
			{
				System.Windows.Forms.ComboBox owner = m_owner;
				return owner.Items.Count;
			}
		}

		void ICollection.CopyTo(Array destination, int index)
		{
			CopyTo(destination, index);
		}

		/// <summary>
		/// A destination that is not a ComboBoxItem[] fails with InvalidCastException from the
		/// cast.
		/// </summary>
		protected void CopyTo(Array destination, int index)
		{
			CopyTo((ComboBoxItem[])destination, index);
		}

		/// <summary>
		/// Writes the items in list order into destination starting at index, so destination needs
		/// at least Count slots from index onward.
		/// </summary>
		public virtual void CopyTo(ComboBoxItem[] destination, int index)
		{
			ComboBoxItemCollectionEnumerator enumerator = this.GetEnumerator();
			while (enumerator.MoveNext())
				destination[index++] = enumerator.Current;
		}

		bool ICollection.IsSynchronized
		{
			get { return IsSynchronized; }
		}

		protected bool IsSynchronized
		{
			get { return false; }
		}

		object ICollection.SyncRoot
		{
			get { return SyncRoot; }
		}

		protected object SyncRoot
		{
			get { return this; }
		}
		#endregion
		#region IList Members

		bool IList.IsFixedSize
		{
			get { return this.IsFixedSize; }
		}

		protected bool IsFixedSize
		{
			get { return false; }
		}

		bool IList.IsReadOnly
		{
			get { return this.IsReadOnly; }
		}

		protected bool IsReadOnly
		{
			get { return false; }
		}

		object IList.this[int index]
		{
			get { return GetItemAt(index); }
			set { SetItemAt(index, value); }
		}

		protected object GetItemAt(int index)
		{
			return this[index];
		}

		protected void SetItemAt(int index, object item)
		{
			this[index] = (ComboBoxItem)item;
		}

		public virtual ComboBoxItem this[int index]
		{
			get
			{
				System.Windows.Forms.ComboBox owner = m_owner;
				return (ComboBoxItem)owner.Items[index];
			}
			// Replaces the item in the owner's list, then recomputes the width with the changed
			// index.
			set
			{
				System.Windows.Forms.ComboBox owner = m_owner;
				owner.Items[index] = value;

				if (m_owner.AutoSizeDropDownWidth)
					m_owner.DropDownWidth = m_owner.GetAutosizeDropDownWidth(index);
			}
		}

		int IList.Add(object item)
		{
			return Add(item);
		}

		/// <summary>
		/// A value that is not a ComboBoxItem is turned into a new item from Convert.ToString with
		/// image index -1; either way the item goes through the typed Add.
		/// </summary>
		protected int Add(object item)
		{
			ComboBoxItem boxItem = item as ComboBoxItem;
			if (boxItem == null)
				boxItem = Add(Convert.ToString(item));
			else
				Add(boxItem);
			// The position comes from searching the owner's list, not from the insert, so it is
			// the first index at which that item is found.
			return IndexOf(boxItem);
		}

		public virtual ComboBoxItem Add(ComboBoxItem item)
		{
			// Inserting at Count places the item at the end of the list.
			return Insert(Count, item);
		}

		public virtual ComboBoxItem Add(string itemText)
		{
			return Add(itemText, -1);
		}

		public virtual ComboBoxItem Add(string itemText, int imageIndex)
		{
			return Add(new ComboBoxItem(itemText, imageIndex));
		}

		public virtual void Clear()
		{
			System.Windows.Forms.ComboBox owner = m_owner;
			owner.Items.Clear();
			// Runs after the list is emptied, so the owner sees the count of zero when it updates.
			m_owner.UpdateLastValidIndex();

			if (m_owner.AutoSizeDropDownWidth)
				m_owner.DropDownWidth = m_owner.GetAutosizeDropDownWidth();
		}

		bool IList.Contains(object item)
		{
			return Contains(item);
		}

		protected bool Contains(object item)
		{
			return Contains((ComboBoxItem)item);
		}

		public virtual bool Contains(ComboBoxItem item)
		{
			System.Windows.Forms.ComboBox owner = m_owner;
			return owner.Items.Contains(item);
		}

		int IList.IndexOf(object item)
		{
			return IndexOf(item);
		}

		protected int IndexOf(object item)
		{
			return IndexOf((ComboBoxItem)item);
		}

		public virtual int IndexOf(ComboBoxItem item)
		{
			System.Windows.Forms.ComboBox owner = m_owner;
			return owner.Items.IndexOf(item);
		}

		void IList.Insert(int index, object item)
		{
			Insert(index, item);
		}

		protected void Insert(int index, object item)
		{
			ComboBoxItem boxItem = item as ComboBoxItem;
			if (boxItem == null)
				Insert(index, Convert.ToString(item));
			else
				Insert(index, boxItem);
		}

		public virtual ComboBoxItem Insert(int index, ComboBoxItem item)
		{
			System.Windows.Forms.ComboBox owner = m_owner;
			// The owner is set before the item enters the list.
			item.SetOwner(m_owner);
			owner.Items.Insert(index, item);
			if (m_owner.AutoSizeDropDownWidth)
				m_owner.DropDownWidth = m_owner.GetAutosizeDropDownWidth(index);

			// Returns the same instance that was passed in, so callers can chain on it.
			return item;
		}

		public virtual ComboBoxItem Insert(int index, string itemText)
		{
			return Insert(index, itemText, -1);
		}

		public virtual ComboBoxItem Insert(int index, string itemText, int imageIndex)
		{
			return Insert(index, new ComboBoxItem(itemText, imageIndex));
		}

		/// <summary>
		/// Casts directly, so a value that is not a ComboBoxItem throws instead of being converted
		/// as Add and Insert do.
		/// </summary>
		void IList.Remove(object item)
		{
			Remove((ComboBoxItem)item);
		}

		protected void Remove(object item)
		{
			Remove((ComboBoxItem)item);
		}

		public virtual void Remove(ComboBoxItem item)
		{
			System.Windows.Forms.ComboBox owner = m_owner;
			owner.Items.Remove(item);

			if (m_owner.AutoSizeDropDownWidth)
				m_owner.DropDownWidth = m_owner.GetAutosizeDropDownWidth();
		}

		public virtual void RemoveAt(int index)
		{
			System.Windows.Forms.ComboBox owner = m_owner;
			owner.Items.RemoveAt(index);

			if (m_owner.AutoSizeDropDownWidth)
				m_owner.DropDownWidth = m_owner.GetAutosizeDropDownWidth();
		}

		#endregion
		#region IEnumerable Members

		IEnumerator IEnumerable.GetEnumerator()
		{
			return Enumerator;
		}

		protected IEnumerator Enumerator
		{
			get { return GetEnumerator(); }
		}

		public virtual ComboBoxItemCollectionEnumerator GetEnumerator()
		{
			return new ComboBoxItemCollectionEnumerator(this);
		}

		#endregion

		public virtual void AddRange(ComboBoxItem[] items)
		{
			System.Windows.Forms.ComboBox owner = m_owner;
			// Each item gets its owner first; the list then takes them all in one call and the
			// width is recomputed once, not per item.
			for (int i = 0; i < items.Length; i++)
				items[i].SetOwner(m_owner);
			owner.Items.AddRange(items);

			if (m_owner.AutoSizeDropDownWidth)
				m_owner.DropDownWidth = m_owner.GetAutosizeDropDownWidth();
		}

		public virtual void AddRange(ComboBoxItemCollection items)
		{
			// Takes a copy of the source first, so the items added are those the source held at
			// this moment.
			ComboBoxItem[] colItems = new ComboBoxItem[items.Count];
			items.CopyTo(colItems, 0);
			AddRange(colItems);
		}
	}
}

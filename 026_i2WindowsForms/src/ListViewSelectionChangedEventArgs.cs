/*
 * Immutable event data for a selection change over a range of list items, given as first and last
 * index plus the new selected state.
 */
using System;

namespace i2.Windows.Forms
{
	/// <summary>
	/// Summary description for ListViewSelectionChangedEventArgs.
	/// </summary>
	public class ListViewSelectionChangedEventArgs : EventArgs
	{
		/// <summary>
		/// The values are stored as given, and nothing checks their order or sign.
		/// </summary>
		private int m_firstIndex;
		private int m_lastIndex;
		private bool m_selected;

		public ListViewSelectionChangedEventArgs(int firstIndex, int lastIndex, bool selected)
		{
			m_firstIndex = firstIndex;
			m_lastIndex = lastIndex;
			m_selected = selected;
		}

		public int FirstIndex
		{
			get
			{
				return m_firstIndex;
			}
		}

		public int LastIndex
		{
			get
			{
				return m_lastIndex;
			}
		}

		public bool Selected
		{
			get
			{
				return m_selected;
			}
		}
	}
}

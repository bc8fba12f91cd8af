/*
 * Carries one request for a list view cell's display values. Flags, ItemIndex and SubItemIndex are
 * read-only to handlers and are set only through the protected internal setters, while Text,
 * ImageIndex and IndentLevel are the writable answers. The parameterless constructor starts with
 * empty text, image index -1 and indent 0.
 */
using System;

namespace i2.Windows.Forms
{
	public class ListViewDisplayInfoRequestedEventArgs : EventArgs
	{
		public ListViewDisplayInfoRequestedEventArgs() : this( "", -1, 0 )
		{
		}
		
		public ListViewDisplayInfoRequestedEventArgs( string text, int imageIndex, int indentLevel )
		{
			m_text			= text;
			m_imageIndex	= imageIndex;
			m_indentLevel	= indentLevel;
		}


		public ListViewDisplayInfoFlags Flags
		{
			get { return m_flags; }
		}

		/// <summary>
		/// The Flags members Text, ImageIndex and IndentLevel correspond to the three writable
		/// properties.
		/// </summary>
		protected internal void SetFlags( ListViewDisplayInfoFlags flags )
		{
			m_flags = flags;
		}


		public int ItemIndex
		{
			get { return m_itemIndex; }
		}

		protected internal void SetItemIndex( int index )
		{
			m_itemIndex = index;
		}


		public int SubItemIndex
		{
			get { return m_subItemIndex; }
		}

		protected internal void SetSubItemIndex( int index )
		{
			m_subItemIndex = index;
		}


		public string Text
		{
			get { return m_text; }
			set { m_text = value; }
		}

		public int ImageIndex
		{
			get { return m_imageIndex; }
			set { m_imageIndex = value; }
		}

		public int IndentLevel
		{
			get { return m_indentLevel; }
			set { m_indentLevel = value; }
		}



		private ListViewDisplayInfoFlags		m_flags;
		private int								m_itemIndex;
		private int								m_subItemIndex;

		private string							m_text;
		private int								m_imageIndex;
		private int								m_indentLevel;
	}
}

namespace i2.Windows.Forms
{
	/// <summary>
	/// An entry of a ListBox: text, an image from the owner's ImageList, an indent level, and
	/// whether it is a title (bold, not selectable) or disabled (grey, not selectable).
	/// </summary>
	public class ListBoxItem
	{
		private string m_text;
		private int m_imageIndex;
		private int m_indentLevel;
		private bool m_isTitle;
		private bool m_enabled = true;
		private ListBox m_owner;

		public ListBoxItem(string itemText) : this(itemText, -1)
		{
		}

		public ListBoxItem(string itemText, int imageIndex)
		{
			m_text = itemText;
			m_imageIndex = imageIndex;
		}

		public string Text
		{
			get { return m_text; }
			set { m_text = value; Redraw(); }
		}

		public int ImageIndex
		{
			get { return m_imageIndex; }
			set { m_imageIndex = value; Redraw(); }
		}

		public int IndentLevel
		{
			get { return m_indentLevel; }
			set { m_indentLevel = value; Redraw(); }
		}

		public bool IsTitle
		{
			get { return m_isTitle; }
			set { m_isTitle = value; Redraw(); }
		}

		public bool Enabled
		{
			get { return m_enabled; }
			set { m_enabled = value; Redraw(); }
		}

		internal void SetOwner(ListBox owner)
		{
			m_owner = owner;
		}

		/// <summary>
		/// The owner draws every item itself, so a changed item is shown at the next paint.
		/// </summary>
		private void Redraw()
		{
			if (m_owner != null)
				m_owner.Invalidate();
		}
	}
}

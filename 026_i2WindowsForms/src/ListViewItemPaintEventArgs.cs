/*
 * Carries the data for one list view item or sub-item paint: the item and sub-item index, bounds,
 * icon bounds and Graphics, which code in the same assembly or in derived types fills in through
 * protected internal setters after construction. The colors and the Result flags start from the
 * constructor and stay writable, so handlers can change them and pass their choice back.
 */
using System;
using System.Drawing;

namespace i2.Windows.Forms
{
	public class ListViewItemPaintEventArgs : System.EventArgs
	{
		private int m_itemIndex;
		private int m_subItemIndex;
		private Rectangle m_bounds;
		private Rectangle m_iconBounds;
		private Graphics m_g;
		private Color m_backColor;
		private Color m_foreColor;
		private ListViewItemPaintResultFlags m_resultFlags;
		private bool m_selected;

		public ListViewItemPaintEventArgs(Color backColor, Color foreColor, bool selected)
		{
			m_backColor = backColor;
			m_foreColor = foreColor;
			// Result starts as DoDefault; a handler that leaves it alone keeps that value.
			m_resultFlags = ListViewItemPaintResultFlags.DoDefault;
			m_selected = selected;
		}

		public int ItemIndex { get { return m_itemIndex;	 } }
		protected internal void SetItemIndex(int index)	{	m_itemIndex = index; }

		public int SubItemIndex { get {	return m_subItemIndex; } }
		protected internal void SetSubItemIndex(int index) { m_subItemIndex = index; }
		
		public Rectangle Bounds { get { return m_bounds; } }
		protected internal void SetBounds(Rectangle bounds) { m_bounds = bounds; }

		public Rectangle IconBounds { get { return m_iconBounds; } }
		protected internal void SetIconBounds(Rectangle iconBounds) {	m_iconBounds = iconBounds; }

		public Graphics Graphics { get { return m_g; } }
		protected internal void SetGraphics(Graphics g)	{	m_g = g; }

		public Color BackColor { get { return m_backColor; }	set { m_backColor = value; } }

		public Color ForeColor { get { return m_foreColor; }	set	{	m_foreColor = value; } }

		public ListViewItemPaintResultFlags Result { get { return m_resultFlags; } set { m_resultFlags = value; } }

		/// <summary>
		/// Gets whether or not the current item is selected.
		/// </summary>
		public bool Selected { get { return m_selected; } }
	}
}

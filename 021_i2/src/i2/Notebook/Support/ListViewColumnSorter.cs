using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace i2.Notebook.Support
{
	/// <summary>
	/// This class is an implementation of the 'IComparer' interface.
	/// </summary>
	public sealed class ListViewColumnSorter: IComparer
	{
		private const int LVM_GETHEADER = 0x101F;
		private const int HDM_GETITEMRECT = 0x1207;
		private const int HDM_GETITEM = 0x120B;
		private const int HDM_SETITEM = 0x120C;

		private ListViewColumnHeader mSortColumn;
		private SortOrder mSortOrder;
		private int		  mLastColumnIndex;
		private ListView  mParent;

		/// <summary>
		/// Class constructor.  Initializes various elements
		/// </summary>
		public ListViewColumnSorter(ListView parent)
		{
			// Initialise class members
			mParent = parent;
			Reset();
		}

		/// <summary>
		/// This method is inherited from the IComparer interface.  It compares the two objects
		/// passed using the comparer of the sort column.
		/// </summary>
		/// <param name="x">First object to be compared</param>
		/// <param name="y">Second object to be compared</param>
		/// <returns>The result of the comparison. "0" if equal, negative if 'x' is lesser, positive
		/// if 'x' is greater</returns>
		public int Compare(object x, object y)
		{
			// With no sort column, or a column whose Index is -1, every pair counts as equal.
			if (SortColumn == null || SortColumn.Index == -1)
			{
				return 0;
			}

			ListViewItem itemX = (ListViewItem) x;
			ListViewItem itemY = (ListViewItem) y;

			// Uses the column recorded in the column's comparer, which is what the typed comparers
			// read.
			int column_index = SortColumn.SortComparer.ColumnHeader.Index;

			// Items with too few subitems compare as equal instead of throwing on the subitem
			// lookup.
			if (column_index >= itemX.SubItems.Count ||
				column_index >= itemY.SubItems.Count)
			{
				return 0;
			}

			return SortColumn.SortComparer.Compare(x, y, SortOrder);
		}

		private void SetSortIcons(int previouslySortedColumn, int newSortColumn) 
		{
			// Sort arrows live in the native header control's item format flags, so the header
			// handle is fetched from the list view first.
			IntPtr hwndHeader = NativeMethods.SendMessage(mParent.Handle, LVM_GETHEADER, IntPtr.Zero, IntPtr.Zero);

			// Arrows are cleared from the old column only when the sort moves to another column.
			if (previouslySortedColumn != -1 && previouslySortedColumn != newSortColumn)
			{
				NativeMethods.HeaderItem columnHeader = new NativeMethods.HeaderItem();
				// Flags limits HDM_GETITEM and HDM_SETITEM to the format field, so other header
				// settings are left untouched.
				columnHeader.Flags = NativeMethods.HeaderItemFlags.FormatFlags;
				NativeMethods.SendMessage(hwndHeader, HDM_GETITEM, previouslySortedColumn, ref columnHeader);
				columnHeader.FormatFlags = columnHeader.FormatFlags & ~NativeMethods.HeaderItemFormatFlags.SortUp;
				columnHeader.FormatFlags = columnHeader.FormatFlags & ~NativeMethods.HeaderItemFormatFlags.SortDown;
				NativeMethods.SendMessage(hwndHeader, HDM_SETITEM, previouslySortedColumn, ref columnHeader);

				// Themed list views repaint the cleared column header at once so its old arrow
				// disappears.
				if (mParent is ThemedListView)
				{
					NativeMethods.PaintStruct ps = new NativeMethods.PaintStruct();
					try
					{
						IntPtr hdc = NativeMethods.BeginPaint(hwndHeader, ref ps);
						using (Graphics gx = Graphics.FromHdc(hdc))
						{
							Rectangle columnRectangle = GetHeaderRectangle(hwndHeader, previouslySortedColumn);
							((ThemedListView)mParent).DrawHeaderColumn(gx, columnRectangle, previouslySortedColumn, false);
						}
					}
					finally
					{
						NativeMethods.EndPaint(hwndHeader, ref ps);
					}
				}
			}
            
			NativeMethods.HeaderItem colHeader = new NativeMethods.HeaderItem();
			colHeader.Flags = NativeMethods.HeaderItemFlags.FormatFlags;
			NativeMethods.SendMessage(hwndHeader, HDM_GETITEM, newSortColumn, ref colHeader);

			// Ascending shows the up arrow; Descending and None both show the down arrow.
			if (mSortOrder == SortOrder.Ascending)
			{
				colHeader.FormatFlags = colHeader.FormatFlags & ~NativeMethods.HeaderItemFormatFlags.SortDown;
				colHeader.FormatFlags = colHeader.FormatFlags | NativeMethods.HeaderItemFormatFlags.SortUp;
			}
			else
			{
				colHeader.FormatFlags = colHeader.FormatFlags & ~NativeMethods.HeaderItemFormatFlags.SortUp;
				colHeader.FormatFlags = colHeader.FormatFlags | NativeMethods.HeaderItemFormatFlags.SortDown;
			}

			NativeMethods.SendMessage(hwndHeader, HDM_SETITEM, newSortColumn, ref colHeader);
		}

		private static Rectangle GetHeaderRectangle(IntPtr hWnd, int columnIndex)
		{
			NativeMethods.Rect columnRectangle = new NativeMethods.Rect();
			NativeMethods.SendMessage(hWnd, HDM_GETITEMRECT, columnIndex, ref columnRectangle);

			Rectangle sortRectangle = new Rectangle(
				columnRectangle.left,
				columnRectangle.top,
				columnRectangle.right - columnRectangle.left,
				columnRectangle.bottom - columnRectangle.top);

			return sortRectangle;
		}

		/// <summary>
		/// Gets or sets the column to be sorted
		/// </summary>
		public ListViewColumnHeader SortColumn
		{
			get { return mSortColumn; }
			// The new value must be non-null, since its Index is read below. The old column's
			// index is kept so its arrow can be cleared.
			set
			{
				if (mSortColumn != null)
				{
					mLastColumnIndex = mSortColumn.Index;
				}
				mSortColumn = value;

				SetSortIcons(mLastColumnIndex, mSortColumn.Index);
			}
		}

		public int SortColumnIndex
		{
			get 
			{
				if (mSortColumn != null)
				{
					return mSortColumn.Index;
				}
				else
				{
					return -1; 
				}
			}
		}

		/// <summary>
		/// Gets or sets the order of sorting to apply
		/// </summary>
		public SortOrder SortOrder
		{
			get { return mSortOrder; }
			set 
			{
				mSortOrder = value; 

				if (mSortColumn != null)
				{
					// Passing the same index twice skips the clearing step and only flips the
					// arrow.
					SetSortIcons(mSortColumn.Index, mSortColumn.Index);
				}
			}
		}

		/// <summary>
		/// Resets the sort-order and clears the sort column.
		/// </summary>
		public void Reset()
		{
			// Clears state only; header arrows already drawn stay as they are.
			mSortColumn = null;
			mSortOrder = SortOrder.None;
			mLastColumnIndex = -1;
		}
	}
}

using System;
using System.Windows.Forms;
using System.Diagnostics;

using System.Drawing;

namespace i2.Notebook.Support
{
	/// <summary>
	/// Provides a ListView class that has a header ToolTip. The tooltip displays the 
	/// column label when the header text is elided.
	/// </summary>
	public class ToolTippedListView : ListView
	{
		#region Private Data Members

		/// <summary>
		/// In milliseconds.
		/// </summary>
		private const int ToolTipDuration = 1500; //display the tooltip for 1.5 seconds.

		private const int WM_DESTROY = 0x0002;
		private const int WM_SHOWWINDOW = 0x0018;
		/// <summary>
		/// Unicode header "get item" message, used to read a column's format flags.
		/// </summary>
		private const int HDM_GETITEMW = 0x120B;

		/// <summary>
		/// Subclasses the header window. Mouse moves over the header reach it and not this
		/// control's MouseMove.
		/// </summary>
		private readonly HeaderToolTipHook mHeaderHook; 
		private ToolTip mToolTip;

		/// <summary>
		/// The cell whose item tooltip was last handled. -1 means none, which lets the next elided
		/// cell show its tip.
		/// </summary>
		private int mLastItemIndex;
		private int mLastSubItemIndex;
        private const int ArrowPitchX = 7;
		#endregion

		#region Constructor

		/// <summary>
		/// Instantiates a new instance of the ToolTippedListView and sets up a new 
		/// ToolTip instance to display the header column label if the header text is elided.
		/// </summary>
		public ToolTippedListView()
		{
		    mHeaderHook = new HeaderToolTipHook(this);
		}

		#endregion

		#region Public Methods
		/// <summary>
		/// This hides ListView.Clear and does not override it. A call made through a ListView
		/// reference skips the tooltip reset.
		/// </summary>
		public new void Clear()
		{
            Debug.WriteLine("Clearing listview");
			ResetToolTip();
			mHeaderHook.ResetToolTip();
			
			// Tooltips are reset first, so none keeps showing text from removed items.
			base.Clear();
		}
        #endregion

        #region Protected Methods
        /// <summary>
        /// Out-of-range columns give an empty string. The text has non-display characters removed.
        /// </summary>
        protected virtual string GetHeaderToolTipText(int columnIndex)
        {
            if (columnIndex >= 0 && columnIndex < Columns.Count)
                return TextHelpers.CleanNonDisplayCharacters(Columns[columnIndex].Text);
            return string.Empty;
        }

        protected virtual string GetColumnHeaderText(int columnIndex)
        {
            if (columnIndex > -1 && columnIndex < Columns.Count)
                return Columns[columnIndex].Text;
            return string.Empty;
        }

        protected virtual string GetItemToolTipText(int row, int column)
        {
            return GetItemText(row, column);
        }

        /// <summary>
        /// Determines the text at a specified row and column location.
        /// </summary>
        /// <param name="row">The row index of the list item.</param>
        /// <param name="column">The sub-item index of the list item.</param>
        /// <returns>Returns the list item text.
        /// If either a null item object, column header, or sub-item 
        /// object is returned an empty string is returned.</returns>
        protected virtual string GetItemText(int row, int column)
        {
            // A column of -1 means the item's own text. A row out of range gives an empty string.
            if (row >= 0 && row < Items.Count)
            {
                if (column >= 0 && column < Columns.Count)
                    return TextHelpers.CleanNonDisplayCharacters(Items[row].SubItems[column].Text);
                if (column == -1)
                    return TextHelpers.CleanNonDisplayCharacters(Items[row].Text);
            }
            return string.Empty;
        }

        /// <summary>
        /// Sub-items allow 4 pixels of padding, and the first column allows 1. For example, against
        /// a 100-pixel column, sub-item text 96 wide fits and 97 wide is elided.
        /// </summary>
        protected virtual bool IsItemTextEllipsed(int itemIndex, int subItemIndex)
        {
            var itemTextWidth = 0;
            var columnWidth = 0;

            if (subItemIndex > 0)
            {
                string itemText = GetItemText(itemIndex, subItemIndex);
                itemTextWidth = GetStringWidth(itemText);
                columnWidth = Columns[subItemIndex].Width;
                return ((itemTextWidth + 4) > columnWidth);
            }
            else
            {
                string itemText = GetItemText(itemIndex, -1);
                itemTextWidth = GetStringWidth(itemText);
                if (Columns.Count > 0)
                    columnWidth = Columns[0].Width;
                return ((itemTextWidth + 1) > columnWidth);
            }
        }

        /// <summary>
        /// r is a copy, so the caller's rectangle is not changed.
        /// </summary>
        protected virtual bool IsHeaderTextEllipsed(int columnIndex, Rectangle r)
        {
            if (columnIndex >= 0 && columnIndex < Columns.Count)
            {
                string headerText = Columns[columnIndex].Text;

                int textWidth = GetStringWidth(headerText);

                // We need to inset the header rectangle a little to allow for header borders. 
                r.Width -= 1;
                r.Height -= 1;
                // Together with the height inset this removes 3 pixels of width for the borders.
                r.Width -= 2;

                // If the header item is marked for sort, then we need to make space for the sort icon.
                if (IsHeaderSorted(columnIndex))
                {
                    // The sort icon takes 30 pixels. For example, an unsorted 100-wide column
                    // leaves 93 pixels for text, and a sorted one leaves 63.
                    r.Width -= 30;

                    if (RightToLeft == RightToLeft.Yes)
                    {
                        // In right-to-left layout the rectangle is also moved away from the icon.
                        // Only the width affects the result.
                        r.Offset(30, 0);
                    }
                }

                // Add a little allowance for the header text's left and right side padding.
                r.Inflate(-2, 0);

                // Text exactly as wide as the space counts as elided.
                return textWidth >= r.Width;
            }
            return false;
        }

        protected virtual bool IsHeaderSorted(int columnIndex)
        {
            // Get the column's header item.
            IntPtr hwndHeader = NativeMethods.SendMessage(Handle, NativeMethods.LVM_GETHEADER, IntPtr.Zero, IntPtr.Zero);
            NativeMethods.HeaderItem item = new NativeMethods.HeaderItem();
            item.Flags = NativeMethods.HeaderItemFlags.FormatFlags;
            // Only the format flags are requested, because those hold the sort up and sort down
            // markers.
            NativeMethods.SendMessage(hwndHeader, HDM_GETITEMW, columnIndex, ref item);

            return (item.FormatFlags & NativeMethods.HeaderItemFormatFlags.SortUp) !=0 || (item.FormatFlags &
    NativeMethods.HeaderItemFormatFlags.SortDown) != 0;
        }

        /// <summary>
        /// Gets the display width of a specified text string, using 
        /// this control's font.
        /// </summary>
        /// <param name="text">The text to measure.</param>
        /// <returns>The width of the specified text in pixels.</returns>
        protected virtual int GetStringWidth(string text)
        {
            // Determine the width of the string.
            return string.IsNullOrEmpty(text) ? 0 : TextRenderer.MeasureText(text, Font).Width;
        }

        #endregion

        #region Protected/Private Virtual Methods

        protected override void OnMouseMove(MouseEventArgs e)
        {
            // base.OnMouseMove raises MouseMove, where the header hook hides its own tooltip. So
            // the header tip is cleared after the item tip has been handled.
            DisplayItemToolTip();
            base.OnMouseMove(e);
        }
		
		protected override void OnMouseLeave(EventArgs e)
		{
			ResetToolTip();
			base.OnMouseLeave(e);
		}

		protected override void WndProc(ref Message m)
		{
			switch (m.Msg)
			{
				// Both tooltips are cleared when the window is destroyed or shown or hidden, so no
				// tip stays over a window that is gone or hidden. An ObjectDisposedException
				// during teardown is ignored.
				case WM_DESTROY:
				case WM_SHOWWINDOW:

					try
					{
						if (mToolTip != null && !IsDisposed)
						{
							ResetToolTip();
							mHeaderHook.ResetToolTip();
						}
					}
					catch (ObjectDisposedException)
					{
					}
					break;
			}
			
			base.WndProc(ref m);
		}
		#endregion

		#region Private
		
		/// <summary>
		/// Created on first use.
		/// </summary>
		private ToolTip ListViewToolTip
		{
			get
			{
				if (mToolTip == null)
				{
					mToolTip = new ToolTip();
				}
				return mToolTip;
			}
		}
		
		/// <summary>
		/// Displays a tool tip using the list view's tool tip control.
		/// </summary>
		/// <param name="text">The text to display.</param>
		/// <param name="location">The location to display the tool tip.</param>
		private void ShowToolTip(string text, Point location)
		{
			if (!string.IsNullOrEmpty(text))
			{
				// Only one of the two tooltips shows at a time. Each hides the other before
				// showing itself.
				mHeaderHook.ResetToolTip();
			    ListViewToolTip.Show(text, this, location, ToolTipDuration);
			}
			else
			{
				ListViewToolTip.RemoveAll();
			}
		}

		private void DisplayItemToolTip()
		{
            if (ShowItemToolTips)
            {
                Point cursorPositionScreen = Point.Empty;
                // The cursor is read directly because no event arguments are passed in.
                NativeMethods.GetCursorPos(out cursorPositionScreen);
                Point mousePosition = PointToClient(cursorPositionScreen);

                ListViewHitTestInfo hitTest = HitTest(mousePosition);
                if (hitTest != null && hitTest.Item != null)
                {
                    int itemIndex = hitTest.Item.Index;
                    // -1 when the hit test has no sub-item.
                    int subItemIndex = (hitTest.SubItem != null ? hitTest.Item.SubItems.IndexOf(hitTest.SubItem) : -1);

                    // Only sub-items after the first column get a tooltip here.
                    if (subItemIndex > 0 &&
                        IsItemTextEllipsed(itemIndex, subItemIndex))
                    {
                        // The tip is shown once per cell. Further moves inside the same cell do
                        // not restart it.
                        if (mLastItemIndex != itemIndex ||
                            mLastSubItemIndex != subItemIndex)
                        {
                            // Moves the tip below the cursor image. For example, a 32-pixel cursor
                            // with hotspot Y of 0 moves it 32 pixels down.
                            mousePosition += new Size(0, Cursor.Size.Height - Cursor.HotSpot.Y);

                            ShowToolTip(GetItemToolTipText(itemIndex, subItemIndex), mousePosition);

                            mLastItemIndex = itemIndex;
                            mLastSubItemIndex = subItemIndex;
                        }
                    }
                    else
                    {
                        ListViewToolTip.RemoveAll();
                        // The cell is still recorded, so a later move to a different elided cell
                        // shows its tip.
                        mLastItemIndex = itemIndex;
                        mLastSubItemIndex = subItemIndex;
                    }
                }
                else
                {
                    // Leaving all items clears the record, so returning to the last tipped cell
                    // shows the tip again.
                    mLastItemIndex = -1;
                    mLastSubItemIndex = -1;
                }
            }
        }

        private void ResetToolTip()
		{
            // Does nothing when ShowItemToolTips is off or before the tooltip exists.
            if (ShowItemToolTips)
            {
                if (mToolTip != null)
                {
                    ListViewToolTip.RemoveAll();
                    mLastItemIndex = -1;
                    mLastSubItemIndex = -1;
                }
            }
		}
		#endregion

        /// <summary>
        /// This object hooks into the header control of the user control so
        /// that it can display a tool tip displaying the column's label if the text is elided.
        /// </summary>
		private class HeaderToolTipHook : NativeWindow
		{
			#region Private Data

			private ToolTippedListView mParent;
			private const int ToolTipDuration = 1500; //display the tooltip for 1.5 seconds.
			/// <summary>
			/// Hit-test flag for the divider between columns. No tip is shown there.
			/// </summary>
			private const uint HHT_ONDIVIDER = 0x4;

			private ToolTip mToolTip;

            private int mLastColumn = -1;
			#endregion
			
			#region Constructor
			public HeaderToolTipHook(ToolTippedListView parent)
			{
				mParent = parent;

				// The hook follows handle recreation, so it stays attached to the current header
				// window.
				mParent.HandleCreated += ParentHandleCreated;
				mParent.HandleDestroyed += ParentHandleDestroyed;
				// Moving over the list body, or entering or leaving it, hides the header tip.
				mParent.MouseMove += ParentMouseMove;
                mParent.MouseEnter += ParentMouseEnterLeave;
                mParent.MouseLeave += ParentMouseEnterLeave;
			}

            private void ParentMouseEnterLeave(object sender, EventArgs e)
            {
                ResetToolTip();
            }
			#endregion

            private void ParentMouseMove(object sender, MouseEventArgs e)
            {
                ResetToolTip();
            }

			/// <summary>
			/// Gets the instance of the tool tip control that displays column labels.
			/// <remarks>ListViews can have only one tool tip control. Changing this value affects
			/// all column headers and may interfer with any ListView tool tips for sub items.</remarks>
			/// </summary>
			private ToolTip HeaderToolTip
			{
				get
				{
					if (mToolTip == null)
					{
						mToolTip = new ToolTip();
					}
					return mToolTip;
				}
			}

			private void ParentHandleCreated(object sender, EventArgs e)
			{
				// A NativeWindow holds one handle, so the old header is released before the new
				// one is attached. If no header is returned, the hook stays detached.
				IntPtr headerHandle = NativeMethods.SendMessage(mParent.Handle, NativeMethods.LVM_GETHEADER, IntPtr.Zero, IntPtr.Zero);

				if (!Handle.Equals(IntPtr.Zero))
				{
					this.ReleaseHandle();
				}
				if (headerHandle != IntPtr.Zero)
				{
					AssignHandle(headerHandle);
				}
			}

			private void ParentHandleDestroyed(object sender, EventArgs e)
			{
				// Releasing on destroy keeps the hook from holding a destroyed window's handle.
				ReleaseHandle();
			}

			protected override void  WndProc(ref Message m)
			{
				switch (m.Msg)				
				{
					case NativeMethods.WM_MOUSEMOVE:
						// LParam gives header-client coordinates for hit testing. The cursor
						// position converted to list view coordinates places the tip, which is
						// shown on the list view.
						DisplayHeaderToolTip(GetMousePosition(m.LParam), GetMousePosition());
						break;
				}
 				// Every message, including mouse moves, still reaches the header's own window
 				// procedure.
 				base.WndProc (ref m);
			}

			/// <summary>
			/// Displays the header column text as a tool tip if the text doesn't
			/// fit within it's column bounds. The tool tip is displayed in the list view,
			/// not the header.
			/// </summary>
			/// <param name="mousePosition">The position within the header control.</param>
			/// <param name="mouseTipPosition">The position within the list view.</param>
            private void DisplayHeaderToolTip(Point mousePosition, Point mouseTipPosition)
            {
                // A disabled list or ShowItemToolTips set off shows no header tip.
                if (mParent.Enabled && mParent.ShowItemToolTips)
                {
                    NativeMethods.HeaderHitTestInfo hitTest = GetHitTestInfo(mousePosition);

                    // it's too far to the right, not really on the control
                    Rectangle rc = GetHeaderRectangle(hitTest.ColumnIndex);

                    // The point must be off any divider and inside the hit column's rectangle.
                    if ((hitTest.Flags & HHT_ONDIVIDER) == 0 && rc.Contains(mousePosition))
                    {
                        if (hitTest.ColumnIndex >= 0 && hitTest.ColumnIndex < mParent.Columns.Count)
                        {
                            if (mParent.IsHeaderTextEllipsed(hitTest.ColumnIndex, rc))
                            {
                                mParent.ResetToolTip();

                                // Placed one header height below the cursor, so the tip sits over
                                // the rows and not the header.
                                mouseTipPosition += new Size(0, rc.Height);

                                ShowToolTip(mParent.GetHeaderToolTipText(hitTest.ColumnIndex), mouseTipPosition);
                            }
                            else
                            {
                                ResetToolTip();
                            }
                        }

                        mLastColumn = hitTest.ColumnIndex;
                    }
                }
            }
            internal void ResetToolTip()
			{
                if (mParent.ShowItemToolTips)
                {
                    if (mToolTip != null)
                    {
                        HeaderToolTip.RemoveAll();
                        mLastColumn = -1;
                    }
                }
			}

			/// <summary>
			/// Displays a tool tip in the bounds of an owner control.
			/// </summary>
			/// <param name="text">The text to be displayed in the tool tip.</param>
			/// <param name="location">Location to display the tool tip within the 
			/// range of the owner control's client coordinates.</param>
			private void ShowToolTip(string text, Point location)
			{
				if (mParent.ShowItemToolTips)
				{
					// Hides the item tooltip first so the two never overlap.
					mParent.ResetToolTip();
					HeaderToolTip.Show(text, mParent, location, ToolTipDuration);
				}
			}

			/// <summary>
			/// Gets the associated Rectangle of the specified column header.
			/// </summary>
			/// <param name="columnIndex"></param>
			/// <returns></returns>
			private Rectangle GetHeaderRectangle(int columnIndex)
			{			
				NativeMethods.Rect rc = new NativeMethods.Rect();
				// HDM_GETITEMRECT gives edges in header-client coordinates. These are turned into
				// a size, for example left 100 and right 180 give width 80.
				NativeMethods.SendMessage(Handle, NativeMethods.HDM_GETITEMRECT, columnIndex, ref rc);

				Rectangle hitTestBounds = new Rectangle(rc.left, rc.top, rc.right - rc.left, rc.bottom - rc.top);
				return hitTestBounds;
			}

			/// <summary>
			/// Gets the NativeMethods.HeaderHitTestInfo structure which represents information
			/// about the mouse cursor's position over the header control.
			/// </summary>
            /// <param name="thePosition">Current position of the mouse cursor over the header control.</param>
			/// <returns>The NativeMethods.HeaderHitTestInfo structure which represents information
			/// about the mouse cursor's position over the header control.</returns>
			private NativeMethods.HeaderHitTestInfo GetHitTestInfo(Point thePosition)
			{
				NativeMethods.HeaderHitTestInfo hitTest = new NativeMethods.HeaderHitTestInfo();
                hitTest.Position = thePosition;
				// HDM_HITTEST fills in the column index and the flags for the given point.
				NativeMethods.SendMessage(Handle, NativeMethods.HDM_HITTEST, 0, ref hitTest);
				return hitTest;
			}

			/// <summary>
			/// Gets the current position of the mouse cursor over the header.
			/// </summary>
			/// <returns>A Point representing the current position of the mouse cursor
			/// over the header control.</returns>
			private Point GetMousePosition()
			{
				Point mousePosition = Point.Empty;
				NativeMethods.GetCursorPos(out mousePosition);
				//Get the mouse position 
				mParent.PointToClient(mousePosition);
				
				// Converts screen coordinates to list view client coordinates.
				Point result = mParent.PointToClient(mousePosition);

				return result;
			}

			/// <summary>
			/// Gets the current position of the mouse cursor over the header.
			/// </summary>
            /// <param name="lParam">The <see cref="Message.LParam" /> of the Windows mouse message from which to extract the position information.</param>
			/// <returns>Point. </returns>
			private Point GetMousePosition(IntPtr lParam)
			{
				// The low 16 bits hold X and the high 16 bits hold Y. Both are masked as unsigned,
				// so an X of -1 reads as 65535.
				int value = lParam.ToInt32();

				// Loword is the X
				int x = value & 0xffff;

				// HiWord is the Y
				int y = (value >> 16) & 0xffff;

				return new Point(x, y);
			}
		}
    }
}

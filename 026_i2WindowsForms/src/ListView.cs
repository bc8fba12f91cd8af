/*
 * Wraps the WinForms list view as an owner-data (virtual) control that stays in Details view:
 * items are never stored, and text, images and indents are requested per cell through
 * DisplayInfoRequested. The overridden WndProc turns native list view and header notifications
 * into managed events for display data, selection ranges, custom paint stages, column reorder and
 * header right-click, and it enforces a minimum column width. SortIndex and Sorting only record
 * the sort state and draw it as a header arrow, using native sort format flags on comctl32 6 or
 * newer and shell32 bitmaps on older versions. Two NativeWindow hooks on the header are attached
 * on handle creation and released on destruction; the scrolling hook drives horizontal auto-scroll
 * while a header is dragged.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using i2.Windows.Forms.Win32;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using HeaderItem = i2.Windows.Forms.ListViewHeaderToolTipHelper.NativeMethods.HeaderItem;
using HeaderItemFlags = i2.Windows.Forms.ListViewHeaderToolTipHelper.NativeMethods.HeaderItemFlags;
using HeaderItemFormatFlags = i2.Windows.Forms.ListViewHeaderToolTipHelper.NativeMethods.HeaderItemFormatFlags;
using HeaderMessage = i2.Windows.Forms.ListViewHeaderToolTipHelper.NativeMethods.HeaderMessage;
using ListViewMessage = i2.Windows.Forms.ListViewHeaderToolTipHelper.NativeMethods.ListViewMessage;

namespace i2.Windows.Forms
{
	public class ListView : System.Windows.Forms.ListView, IMirrorable
	{
		#region Native listview header hook

		/// <summary>
		/// Subclasses the native header window so right-button releases and column order changes
		/// can be reported to the owning list view.
		/// </summary>
		private class ListViewHeaderHook : NativeWindow
		{
			public event EventHandler RightClick;
			public event EventHandler AfterColumnsReordered;

			const int WM_RBUTTONUP			= 517;
			const int HDM_SETORDERARRAY		= HDM_FIRST + 18;
			const int HDM_FIRST				= 0x1200;	// Header messages

			/// <summary>
			/// A right-button release is reported before default processing. A set-order-array
			/// message is reported only after the header has applied it, so handlers read the new
			/// order.
			/// </summary>
			protected override void WndProc(ref System.Windows.Forms.Message m)
			{
				if (m.Msg == WM_RBUTTONUP)
				{
					// Raised with an empty EventArgs; the owner re-raises it as HeaderRightClick.
					if (RightClick != null) RightClick(this, new EventArgs());
					base.WndProc (ref m);
				}
				else if (m.Msg == HDM_SETORDERARRAY)
				{
					base.WndProc (ref m);

					if (AfterColumnsReordered != null)
						AfterColumnsReordered(this, new EventArgs());
				}
				else
					base.WndProc (ref m);
			}
		}

		#endregion Native listview header hook

		#region Implementation

		/// <summary>
		/// Drag state for header auto-scroll, filled on left button down, advanced on mouse move
		/// and reset on left button up.
		/// </summary>
		private HeaderOffset mHeaderDragRef = new HeaderOffset();

		#endregion Implementation

		#region Construction/Destruction

		/// <summary>
		/// Forces Details view and no base sorting, since sorting here only sets the header arrow
		/// and the data source orders the virtual items.
		/// </summary>
		public ListView()
		{
			base.Sorting = SortOrder.None;
			base.View = View.Details;

			mHeaderToolTipHelper = new ListViewHeaderToolTipHelper(this);

			m_highlightSelectedColumn = false;
			m_columnHighlightColor = GetColumnHighlightColor();
			m_sortIndex = 0;
			m_sorting = SortOrder.None;
			m_itemCount = 0;
			m_minimumColumnWidth = 0;

			m_suppressSelectionChanged = false;
			m_headerBeginTrackHandled = false;
			m_headerDoubleClickHandled = false;

			// Double buffering is turned off when DesignMode reports true at this point.
			this.DoubleBuffered = !this.DesignMode;

			m_MirrorHelper = new MirrorHelper(this);

			// Setting LabelToolTips reads Handle, which creates the native control if it does not
			// exist yet, so the handle can already exist when the constructor returns.
			this.ShowItemToolTips = true;
			this.LabelToolTips = true;

			// The cbSize-style Length field must be set before the version query. A major version
			// of 6 or more selects native header sort flags over bitmaps from shell32.
			DllVersionInfo info = new DllVersionInfo();
			info.Length = Marshal.SizeOf(typeof(DllVersionInfo));
			Win32.Comctl32.GetVersion(ref info);
			m_extended = info.MajorVersion >= 6;
		}

		/// <summary>
		/// Applies mirroring through the helper, then always adds the owner-data style so the
		/// native control holds only a count and asks for each cell's content.
		/// </summary>
		protected override CreateParams CreateParams
		{
			get
			{
				// The helper is created here when still null, so this property works even if it is
				// read before the constructor assigns it.
				if (m_MirrorHelper == null)
					m_MirrorHelper = new MirrorHelper(this);

				CreateParams cp = m_MirrorHelper.GetMirroredCreateParams(base.CreateParams);
				cp.Style |= 0x1000;	// LVS_OWNERDATA
				return cp;
			}
		}

		/// <summary>
		/// Sort arrow bitmaps are only loaded, and so only deleted here, when the old comctl32 path
		/// is in use. Handles are zeroed after deletion so a second call does not delete them
		/// again.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (!m_extended)
			{
				if (m_sortUpArrow != IntPtr.Zero)
				{
					Win32.Gdi32.DeleteObject(new HandleRef(this, m_sortUpArrow));
					m_sortUpArrow = IntPtr.Zero;
				}

				if (m_sortDownArrow != IntPtr.Zero)
				{
					Win32.Gdi32.DeleteObject(new HandleRef(this, m_sortDownArrow));
					m_sortDownArrow = IntPtr.Zero;
				}
			}

			base.Dispose(disposing);
		}

		#endregion Construction/Destruction

        /// <summary>
        /// Clicking a new column moves the sort to it and keeps the current order. Clicking the
        /// sorted column flips Ascending and Descending, and an order of None stays None. The base
        /// ColumnClick event is raised in the finally block, so it fires even if setting SortIndex
        /// throws.
        /// </summary>
        protected override void OnColumnClick(ColumnClickEventArgs e)
        {
            bool raiseOnColumnClick = true;

            try
            {
				if (m_sortIndex != e.Column)
				{
					this.SortIndex = e.Column;
				}
				else
				{
					switch (m_sorting)
					{
						case SortOrder.Ascending:
							this.Sorting = SortOrder.Descending;
							break;
						case SortOrder.Descending:
							this.Sorting = SortOrder.Ascending;
							break;
					}
				}
            }
			finally
			{
				if (raiseOnColumnClick) base.OnColumnClick(e);
			}
        }

        /// <summary>
        /// A mirrored IMirrorable parent makes this control mirrored too, and an existing handle is
        /// recreated so the new creation styles take effect.
        /// </summary>
        protected override void OnParentChanged(EventArgs e)
        {
			if (this.Parent != null)
			{
				this.CreateParams.Parent = this.Parent.Handle;
				if (this.Parent is IMirrorable && ((IMirrorable)this.Parent).Mirrored) this.Mirrored = true;
				if (this.IsHandleCreated) this.RecreateHandle();
			}

			base.OnParentChanged(e);
        }

		protected override void OnHandleCreated(EventArgs e)
		{
			// A new handle has a fresh header with no sort arrow, so the arrow is reapplied here
			// when a sort order is set.
			base.OnHandleCreated(e);

			// Assign sort arrow
			if (m_sorting != SortOrder.None)
				SetHeaderSortIcon();

			// Hook the native listview header control so we can hook the mouse events
			mHeaderHook = new ListViewHeaderHook();
			// Both hooks are assigned to the same header handle, and their handlers are detached
			// again in OnHandleDestroyed.
			mScrollingHeaderHook = new ListViewScrollingHeaderHook();
			IntPtr header = Win32.Comctl32.SendListViewMessage(new HandleRef(this, this.Handle), ListViewMessage.GetHeader, IntPtr.Zero, IntPtr.Zero);
			if (header != IntPtr.Zero)
			{
				mHeaderHook.AssignHandle(header);
				mHeaderHook.RightClick += new EventHandler(mHeaderHook_RightClick);
				mHeaderHook.AfterColumnsReordered += new EventHandler(mHeaderHook_AfterColumnsReordered);

				mScrollingHeaderHook.AssignHandle(header);
				mScrollingHeaderHook.LeftButtonDown += new ListViewScrollingHeaderHook.MouseDownHeaderEventHandler(mScrollingHeaderHook_LeftButtonDown);
				mScrollingHeaderHook.MouseMove += new ListViewScrollingHeaderHook.MouseHeaderMoveEventHandler(mScrollingHeaderHook_MouseMove);
				mScrollingHeaderHook.LeftButtonUp += new EventHandler(mScrollingHeaderHook_LeftButtonUp);
			}
		}

		/// <summary>
		/// Releases both header hooks and removes their handlers so no event reaches this control
		/// after its header is gone. An ArgumentOutOfRangeException thrown anywhere in this block
		/// is discarded.
		/// </summary>
		protected override void OnHandleDestroyed(EventArgs e)
		{
			try
			{
				if (mHeaderHook != null)
				{
					mHeaderHook.ReleaseHandle();
					mHeaderHook.RightClick -= new EventHandler(mHeaderHook_RightClick);
					mHeaderHook.AfterColumnsReordered -= new EventHandler(mHeaderHook_AfterColumnsReordered);
					mHeaderHook = null;
				}

				if (mScrollingHeaderHook != null)
				{
					mScrollingHeaderHook.ReleaseHandle();
					mScrollingHeaderHook.LeftButtonDown -= new ListViewScrollingHeaderHook.MouseDownHeaderEventHandler(mScrollingHeaderHook_LeftButtonDown);
					mScrollingHeaderHook.MouseMove -= new ListViewScrollingHeaderHook.MouseHeaderMoveEventHandler(mScrollingHeaderHook_MouseMove);
					mScrollingHeaderHook.LeftButtonUp -= new EventHandler(mScrollingHeaderHook_LeftButtonUp);
					mScrollingHeaderHook = null;
				}

				// Remove sort arrow
				if (m_sorting != SortOrder.None)
					ClearHeaderSortIcon();

				base.OnHandleDestroyed(e);
			}
			catch (ArgumentOutOfRangeException)
			{
			}
		}

		/// <summary>
		/// Recomputes the sorted-column tint from the new Window color and reloads the shell32
		/// arrow bitmaps so they are mapped to the new system colors.
		/// </summary>
		protected override void OnSystemColorsChanged(EventArgs e)
		{
			base.OnSystemColorsChanged(e);
			m_columnHighlightColor = GetColumnHighlightColor();

			if (m_sortUpArrow != IntPtr.Zero)
				Win32.Gdi32.DeleteObject(new HandleRef(this, m_sortUpArrow));

			if (m_sortDownArrow != IntPtr.Zero)
				Win32.Gdi32.DeleteObject(new HandleRef(this, m_sortDownArrow));

			LoadSystemSortIcons();
		}

		/// <summary>
		/// Ends a header drag. Setting LastX to int.MinValue makes the next drag's first move
		/// always count as a change in position.
		/// </summary>
		private void mScrollingHeaderHook_LeftButtonUp(object sender, EventArgs e)
		{
			this.Invalidate();

			mHeaderDragRef.Started = false;
			mHeaderDragRef.LastScrollTime = DateTime.Now; 
			mHeaderDragRef.LastX = int.MinValue;
		}

		/// <summary>
		/// Auto-scrolls horizontally while a started header drag holds the left button. It runs at
		/// most once per 100 ms and only if the cursor's X position changed.
		/// </summary>
		private void mScrollingHeaderHook_MouseMove(object sender, Point theCursorPosition, int theColumnIndex, bool theLeftButton, bool theRightButton)
		{
			if (!theLeftButton || ItemCount == 0)
				return;

			if (!mHeaderDragRef.Started)
				return;

			if (DateTime.Now - mHeaderDragRef.LastScrollTime > TimeSpan.FromMilliseconds(100))
			{
				if (theCursorPosition.X != mHeaderDragRef.LastX)
				{
					int x = 0;

					// Near the left edge, meaning within one header width of the start, it scrolls
					// left by the smaller of OffsetX and the header width. Example: ScrollX 80,
					// OffsetX 30, cursor X 50 gives 50 - 30 = 20, below 80, so x = -30 and OffsetX
					// becomes 0.
					if (theCursorPosition.X - mHeaderDragRef.OffsetX < mHeaderDragRef.ScrollX)
					{
						x = -Math.Min(mHeaderDragRef.OffsetX, mHeaderDragRef.ScrollX);
					}
					else
					if (theCursorPosition.X - mHeaderDragRef.OffsetX > this.Width - mHeaderDragRef.ScrollX)
					{
						// Near the right edge it scrolls right by the smaller of the header width
						// and the full row width left after OffsetX. Reading item 0's bounds is
						// safe because ItemCount was checked above.
						x = Math.Min(GetItemRect(0, ItemBoundsPortion.Entire).Width - mHeaderDragRef.OffsetX, mHeaderDragRef.ScrollX);
					}

					if (x != 0)
					{
						Win32.User32.SendMessage(new HandleRef(this, this.Handle), ListViewMessage.Scroll, x, 0);
						this.Invalidate();

						// OffsetX tracks the total scroll applied during this drag, so later moves
						// clamp against the distance already scrolled.
						mHeaderDragRef.OffsetX += x;
						mHeaderDragRef.LastScrollTime = DateTime.Now;
						mHeaderDragRef.LastX = theCursorPosition.X;
					}
				}
			}
		}
		/// <summary>
		/// Starts a header drag when at least one item exists. It reads row 0's bounds for the
		/// clicked column: the label-only item rectangle for column 0, or the sub-item rectangle
		/// otherwise.
		/// </summary>
		private void mScrollingHeaderHook_LeftButtonDown(object sender, Point theCursorPosition, int theColumnIndex, Rectangle theHeaderBounds)
		{
			if (ItemCount == 0)
				return;

			Rect rc;
			if (theColumnIndex == 0)
			{
				rc = new Rect((int)ItemBoundsPortion.ItemOnly, 0, 0, 0);
				Win32.Comctl32.SendListViewMessage(new HandleRef(this, this.Handle), ListViewMessage.GetItemRect, 0, ref rc);
			}
			else
			{
				rc = new Rect((int)ItemBoundsPortion.Entire, theColumnIndex, 0, 0);
				Win32.Comctl32.SendListViewMessage(new HandleRef(this, this.Handle), ListViewMessage.GetSubItemRect, 0, ref rc);
			}

			Rectangle rect = new Rectangle(rc.Left, rc.Top, rc.Right - rc.Left, rc.Bottom - rc.Top);

			mHeaderDragRef.Started = true;
			mHeaderDragRef.ClickX = theCursorPosition.X;
			// This reduces to the header's left edge minus the cell's left edge. Example: header
			// Left 120 and cell Left 80 give OffsetX 40.
			mHeaderDragRef.OffsetX = theCursorPosition.X - (rect.Left + (theCursorPosition.X - theHeaderBounds.Left));
			// The clicked header's width becomes the edge zone and the largest step per scroll.
			mHeaderDragRef.ScrollX = theHeaderBounds.Width;
			mHeaderDragRef.LastX = theCursorPosition.X;
			mHeaderDragRef.LastScrollTime = DateTime.Now;
		}

		/// <summary>
		/// Intercepts native messages. When the processed flag stays true, the base WndProc runs in
		/// the finally block after any local handling. Cases that clear it have either called the
		/// base or DefWndProc themselves, or have written their reply into LParam and must bypass
		/// the base handler.
		/// </summary>
		[SecurityPermissionAttribute(System.Security.Permissions.SecurityAction.LinkDemand, UnmanagedCode=true)]
		protected override void WndProc(ref Message m)
		{
			bool processed = true;
			try
			{
				switch (m.Msg)
				{
					#region Reflected WM_NOTIFY
					case 0x2000 + 0x004E:	// WM_REFLECT + WM_NOTIFY
						NotificationHeader hdr = (NotificationHeader)m.GetLParam(typeof(NotificationHeader));
						switch (hdr.Code)
						{
							// Supplies cell content for the owner-data control: the native request
							// becomes event args, handlers fill them, and the answer is copied
							// back into the native structure. The base handler is skipped so
							// WinForms' own virtual-mode handling does not replace the answer.
							case -177:		// LVN_GETDISPINFOW
								if (this.DesignMode)
									break;
								ListViewDisplayInfoNotification displayInfo = (ListViewDisplayInfoNotification)m.GetLParam(typeof(ListViewDisplayInfoNotification));
								ListViewDisplayInfoRequestedEventArgs displayInfoArgs = this.DisplayInfoToEventArgs(displayInfo);
								this.OnDisplayInfoRequested(displayInfoArgs);
								this.DisplayInfoFromEventArgs(ref displayInfo, displayInfoArgs);
								Marshal.StructureToPtr(displayInfo, m.LParam, false);
								processed = false;
								break;
							case -101:		// LVN_ITEMCHANGED
								if (this.DesignMode || this.SuppressSelectionChanged)
									break;

								// Selection events are skipped in design mode and while
								// SuppressSelectionChanged is set, for example during
								// SetItemSelection.
								ListViewNotificationStruct lvInfo = (ListViewNotificationStruct)m.GetLParam(typeof(ListViewNotificationStruct));

								// if selection state was not changed, exit early
								if (((lvInfo.NewState ^ lvInfo.OldState) & Win32.ListViewItemStates.Selected) == 0)
									break;

								int firstSelChanged, lastSelChanged;
								// An item index of -1 means the change applies to every item,
								// reported as 0 to itemCount - 1. Example: 5 items give the range
								// 0 to 4.
								if (lvInfo.ItemIndex == -1)
								{
									firstSelChanged = 0;
									lastSelChanged = this.m_itemCount - 1;
								}
								else
								{
									firstSelChanged = lvInfo.ItemIndex;
									lastSelChanged = firstSelChanged;
								}

								ListViewSelectionChangedEventArgs itemChangedEventArgs = new ListViewSelectionChangedEventArgs(firstSelChanged, lastSelChanged, ((lvInfo.NewState & Win32.ListViewItemStates.Selected) != 0));
								this.OnSelectionChanged(itemChangedEventArgs);
								break;
							case -115:		// LVN_ODSTATECHANGED
								if (this.DesignMode || this.SuppressSelectionChanged)
									break;

								// Owner-data range notifications already carry first and last
								// indices, so the event uses them directly.
								ListViewOwnerDataStateChangedNotification odStateChange = (ListViewOwnerDataStateChangedNotification)m.GetLParam(typeof(ListViewOwnerDataStateChangedNotification));

								// if selection state was not changed, exit early
								if (((odStateChange.NewState ^ odStateChange.OldState) & Win32.ListViewItemStates.Selected) == 0)
									break;

								ListViewSelectionChangedEventArgs odChangedEventArgs = new ListViewSelectionChangedEventArgs(odStateChange.FirstIndex, odStateChange.LastIndex, ((odStateChange.NewState & Win32.ListViewItemStates.Selected) != 0));
								this.OnSelectionChanged(odChangedEventArgs);
								break;
							case -109:		// LVN_BEGINDRAG
							case -111:		// LVN_BEGINRDRAG
								// Drag starts go straight to DefWndProc, bypassing the base
								// class's drag handling.
								processed = false;
								base.DefWndProc (ref m);
								break;
							// Custom draw is handled only for item numbers inside the virtual
							// count. Any other stage or number leaves processed true and falls
							// through to the base handler.
							case -12:		// NM_CUSTOMDRAW
								if (!this.DesignMode && this.m_itemCount > 0)
								{
									ListViewCustomDrawNotification customDraw = (ListViewCustomDrawNotification)m.GetLParam(typeof(ListViewCustomDrawNotification));
									if (customDraw.CustomDraw.ItemNumber >= 0 && customDraw.CustomDraw.ItemNumber < this.m_itemCount)
									{
										m.Result = this.DrawItem(ref customDraw);
										Marshal.StructureToPtr(customDraw, m.LParam, false);
										processed = false;
									}
								}
								break;
						}
						break;
					#endregion Reflected WM_NOTIFY
					#region LVM_DELETECOLUMN
					// Keeps SortIndex on the same logical column before the base deletes the
					// column. Deleting the last remaining column sets it to -1. Deleting a column
					// left of the sort column shifts it down, so sort index 3 with column 1
					// deleted becomes 2.
					case 0x1000 + 28:		// LVM_DELETECOLUMN
						int itemIndex = (int)m.WParam;
						if (this.Columns.Count == 1)
							this.m_sortIndex = -1;

						if (itemIndex < this.m_sortIndex)
						{
							this.m_sortIndex--;
						}
						break;
					#endregion
					#region LVM_INSERTCOLUMNW
					// While the handle is being recreated, columns are reinserted in their
					// existing order, so the sort index is not shifted. Otherwise an insert at or
					// before the sort column pushes it right, but only when the header already has
					// columns.
					case 0x1000 + 97:		// LVM_INSERTCOLUMNW
						if (!this.RecreatingHandle)
						{
							int columnIndex = (int)m.WParam;
							if (columnIndex <= this.m_sortIndex && GetColumnHeaderCount() > 0)
							{
								this.m_sortIndex++;
							}
						}
						ListViewColumn columnItem = (ListViewColumn)m.GetLParam(typeof(ListViewColumn));
						IntPtr senderText = columnItem.TextPtr;
						// The caller's text is copied into a fresh unmanaged buffer because
						// ProcessListViewColumnText frees the pointer it receives. The caller's
						// own buffer must never be passed to it.
						columnItem.TextPtr = Marshal.StringToHGlobalUni(Marshal.PtrToStringUni(senderText));
						ProcessListViewColumnText(ref columnItem);
						Marshal.StructureToPtr(columnItem, m.LParam, false);
						processed = false;
						try { base.WndProc (ref m); }
						catch (ArgumentOutOfRangeException) {}
						finally
						{
							// Frees the rewritten text and puts the sender's pointer back into
							// LParam, so the caller's structure is unchanged after the insert.
							Marshal.FreeHGlobal(columnItem.TextPtr);
							columnItem.TextPtr = senderText;
							Marshal.StructureToPtr(columnItem, m.LParam, false);
						}
						break;
					#endregion
					#region WM_SETFOCUS
					case 0x0007:			// WM_SETFOCUS
						// Sends a UI-state change built from the packed values 2 and 1, then runs
						// default focus handling through DefWndProc rather than the base class.
						int wParam = Conversions.MakeLong(2, 1);
						Win32.User32.SendMessage(new HandleRef(this, this.Handle), WindowMessage.ChangeUIStatus, wParam, 0);
						processed = false;
						base.DefWndProc (ref m);
						break;
					#endregion
					#region WM_NOTIFY-Header Events
					case 0x004E:			// WM_NOTIFY-Header Events
						NotificationHeader hdr2 = (NotificationHeader)m.GetLParam(typeof(NotificationHeader));
						switch (hdr2.Code)
						{
							// Every item-changing notification has its width clamped to
							// MinimumColumnWidth before the base passes it on.
							case -320:	// HDN_ITEMCHANGINGW
								HeaderNotificationStruct headerItem = (HeaderNotificationStruct)m.GetLParam(typeof(HeaderNotificationStruct));
								ProcessHeaderChangeNotification(ref headerItem);
								Marshal.StructureToPtr(headerItem, m.LParam, false);
								break;
							// Marks that a user divider drag began, which enables clamping of the
							// track notifications below.
							case -326:	// HDN_BEGINTRACKW
								m_headerBeginTrackHandled = true;
								break;
							case -325:	// HDN_DIVIDERDBLCLICKW
								m_headerDoubleClickHandled = true;
								break;
							// Track notifications are clamped only while a minimum width is set
							// and a begin-track was seen. ProcessHeaderChangeNotification may
							// clear that flag once it has clamped.
							case -327:	// HDN_TRACKW
								if (m_minimumColumnWidth > 0 && m_headerBeginTrackHandled)
								{
									HeaderNotificationStruct trackEvent = (HeaderNotificationStruct)m.GetLParam(typeof(HeaderNotificationStruct));
									ProcessHeaderChangeNotification(ref trackEvent);
									Marshal.StructureToPtr(trackEvent, m.LParam, false);
								}
								break;
						}
						break;
					#endregion WM_NOTIFY-Header Events
					#region WM_THEMECHANGED
					// When the theme changes, each column's caption is read back, rewritten by
					// ProcessListViewColumnText and set again.
					case 0x031A:	// WM_THEMECHANGED
						int columnCount = GetColumnHeaderCount();
						for (int i = 0; i < columnCount; i++)
						{
							ListViewColumn pitem = new ListViewColumn();
							HandleRef listHandle = new HandleRef(this, m.HWnd);
							pitem.Flags = ListViewColumnFlags.TextPtr;
							// The buffer holds 4096 UTF-16 characters, which is 8192 bytes.
							// ProcessListViewColumnText replaces the buffer, so the FreeHGlobal
							// below frees the replacement.
							pitem.MaxLength = 1024 * 4;
							pitem.TextPtr = Marshal.AllocHGlobal(pitem.MaxLength * 2);
							Win32.Comctl32.SendListViewMessage(listHandle, ListViewMessage.GetColumn, i, ref pitem);
							ProcessListViewColumnText(ref pitem);
							Win32.Comctl32.SendListViewMessage(listHandle, ListViewMessage.SetColumn, i, ref pitem);
							Marshal.FreeHGlobal(pitem.TextPtr);
						}
						break;
					#endregion WM_THEMECHANGED
				}
			}
			finally
			{
				if (processed)
				{
					 try { base.WndProc (ref m); }
					 catch (ArgumentOutOfRangeException) {}
				}
			}
		}

		/// <summary>
		/// Reads the column count from the native header rather than Columns, and returns 0 when
		/// the list view has no header.
		/// </summary>
		private int GetColumnHeaderCount()
		{
			int columnCount = 0;

			IntPtr header = Win32.Comctl32.SendListViewMessage(new HandleRef(this, this.Handle), ListViewMessage.GetHeader, IntPtr.Zero, IntPtr.Zero);
			if (header != IntPtr.Zero)
				columnCount = Win32.Comctl32.SendHeaderMessage(new HandleRef(this, header), HeaderMessage.GetItemCount, IntPtr.Zero, IntPtr.Zero);

			return columnCount;
		}

		/// <summary>
		/// Rewrites the header item that the notification points to, raising any width below
		/// MinimumColumnWidth to that minimum. Example: minimum 40 and requested 25 give 40. The
		/// item is written back whether or not it changed.
		/// </summary>
		private void ProcessHeaderChangeNotification(ref HeaderNotificationStruct hdn)
		{
			HeaderItem item = (HeaderItem)Marshal.PtrToStructure(hdn.ItemPtr, typeof(HeaderItem));
			if (((HeaderItemFlags.WidthOrHeight & item.Flags) != 0) && (item.WidthOrHeight < this.m_minimumColumnWidth))
			{
				item.WidthOrHeight = m_minimumColumnWidth;

				// After a clamp, one pending flag is consumed: the divider double-click flag
				// first, otherwise the begin-track flag, which ends clamping of later track
				// notifications.
				if (m_headerDoubleClickHandled)
					m_headerDoubleClickHandled = false;
				else if (m_headerBeginTrackHandled)
					m_headerBeginTrackHandled = false;
			}
			Marshal.StructureToPtr(item, hdn.ItemPtr, false);
		}

		/// <summary>
		/// Collapses each doubled ampersand in the column caption into a single one. It takes
		/// ownership of lvc.TextPtr, which must be an HGlobal buffer because it is freed here, and
		/// leaves a new HGlobal buffer there that the caller must free.
		/// </summary>
		private void ProcessListViewColumnText(ref ListViewColumn lvc)
		{
			StringBuilder text = new StringBuilder(Marshal.PtrToStringUni(lvc.TextPtr));

			if (m_extended && Uxtheme.IsAppThemed() && Uxtheme.IsThemeActive())
			{
				text.Replace("&&", "&");
			}
			else
			{
				text.Replace("&&", "&");
			}

			Marshal.FreeHGlobal(lvc.TextPtr);
			lvc.TextPtr = Marshal.StringToHGlobalUni(text.ToString());
		}

		/// <summary>
		/// Builds the request args with empty text and the native item's current image index and
		/// indent. Each native mask bit for text, image or indent is mapped to the matching managed
		/// flag, and the item and sub-item indices are copied across.
		/// </summary>
		private ListViewDisplayInfoRequestedEventArgs DisplayInfoToEventArgs(ListViewDisplayInfoNotification displayInfo)
		{
			ListViewDisplayInfoFlags flags = ListViewDisplayInfoFlags.None;
			ListViewDisplayInfoRequestedEventArgs args = new ListViewDisplayInfoRequestedEventArgs(string.Empty, displayInfo.Item.ImageIndex, displayInfo.Item.IndentLevel);

			if ((displayInfo.Item.Flags & ListViewItemFlags.TextPtr) != 0)
				flags |= ListViewDisplayInfoFlags.Text;
			if ((displayInfo.Item.Flags & ListViewItemFlags.ImageIndex) != 0)
				flags |= ListViewDisplayInfoFlags.ImageIndex;
			if ((displayInfo.Item.Flags & ListViewItemFlags.IndentLevel) != 0)
				flags |= ListViewDisplayInfoFlags.IndentLevel;

			args.SetItemIndex(displayInfo.Item.ItemIndex);
			args.SetSubItemIndex(displayInfo.Item.SubItemIndex);
			args.SetFlags(flags);

			return args;
		}

		/// <summary>
		/// Copies back only the fields whose flag is set in the event args. Text goes into the
		/// native buffer rather than a new pointer, so the buffer size limits it.
		/// </summary>
		private void DisplayInfoFromEventArgs(ref ListViewDisplayInfoNotification displayInfo, ListViewDisplayInfoRequestedEventArgs e)
		{
			if ((e.Flags & ListViewDisplayInfoFlags.ImageIndex) != 0)
				displayInfo.Item.ImageIndex = e.ImageIndex;
			if ((e.Flags & ListViewDisplayInfoFlags.IndentLevel) != 0)
				displayInfo.Item.IndentLevel = e.IndentLevel;
			if ((e.Flags & ListViewDisplayInfoFlags.Text) != 0)
			{
				string text = e.Text;
				// Leaves room for the terminator. Example: MaxLength 260 and a 300-character text
				// copy 259 characters plus '\0'. Empty text writes a single '\0'.
				int size = Math.Min(displayInfo.Item.MaxLength - 1, text.Length);
				char[] chData = new char[size + 1];
				if (text.Length == 0)
					chData[0] = '\0';
				else
				{
					text.CopyTo(0, chData, 0, size);
					chData[size] = '\0';
				}

				Marshal.Copy(chData, 0, displayInfo.Item.TextPtr, chData.Length);
			}
		}

		/// <summary>
		/// Serves one custom-draw stage for an item or sub-item. It picks a default background,
		/// raises the matching paint event with the cell or row bounds, then copies the handler's
		/// colors and result flags back to the native control.
		/// </summary>
		private IntPtr DrawItem(ref ListViewCustomDrawNotification lvcd)
		{
			Color foreColor = ColorTranslator.FromWin32(lvcd.TextColor);
			CustomDrawReturnFlags returnValue = CustomDrawReturnFlags.DoDefault;
			HandleRef listHandle = new HandleRef(this, this.Handle);

			Win32.ListViewItemStates itemState = Win32.Comctl32.SendListViewMessage(listHandle, ListViewMessage.GetItemState, lvcd.CustomDraw.ItemNumber, Win32.ListViewItemStates.Selected);
			bool isSelected = ((itemState & Win32.ListViewItemStates.Selected) != 0);

			// Background priority: a visible selection uses the Control system color, then the
			// sorted column's tint when HighlightSelectedColumn is on, then the control's
			// BackColor.
			Color backColor;
			if (!this.HideSelection && isSelected)
				backColor = SystemColors.Control;
			else if (m_highlightSelectedColumn && (lvcd.SubItemIndex == m_sortIndex))
				backColor = m_columnHighlightColor;
			else
				backColor = this.BackColor;

			ListViewItemPaintEventArgs evt = new ListViewItemPaintEventArgs(backColor, foreColor, isSelected);
			using (Graphics graph = Graphics.FromHdc(lvcd.CustomDraw.Hdc))
			{
				evt.SetItemIndex(lvcd.CustomDraw.ItemNumber);
				evt.SetSubItemIndex(lvcd.SubItemIndex);
				evt.SetGraphics(graph);

				switch (lvcd.CustomDraw.DrawStage)
				{
					case CustomDrawStage.PrePaint:
						// Asking for item and sub-item notifications at prepaint is what makes the
						// later stages reach this method.
						returnValue = CustomDrawReturnFlags.NotifyItemOrSubItemDraw;
						break;
					case CustomDrawStage.ItemPrePaint:
						Rect itemRect = new Rect((int)ItemBoundsPortion.Entire, 0, 0, 0);
						Win32.Comctl32.SendListViewMessage(listHandle, ListViewMessage.GetItemRect, evt.ItemIndex, ref itemRect);
						evt.SetBounds((Rectangle)itemRect);
						this.OnItemPrePaint(evt);
						break;
					case CustomDrawStage.SubItemPrePaint:
						Rect subItemRect = new Rect((int)ItemBoundsPortion.Entire, evt.SubItemIndex, 0, 0);
						Win32.Comctl32.SendListViewMessage(listHandle, ListViewMessage.GetSubItemRect, evt.ItemIndex, ref subItemRect);
						evt.SetBounds((Rectangle)subItemRect);

						// Sub-item stages also report the icon area of the cell, so handlers can
						// paint around the image.
						Rect subItemIconRect = new Rect((int)ItemBoundsPortion.Icon, evt.SubItemIndex, 0, 0);
						Win32.Comctl32.SendListViewMessage(listHandle, ListViewMessage.GetSubItemRect, evt.ItemIndex, ref subItemIconRect);
						evt.SetIconBounds((Rectangle)subItemIconRect);
						
						this.OnSubItemPrePaint(evt);
						break;
					case CustomDrawStage.SubItemPostPaint:
						Rect subItemRect2 = new Rect((int)ItemBoundsPortion.Entire, evt.SubItemIndex, 0, 0);
						Win32.Comctl32.SendListViewMessage(listHandle, ListViewMessage.GetSubItemRect, evt.ItemIndex, ref subItemRect2);
						evt.SetBounds((Rectangle)subItemRect2);

						Rect subItemIconRect2 = new Rect((int)ItemBoundsPortion.Icon, evt.SubItemIndex, 0, 0);
						Win32.Comctl32.SendListViewMessage(listHandle, ListViewMessage.GetSubItemRect, evt.ItemIndex, ref subItemIconRect2);
						evt.SetIconBounds((Rectangle)subItemIconRect2);

						this.OnSubItemPostPaint(evt);
						break;
					case CustomDrawStage.ItemPostPaint:
						Rect itemRect2 = new Rect((int)ItemBoundsPortion.Entire, 0, 0, 0);
						Win32.Comctl32.SendListViewMessage(listHandle, ListViewMessage.GetItemRect, evt.ItemIndex, ref itemRect2);
						evt.SetBounds((Rectangle)itemRect2);
						this.OnItemPostPaint(evt);
						break;
				}
			}

			// Colors are always written back, so a handler that changes evt.BackColor or
			// evt.ForeColor recolors the default drawing.
			lvcd.TextBackColor = ColorTranslator.ToWin32(evt.BackColor);
			lvcd.TextColor = ColorTranslator.ToWin32(evt.ForeColor);

			// Handlers opt into a post-paint stage or suppress default drawing through evt.Result.
			// Otherwise the default draw flag is returned.
			if ((evt.Result & ListViewItemPaintResultFlags.RequestPostPaint) != 0)
				returnValue |= CustomDrawReturnFlags.NotifyPostPaint;

			if ((evt.Result & ListViewItemPaintResultFlags.SkipDefault) != 0)
				returnValue |= CustomDrawReturnFlags.SkipDefault;

			return new IntPtr((int)returnValue);
		}

		#region Attributes

		/// <summary>
		/// Hides the base View setter: the getter always returns Details, and the constructor sets
		/// the base view.
		/// </summary>
		[Browsable(false)]
		[DefaultValue(View.Details)]
		new public View View
		{
			get { return View.Details; }
		}

		[Category("Behavior")]
		[DefaultValue(false)]
		[Description("Determines if an i2.Windows.Forms.ListView highlights the selected column.")]
		public bool HighlightSelectedColumn
		{
			set { m_highlightSelectedColumn = value; }
			get { return m_highlightSelectedColumn; }
		}

		[Category("Behavior")]
		[DefaultValue(false)]
		[Description("Determines if ToolTips are displayed for partially hidden items in an i2.Windows.Forms.ListView control.")]
		public bool LabelToolTips
		{
			// Toggles only the label-tip bit by passing it as the mask of the extended-style
			// change. Both getter and setter use Handle, which creates the native control if
			// needed.
			set
			{
				if (value)
					Win32.Comctl32.SendListViewMessage(new HandleRef(this, this.Handle), ListViewMessage.SetExtendedStyle, ListViewExtendedStyles.LabelTips, ListViewExtendedStyles.LabelTips);
				else
					Win32.Comctl32.SendListViewMessage(new HandleRef(this, this.Handle), ListViewMessage.SetExtendedStyle, ListViewExtendedStyles.LabelTips, 0);
			}
			get
			{
				ListViewExtendedStyles flags = (ListViewExtendedStyles)Win32.Comctl32.SendListViewMessage(new HandleRef(this, this.Handle), ListViewMessage.GetExtendedStyle, IntPtr.Zero, IntPtr.Zero);
				return ((flags & ListViewExtendedStyles.LabelTips) != 0);
			}
		}

		public bool ShowHeaderToolTips
		{
			// Delegates to the tooltip helper created in the constructor.
			get { return mHeaderToolTipHelper.Enabled; }
			set { mHeaderToolTipHelper.Enabled = value; }
		}

		/// <summary>
		/// Returns an empty string for any index outside Columns rather than throwing.
		/// </summary>
		internal virtual string GetColumnHeaderText(int columnIndex)
		{
			if (columnIndex > -1 && columnIndex < this.Columns.Count)
				return Columns[columnIndex].Text;
			else
				return String.Empty;
		}

		[Category("Behavior")]
		[DefaultValue(null)]
		[Description("The ImageList control used by the ListView for images in Large Icon View.")]
		new public ImageList LargeImageList
		{
			get { return base.LargeImageList; }
			// Changing the image list recreates the native handle, which loses the virtual count,
			// label tips, column order and widths. These are saved first and reapplied after the
			// recreate, widths by logical column index.
			set
			{
				bool labelToolTips = this.LabelToolTips;
				int[] columnOrder = GetColumnOrderIndices();
				int[] columnWidths = new int[columnOrder.Length];

				for (int i = 0; i < columnWidths.Length; i++)
				{
					columnWidths[i] = Columns[i].Width;
				}

				base.LargeImageList = value;
				RecreateHandle();

				// Reassigning ItemCount resends the stored count to the new native control.
				this.ItemCount = m_itemCount;
				this.LabelToolTips = labelToolTips;
				SetColumnOrderIndices(columnOrder);

				for (int i = 0; i < columnWidths.Length; i++)
				{
					Columns[i].Width = columnWidths[i];
				}
			}
		}

		[Category("Behavior")]
		[DefaultValue(null)]
		[Description("The ImageList control used by the ListView for images in all views except for the Large Icon View.")]
		new public ImageList SmallImageList
		{
			// Same save, recreate and restore sequence as LargeImageList.
			get { return base.SmallImageList; }
			set
			{
				bool labelToolTips = this.LabelToolTips;
				int[] columnOrder = GetColumnOrderIndices();
				int[] columnWidths = new int[columnOrder.Length];
				for (int i = 0; i < columnWidths.Length; i++) columnWidths[i] = Columns[i].Width;

				base.SmallImageList = value;
				RecreateHandle();

				this.ItemCount = m_itemCount;
				this.LabelToolTips = labelToolTips;
				SetColumnOrderIndices(columnOrder);
				for (int i = 0; i < columnWidths.Length; i++) Columns[i].Width = columnWidths[i];
			}
		}

		/// <summary>
		/// With no columns the setter does nothing. Otherwise the value must be a valid column
		/// index. The old arrow is cleared before the index changes because ClearHeaderSortIcon
		/// acts on the current m_sortIndex.
		/// </summary>
		[Category("Behavior")]
		[Description("The index of the sorted column in an i2.Windows.Forms.ListView control.")]
		public int SortIndex
		{
			get { return m_sortIndex; }
			set
			{
				if (this.Columns.Count > 0)
				{
					if (value < 0 || value >= this.Columns.Count)
						throw new ArgumentOutOfRangeException("SortIndex", "Argument is not within the allowed range.");

					if (m_sortIndex != value)
					{
						ClearHeaderSortIcon();
						m_sortIndex = value;
						if (m_sorting != SortOrder.None)
							SetHeaderSortIcon();

						if (!this.DesignMode)
							this.OnSortIndexChanged(EventArgs.Empty);
						this.Invalidate();
					}
				}
			}
		}

		[Category("Behavior")]
		[DefaultValue(SortOrder.None)]
		[Description("The sort order for items in an i2.Windows.Forms.ListView control.")]
		new public SortOrder Sorting
		{
			// The arrow is cleared while m_sorting still holds the old order, because
			// ClearHeaderSortIcon removes the flag for the current order. A new order of None
			// leaves no arrow.
			set
			{
				if (m_sorting != value)
				{
					ClearHeaderSortIcon();
					m_sorting = value;
					if (m_sorting != SortOrder.None)
						SetHeaderSortIcon();

					if (!this.DesignMode)
						this.OnSortingChanged(EventArgs.Empty);
					this.Invalidate();
				}
			}
			get { return m_sorting; }
		}

		/// <summary>
		/// Stores the virtual item count and sends it to the native control, with flags that keep
		/// it from invalidating every item or changing the scroll position. The stored value is
		/// what range checks and selection ranges use.
		/// </summary>
		[Category("Data")]
		[DefaultValue(0)]
		[Description("The virtual number of items in an i2.Windows.Forms.ListView control.")]
		public int ItemCount
		{
			set
			{
				m_itemCount = value;
				Win32.Comctl32.SendListViewMessage(new HandleRef(this, this.Handle), ListViewMessage.SetItemCount, value, ListViewItemCountFlags.NoInvalidateAll | ListViewItemCountFlags.NoScroll);
			}
			get { return m_itemCount; }
		}

		[Category("Layout")]
		[DefaultValue(0)]
		[Description("The minimum width that a column in an i2.Windows.Forms.ListView control can be resized to.")]
		public int MinimumColumnWidth
		{
			// A value of 0 turns off track clamping; item-changing notifications are still
			// compared against it.
			set	{ m_minimumColumnWidth = value; }
			get { return m_minimumColumnWidth; }
		}

		#endregion Attributes

		#region Events

		/// <summary>
		/// Each event keeps its handlers in a private delegate field through explicit add and
		/// remove accessors, and its On method invokes the field when it is not null.
		/// </summary>
		private ListViewItemPaintEventHandler ItemPrePaintEvent;
		[Category("Behavior")]
		[Description("Occurs when a visual aspect of an item in an i2.Windows.Forms.ListView is about to change.")]
		public event ListViewItemPaintEventHandler ItemPrePaint
		{
			add { ItemPrePaintEvent += value; }
			remove { ItemPrePaintEvent -= value; }
		}
		/// <summary>Protected method which raises the ItemPrePaint event.</summary>
		/// <param name="e">The parameters of the event.</param>
		protected virtual void OnItemPrePaint(ListViewItemPaintEventArgs e)
		{
			if (this.ItemPrePaintEvent != null)
				this.ItemPrePaintEvent(this, e);
		}

		private ListViewItemPaintEventHandler ItemPostPaintEvent;
		[Category("Behavior")]
		[Description("Occurs after a visual aspect of an item in an i2.Windows.Forms.ListView has changed.")]
		public event ListViewItemPaintEventHandler ItemPostPaint
		{
			add { ItemPostPaintEvent += value; }
			remove { ItemPostPaintEvent -= value; }
		}
		/// <summary>Protected method which raises the ItemPostPaint event.</summary>
		/// <param name="e">The parameters of the event.</param>
		protected virtual void OnItemPostPaint(ListViewItemPaintEventArgs e)
		{
			if (this.ItemPostPaintEvent != null)
				this.ItemPostPaintEvent(this, e);
		}

		private ListViewSelectionChangedEventHandler SelectionChangedEvent;
		[Category("Behavior")]
		[Description("Occurs when the selection state of one or more items in an i2.Windows.Forms.ListView has changed.")]
		public event ListViewSelectionChangedEventHandler SelectionChanged
		{
			add { SelectionChangedEvent += value; }
			remove { SelectionChangedEvent -= value; }
		}
		/// <summary>Protected method which raises the SelectionChanged event.</summary>
		/// <param name="e">The parameters of the event.</param>
		protected virtual void OnSelectionChanged(ListViewSelectionChangedEventArgs e)
		{
			if (this.SelectionChangedEvent != null)
				this.SelectionChangedEvent(this, e);
		}

		private ListViewItemPaintEventHandler SubItemPrePaintEvent;
		[Category("Behavior")]
		[Description("Occurs when a visual aspect of a subitem in an i2.Windows.Forms.ListView is about to change.")]
		public event ListViewItemPaintEventHandler SubItemPrePaint
		{
			add { SubItemPrePaintEvent += value; }
			remove { SubItemPrePaintEvent -= value; }
		}
		/// <summary>Protected method which raises the SubItemPrePaint event.</summary>
		/// <param name="e">The parameters of the event.</param>
		protected virtual void OnSubItemPrePaint(ListViewItemPaintEventArgs e)
		{
			if (this.SubItemPrePaintEvent != null)
				this.SubItemPrePaintEvent(this, e);
		}

		private ListViewItemPaintEventHandler SubItemPostPaintEvent;
		[Category("Behavior")]
		[Description("Occurs after a visual aspect of a subitem in an i2.Windows.Forms.ListView has changed.")]
		public event ListViewItemPaintEventHandler SubItemPostPaint
		{
			add { SubItemPostPaintEvent += value; }
			remove { SubItemPostPaintEvent -= value; }
		}
		/// <summary>Protected method which raises the SubItemPostPaint event.</summary>
		/// <param name="e">The parameters of the event.</param>
		protected virtual void OnSubItemPostPaint(ListViewItemPaintEventArgs e)
		{
			if (this.SubItemPostPaintEvent != null)
				this.SubItemPostPaintEvent(this, e);
		}

		private ListViewDisplayInfoRequestedEventHandler DisplayInfoRequestedEvent;
		[Category("Data")]
		[Description("Occurs whenever an i2.Windows.Forms.ListView control needs to update its display with owner data.")]
		public event ListViewDisplayInfoRequestedEventHandler DisplayInfoRequested
		{
			add { DisplayInfoRequestedEvent += value; }
			remove { DisplayInfoRequestedEvent -= value; }
		}
		/// <summary>Protected method which raises the DisplayInfoRequested event.</summary>
		/// <param name="e">The parameters of the event.</param>
		protected virtual void OnDisplayInfoRequested(ListViewDisplayInfoRequestedEventArgs e)
		{
			if (this.DisplayInfoRequestedEvent != null)
				this.DisplayInfoRequestedEvent(this, e);
		}

		private EventHandler SortingChangedEvent;
		[Category("Property Changed")]
		[Description("Occurs whenever the Sorting property value in an i2.Windows.Forms.ListView control changes.")]
		public event EventHandler SortingChanged
		{
			add { SortingChangedEvent += value; }
			remove { SortingChangedEvent -= value; }
		}
		/// <summary>Protected method which raises the SortingChanged event.</summary>
		/// <param name="e">The parameters of the event.</param>
		protected virtual void OnSortingChanged(System.EventArgs e)
		{
			if (this.SortingChangedEvent != null)
				this.SortingChangedEvent(this, e);
		}

		private EventHandler SortIndexChangedEvent;
		[Category("Property Changed")]
		[Description("Occurs whenever the SortIndex property value in an i2.Windows.Forms.ListView control changes.")]
		public event EventHandler SortIndexChanged
		{
			add { SortIndexChangedEvent += value; }
			remove { SortIndexChangedEvent -= value; }
		}
		/// <summary>Protected method which raises the SortIndexChanged event.</summary>
		/// <param name="e">The parameters of the event.</param>
		protected virtual void OnSortIndexChanged(System.EventArgs e)
		{
			if (this.SortIndexChangedEvent != null)
				this.SortIndexChangedEvent(this, e);
		}

		#endregion Events

		#region Public Methods
		/// <summary>
		/// Returns the display order of the columns as logical indices, or an empty array when
		/// there are no columns.
		/// </summary>
		public int[] GetColumnOrderIndices()
		{
			int columnCount = Columns.Count;
			int[] order = new int[columnCount];
			if (columnCount > 0)
				Win32.Comctl32.SendListViewMessage(new HandleRef(this, this.Handle), ListViewMessage.GetColumnOrderArray, columnCount, order);
			return order;
		}

		/// <summary>
		/// Requires a one-dimensional array with exactly one entry per column. An empty array
		/// passes the checks but sends nothing.
		/// </summary>
		public void SetColumnOrderIndices(int[] order)
		{
			if (order == null)
				throw new ArgumentNullException("order", "Argument cannot be null.");
			else if (order.Rank != 1)
				throw new ArgumentException("order", "Argument cannot be a multi-dimensional array.");
			else if (order.Length != this.Columns.Count)
				throw new ArgumentException("order", "Argument length does not match the number of columns displayed.");
			else if (order.Length > 0)
				Win32.Comctl32.SendListViewMessage(new HandleRef(this, this.Handle), ListViewMessage.SetColumnOrderArray, order.Length, order);
		}

		/// <summary>
		/// Sets or clears selection on one item, or on all items when itemIndex is -1. Selection
		/// events are suppressed for this call when requested, and the previous suppression setting
		/// is restored afterwards.
		/// </summary>
		public void SetItemSelection(int itemIndex, bool selected, bool suppressSelectionChanged)
		{
			Win32.ListViewItem item = new Win32.ListViewItem();
			bool oldSuppress = this.SuppressSelectionChanged;
			this.SuppressSelectionChanged = suppressSelectionChanged;
			item.StateMask = Win32.ListViewItemStates.Selected;
			if (selected)
			{
				item.State = Win32.ListViewItemStates.Selected;
				// Focus moves only when a single item is being selected. Deselecting sends state 0
				// under the Selected mask, which clears only the selection bit.
				if (itemIndex != -1)
				{
					item.StateMask |= Win32.ListViewItemStates.Focused;
					item.State |= Win32.ListViewItemStates.Focused;
				}
			}
			Win32.Comctl32.SendListViewMessage(new HandleRef(this, this.Handle), ListViewMessage.SetItemState, itemIndex, ref item);
			this.SuppressSelectionChanged = oldSuppress;
		}

		/// <summary>
		/// Loads two bitmaps from shell32's resources into the up and down arrow handles, mapping
		/// them to the system colors. The library is freed in all cases, and nothing is loaded if
		/// shell32 cannot be loaded.
		/// </summary>
		private void LoadSystemSortIcons()
		{
			IntPtr shell32 = Win32.Kernel32.LoadLibrary("shell32.dll");
			if (shell32 != IntPtr.Zero)
			try
			{
				HandleRef shell32Handle = new HandleRef(this, shell32);
				m_sortUpArrow = Win32.User32.LoadImage(shell32Handle, "#133", LoadImageType.Bitmap, 0, 0, LoadImageFlags.MapSystemColors);
				m_sortDownArrow = Win32.User32.LoadImage(shell32Handle, "#134", LoadImageType.Bitmap, 0, 0, LoadImageFlags.MapSystemColors);
			}
			finally
			{
				Win32.Kernel32.FreeLibrary(new HandleRef(this, shell32));
			}
		}

		/// <summary>
		/// Removes the arrow from the header item at m_sortIndex for the current m_sorting. The
		/// item is written back only if it was read successfully.
		/// </summary>
		private void ClearHeaderSortIcon()
		{
			int result = 0;

			IntPtr header = Win32.Comctl32.SendListViewMessage(new HandleRef(this, this.Handle), ListViewMessage.GetHeader, IntPtr.Zero, IntPtr.Zero);
			if (header != IntPtr.Zero)
			{
				HeaderItem item = new HeaderItem();
				HandleRef headerHandle = new HandleRef(this, header);
				// On comctl32 6 or newer only the format bit for the current order is cleared.
				// With an order of None the item is written back unchanged.
				if (m_extended)
				{
					item.Flags = HeaderItemFlags.FormatFlags;
					result = Win32.Comctl32.SendHeaderMessage(headerHandle, HeaderMessage.GetItem, m_sortIndex, ref item);
					if (result != 0)
					{
						switch (m_sorting)
						{
							case SortOrder.Ascending:
								item.FormatFlags &= ~HeaderItemFormatFlags.SortUp;
								break;
							case SortOrder.Descending:
								item.FormatFlags &= ~HeaderItemFormatFlags.SortDown;
								break;
						}
					}
				}
				else
				{
					// On older versions the bitmap and its placement flags are removed only when a
					// bitmap is present. The bitmap handle itself stays owned by this control.
					item.Flags = HeaderItemFlags.FormatFlags | HeaderItemFlags.HBitmap;
					result = Win32.Comctl32.SendHeaderMessage(headerHandle, HeaderMessage.GetItem, m_sortIndex, ref item);
					if (result != 0 && item.HBitmap != IntPtr.Zero)
					{
						item.HBitmap = IntPtr.Zero;
						item.FormatFlags &= ~(HeaderItemFormatFlags.BitmapOnRight | HeaderItemFormatFlags.Bitmap);
					}
				}

				if (result != 0)
				{
					result = Win32.Comctl32.SendHeaderMessage(headerHandle, HeaderMessage.SetItem, m_sortIndex, ref item);
				}
			}
		}

		/// <summary>
		/// Adds the arrow for the current order to the header item at m_sortIndex: native sort
		/// flags on comctl32 6 or newer, otherwise a right-aligned shell32 bitmap.
		/// </summary>
		private void SetHeaderSortIcon()
		{
			int result = 0;

			IntPtr header = Win32.Comctl32.SendListViewMessage(new HandleRef(this, this.Handle), ListViewMessage.GetHeader, IntPtr.Zero, IntPtr.Zero);
			if (header != IntPtr.Zero)
			{
				HeaderItem item = new HeaderItem();
				HandleRef headerHandle = new HandleRef(this, header);
				if (m_extended)
				{
					item.Flags = HeaderItemFlags.FormatFlags;
					result = Win32.Comctl32.SendHeaderMessage(headerHandle, HeaderMessage.GetItem, m_sortIndex, ref item);
					if (result != 0)
					{
						switch (m_sorting)
						{
							case SortOrder.Ascending:
								item.FormatFlags |= HeaderItemFormatFlags.SortUp;
								break;
							case SortOrder.Descending:
								item.FormatFlags |= HeaderItemFormatFlags.SortDown;
								break;
						}
					}
				}
				else
				{
					// The bitmaps are loaded on first use, and again whenever either handle is
					// zero.
					if (m_sortUpArrow == IntPtr.Zero || m_sortDownArrow == IntPtr.Zero)
						LoadSystemSortIcons();

					item.Flags = HeaderItemFlags.FormatFlags | HeaderItemFlags.HBitmap;
					result = Win32.Comctl32.SendHeaderMessage(headerHandle, HeaderMessage.GetItem, m_sortIndex, ref item);
					if (result != 0)
					{
						switch (m_sorting)
						{
							case SortOrder.Ascending:
								item.FormatFlags |= HeaderItemFormatFlags.BitmapOnRight | HeaderItemFormatFlags.Bitmap;
								item.HBitmap = m_sortUpArrow;
								break;
							case SortOrder.Descending:
								item.FormatFlags |= HeaderItemFormatFlags.BitmapOnRight | HeaderItemFormatFlags.Bitmap;
								item.HBitmap = m_sortDownArrow;
								break;
						}
					}
				}

				if (result != 0)
				{
					result = Win32.Comctl32.SendHeaderMessage(headerHandle, HeaderMessage.SetItem, m_sortIndex, ref item);
				}
			}
		}


		#endregion Public Methods

		#region Implementation

		private bool m_highlightSelectedColumn;
		private Color m_columnHighlightColor;
		private int m_sortIndex;
		private SortOrder m_sorting;
		private int m_itemCount;
		private int m_minimumColumnWidth;

		private bool m_suppressSelectionChanged;
		private bool m_headerBeginTrackHandled;
		private bool m_headerDoubleClickHandled;
		/// <summary>
		/// Set once in the constructor from the comctl32 version. It selects between the native
		/// sort flags and the shell32 bitmaps throughout the class.
		/// </summary>
		private bool m_extended;
		/// <summary>
		/// Bitmap handles owned by this control, used only on the old comctl32 path and deleted in
		/// Dispose and on system color changes.
		/// </summary>
		private IntPtr m_sortUpArrow;
		private IntPtr m_sortDownArrow;

		private ListViewHeaderHook mHeaderHook = null;
        private ListViewHeaderToolTipHelper mHeaderToolTipHelper;
		private MirrorHelper m_MirrorHelper;
		private ListViewScrollingHeaderHook mScrollingHeaderHook = null;

		/// <summary>
		/// Read in WndProc to drop selection notifications. Only this class sets it, around
		/// SetItemSelection calls.
		/// </summary>
		public bool SuppressSelectionChanged
		{
			get { return m_suppressSelectionChanged; }
			private set { m_suppressSelectionChanged = value; }
		}

		#endregion Implementation

		#region Header events

		[Category("Behavior")]
		[Description("Occurs when the user right clicks the header of an i2.Windows.Forms.ListView.")]
		public event EventHandler HeaderRightClick;
		protected virtual void OnHeaderRightClick(EventArgs e)
		{
			if (HeaderRightClick != null)
				HeaderRightClick(this, e);
		}

		[Category("Behavior")]
		[Description("Occurs after the columns of an i2.Windows.Forms.ListView have been reordered.")]
		public event EventHandler AfterColumnsReordered;
		protected virtual void OnAfterColumnsReordered(EventArgs e)
		{
			if (AfterColumnsReordered != null)
				AfterColumnsReordered(this, e);
		}

		/// <summary>
		/// Re-raises the hook's events as this control's own events, with this control as sender.
		/// </summary>
		private void mHeaderHook_RightClick(object sender, EventArgs e)
		{
			OnHeaderRightClick(new EventArgs());
		}

		private void mHeaderHook_AfterColumnsReordered(object sender, EventArgs e)
		{
			OnAfterColumnsReordered(new EventArgs());
		}

		#endregion Header events

		public Rectangle GetItemRect(int index)
		{
			return GetItemRect(index, ItemBoundsPortion.Entire);
		}
		/// <summary>
		/// Gets bounds through the sub-item rectangle message for sub-item 0: Left carries the
		/// requested portion, and Top stays 0 to select the sub-item. Throws when the index is
		/// outside ItemCount or the native call fails.
		/// </summary>
		public Rectangle GetItemRect(int index, ItemBoundsPortion portion)
		{
			if (index < 0 || index >= ItemCount)
				throw new ArgumentOutOfRangeException("index", "Index out of range");

			Rect rc = new Rect();
			rc.Left = (int)portion;
			int ret = Win32.Comctl32.SendListViewMessage(new HandleRef(this, Handle), ListViewMessage.GetSubItemRect, index, ref rc);
			if (ret == 0)
			{
				throw new ArgumentException("Invalid argument");
			}
			return Rectangle.FromLTRB(rc.Left, rc.Top, rc.Right, rc.Bottom);
		}

		/// <summary>
		/// Call when the system colors change and we need to recalc the column highlight color
		/// </summary>
		private Color GetColumnHighlightColor()
		{
			// Shifts each channel of the Window color: up by a tenth when that stays within 255,
			// otherwise down by a thirtieth, using integer division. Example: white 255 would
			// reach 280, so it becomes 255 - 8 = 247; a channel of 200 becomes 220.
			Color colorBase = SystemColors.Window;
			int b = colorBase.B;
			int g = colorBase.G;
			int r = colorBase.R;
			if ((b + (b/10)) > 255)
				b = b - (b/30);
			else
				b = b + (b/10);
			if ((g + (g/10)) > 255)
				g = g - (g/30);
			else
				g = g + (g/10);
			if ((r + (r/10)) > 255)
				r = r - (r/30);
			else
				r = r + (r/10);

			return Color.FromArgb(r, g, b);
		}

		#region IMirrorable Members

		[Browsable(false)]
		public bool Mirrored
		{
			get
			{
				return m_MirrorHelper.Mirrored;
			}
			set
			{
				// Acts only on an actual change, updating the extended styles before the helper's
				// state.
				if (m_MirrorHelper.Mirrored != value)
				{
					UpdateExtendedStyles();
					m_MirrorHelper.Mirrored = value;
				}
			}
		}

		#endregion

		/// <summary>
		/// Mutable drag state held in a field and updated in place. OffsetX is the scroll applied
		/// so far, ScrollX is the header width, and LastX and LastScrollTime throttle mouse moves.
		/// </summary>
		private struct HeaderOffset
		{
			public bool Started;
			public int ClickX;
			public int OffsetX;
			public int ScrollX;
			public int LastX;
			public DateTime LastScrollTime;
		}
    }
}

/*
 * Shows a tooltip with a list view column's full header text when the mouse rests on a header
 * whose text is too wide for its cell. The helper attaches its base hook to the list view's native
 * header window whenever the list view's handle is created, and releases it when that handle is
 * destroyed. Each header mouse move from the hook fetches the column's rectangle by native
 * message, trims it for borders, margins and any sort arrow, and measures the text with the list
 * view's font. The tooltip's Popup event then records the column and cursor position that later
 * header moves are compared against. Mouse moves, enters and leaves on the list view's own client
 * area clear the tooltip.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace i2.Windows.Forms
{
    /// <summary>
    /// Message Dispatcher to override the WndProc method processing for the list view header messages
    /// </summary>
    public sealed class ListViewHeaderToolTipHelper : ListViewScrollingHeaderHook
    {
        /// <summary>
        /// Passed to ToolTip.Show as the display duration, so a shown tooltip hides by itself after
        /// this time.
        /// </summary>
        private const int ToolTipDuration = 1500; // in ms
        /// <summary>
        /// Width unit for the sort arrow; ArrowPitchX*4 + 2 = 30 px is cut from a sorted column's
        /// text area.
        /// </summary>
        private const int ArrowPitchX = 7;

        /// <summary>
        /// One tooltip instance serves every column; each Show replaces the text and position of
        /// the previous one.
        /// </summary>
        private readonly ToolTip mToolTip = new ToolTip();
        /// <summary>
        /// The list view whose header is hooked; its Handle, Font, Mirrored flag and column texts
        /// feed every measurement below.
        /// </summary>
        private readonly ListView mListView;
        /// <summary>
        /// Set once a header handle is assigned; ListViewHandleDestroyed releases the hook only
        /// when this is true.
        /// </summary>
        private bool mHandleAssigned;
        /// <summary>
        /// Defaults to false, so no tooltip is shown and ResetToopTip does nothing until Enabled is
        /// set.
        /// </summary>
        private bool mEnabled;
        /// <summary>
        /// Cursor position of the last shown tooltip; it stays at the origin (0,0) until the first
        /// popup, and IsWithinHoverLimits measures from it.
        /// </summary>
        private Point mLastPosition = Point.Empty;
        /// <summary>
        /// Column of the last shown tooltip, with -1 meaning none; it is written on popup and
        /// cleared on reset.
        /// </summary>
        private int mLastColumn = -1;
        /// <summary>
        /// Becomes true at the first popup raised through this helper; ResetToopTip only clears the
        /// tooltip once this is true.
        /// </summary>
        private bool mDisplayed;
        /// <summary>
        /// Pending action set just before mToolTip.Show; ToolTipPopup runs it once and clears it,
        /// so only popups started here record their column and position.
        /// </summary>
        private ZeroArgumentDelegate mToolTipPopupDelegate;

        /// <summary>
        /// Subscriptions are made once and live as long as the list view. If the list view's handle
        /// already exists, the header is only hooked at the next HandleCreated.
        /// </summary>
        public ListViewHeaderToolTipHelper(ListView listView)
        {
            mListView = listView;
            mListView.HandleCreated += ListViewHandleCreated;
            mListView.HandleDestroyed += ListViewHandleDestroyed;
            mToolTip.Popup += ToolTipPopup;
            MouseMove += ListViewToolTipHelperMouseMove;
            mListView.MouseMove += ListViewMouseMove;
            mListView.MouseEnter += ListViewMouseEnterLeave;
            mListView.MouseLeave += ListViewMouseEnterLeave;
        }

        public bool Enabled
        {
            get { return mEnabled; }
            set { mEnabled = value; }
        }

        private void ListViewMouseMove(object sender, MouseEventArgs e)
        {
            // if the mouse was moved on the listview's client area then clear the currently displayed tooltip
            ResetToopTip();
        }

        /// <summary>
        /// Handles the MouseEnter and MouseLeave events
        /// </summary>
        private void ListViewMouseEnterLeave(object sender, EventArgs e)
        {
            ResetToopTip();
        }

        /// <summary>
        /// Popup is raised before the tooltip appears. The stored delegate commits the column and
        /// position captured in the mouse-move closure, and nulling it means a later popup without
        /// a new Show records nothing.
        /// </summary>
        private void ToolTipPopup(object sender, PopupEventArgs e)
        {
            if (mToolTipPopupDelegate != null)
            {
                mDisplayed = true;
                mToolTipPopupDelegate();
                mToolTipPopupDelegate = null;
            }
        }

        /// <summary>
        /// Does nothing while disabled, or while the cursor is still within half the system hover
        /// size of the last shown position. This stops repeated Show calls as the mouse jitters
        /// over one header.
        /// </summary>
        private void ListViewToolTipHelperMouseMove(object sender, Point theCursorPosition,
            int theColumnIndex, bool theLeftButton, bool theRightButton)
        {
            if (mEnabled && !IsWithinHoverLimits(theCursorPosition))
            {
                // The header is queried from the list view each time rather than taken from the
                // hook's own handle; its coordinates are used for the rectangle and sort flags.
                var hHeader = NativeMethods.SendMessage(mListView.Handle, (int) NativeMethods.ListViewMessage.GetHeader,
                    IntPtr.Zero, IntPtr.Zero);

                // get indication of whether the column is sorted
                var columnSorted = IsColumnSorted(hHeader, theColumnIndex);

                // Example: item rect (0,0)-(120,24) gives width 120 and height 24. The steps below
                // give 119x23, then width 117, then 87 if sorted, then Inflate gives X=2, width
                // 83.
                var rect = GetHeaderRectangle(hHeader, theColumnIndex);
                rect.Width -= 1;
                rect.Height -= 1;
                rect.Width -= 2;
                // A sorted column draws an arrow inside its cell, so the arrow's width is removed
                // from the space available to the text.
                if (columnSorted)
                {
                    rect.Width -= ArrowPitchX*4 + 2;

                    // if RightToLeftLayout offset all mouse coordinates
                    if (mListView.Mirrored)
                        rect.Offset(ArrowPitchX*4 + 2, 0);
                }
                // Inflate with -2 shifts X right by 2 and narrows the width by 4, trimming both
                // sides.
                rect.Inflate(-2, 0); // left and right cell margins are each 2px

                // The mouse must be inside the trimmed text area and the measured text must be
                // wider than it. An empty or null caption never shows a tooltip.
                var text = mListView.GetColumnHeaderText(theColumnIndex);
                if (!string.IsNullOrEmpty(text) && rect.Contains(theCursorPosition) &&
                    IsHeaderTextEllipsed(text, rect))
                {
                    // The values are captured now but only stored when the tooltip actually pops
                    // up, so a Show that raises no popup leaves the last position unchanged.
                    mToolTipPopupDelegate =
                        () =>
                        {
                            mLastColumn = theColumnIndex;
                            mLastPosition = theCursorPosition;
                        };                    
                    // Placed at the cursor X and one trimmed header height below the cursor, so
                    // the tip does not cover the header text.
                    mToolTip.Show(text, mListView, new Point(theCursorPosition.X, theCursorPosition.Y + rect.Height),
                        ToolTipDuration);
                }
                else
                {
                    // if the text is not ellipsed then clear the currently displayed tooltip 
                    ResetToopTip();
                }
            }
        }

        /// <summary>
        /// Assign the ListView header window handle to the hook
        /// </summary>
        private void ListViewHandleCreated(object sender, EventArgs e)
        {
            // The hook is re-pointed each time the list view's handle is created, because a
            // recreated list view gets a new header window.
            var hHeader = NativeMethods.SendMessage(mListView.Handle, (int) NativeMethods.ListViewMessage.GetHeader,
                IntPtr.Zero, IntPtr.Zero);
            // Any previously attached header is released first, so the hook never holds two
            // windows.
            if (!Handle.Equals(IntPtr.Zero))
            {
                ReleaseHandle();
            }

            // A zero result from GetHeader leaves the hook detached and mHandleAssigned unchanged.
            if (hHeader != IntPtr.Zero)
            {
                AssignHandle(hHeader);
                mHandleAssigned = true;
            }
        }

        /// <summary>
        /// The tooltip is cleared before the header window disappears, then the hook lets go of the
        /// header handle.
        /// </summary>
        private void ListViewHandleDestroyed(object sender, EventArgs e)
        {
            ResetToopTip();
            if (mHandleAssigned)
            {
                ReleaseHandle();
            }
        }

        /// <summary>
        /// Resets the displayed tooltip and stored information about it
        /// </summary>
        private void ResetToopTip()
        {
            // mDisplayed is not cleared here, so after the first popup every later reset calls
            // RemoveAll. Resetting mLastPosition to the origin makes the next hover check measure
            // from (0,0).
            if (mEnabled && mDisplayed)
            {
                mToolTip.RemoveAll();
                mLastPosition = Point.Empty;
                mLastColumn = -1;
            }
        }

        /// <summary>
        /// Gets the header rectangle.
        /// </summary>        
        private static Rectangle GetHeaderRectangle(IntPtr hWnd, int columnIndex)
        {
            // The header fills this RECT for the column through its by-ref SendMessage overload;
            // the coordinates are relative to the header window.
            var r = new NativeMethods.Rect();
            NativeMethods.SendMessage(hWnd, (int) NativeMethods.HeaderMessage.GetItemRect, columnIndex, ref r);

            // Converts RECT edges to a Rectangle with width = right - left; for example left 40
            // and right 160 give width 120.
            var rect = new Rectangle(r.left, r.top, r.right - r.left, r.bottom - r.top);
            return rect;
        }

        /// <summary>
        /// Determines whether the mouse position is within mouse hover limits defined
        /// by last displayed position and column and current cursor position.
        /// </summary>
        private bool IsWithinHoverLimits(Point cursorPos)
        {
            // Example: with a hover size 4 wide and 4 high, the limit is 2 px each way, so a move
            // from (50,10) to (52,11) is within limits and is skipped.
            return (Math.Abs(cursorPos.X - mLastPosition.X) <= SystemInformation.MouseHoverSize.Width/2) &&
                   (Math.Abs(cursorPos.Y - mLastPosition.Y) <= SystemInformation.MouseHoverSize.Height/2);
        }

        /// <summary>
        /// Determines whether the given column is sorted.
        /// </summary>        
        private bool IsColumnSorted(IntPtr hHeader, int column)
        {
            // Setting only the FormatFlags mask asks the header to fill just the format field; the
            // other struct fields stay zero.
            NativeMethods.HeaderItem hi = new NativeMethods.HeaderItem();
            hi.Flags = NativeMethods.HeaderItemFlags.FormatFlags;
            NativeMethods.SendMessage(hHeader, (int) NativeMethods.HeaderMessage.GetItem, column, ref hi);

            // Either arrow counts as sorted; both bits clear means no arrow is drawn and no arrow
            // space is reserved.
            return (((hi.FormatFlags & NativeMethods.HeaderItemFormatFlags.SortUp) != 0) ||
                    ((hi.FormatFlags & NativeMethods.HeaderItemFormatFlags.SortDown) != 0));
        }

        /// <summary>
        /// Determines whether the column's header text is ellipsed.
        /// </summary>
        private bool IsHeaderTextEllipsed(string text, Rectangle textRectangle)
        {
            // Being strictly wider than the trimmed rectangle counts as ellipsed, so text exactly
            // as wide as the rectangle shows no tooltip.
            int stringWidth = GetStringWidth(text);
            return stringWidth > textRectangle.Width;
        }

        /// <summary>
        /// Gets the width of the string.
        /// </summary>        
        private int GetStringWidth(string text)
        {
            if (!string.IsNullOrEmpty(text))
            {
                // Size.Empty gives no size constraint, so the width is that of the whole text on a
                // single line in the list view's current font.
                return TextRenderer.MeasureText(text, mListView.Font, Size.Empty).Width;
            }
            else
                return 0;            
        }

        #region Native methods

        /// <summary>
        /// Win32 interop used only by this helper: SendMessage overloads and the struct and enum
        /// shapes those messages read and write.
        /// </summary>
        internal class NativeMethods
        {
            // ReSharper disable UnusedMember.Local
            // ReSharper disable FieldCanBeMadeReadOnly.Local
            // ReSharper disable InconsistentNaming
#pragma warning disable 649
            [DllImport("User32.dll", CharSet = CharSet.Auto, SetLastError = true)]
            public static extern IntPtr SendMessage(IntPtr hWnd, int msg, IntPtr wParam, IntPtr lParam);

            /// <summary>
            /// The by-ref overloads let the header write its results straight into the managed
            /// struct passed in.
            /// </summary>
            [DllImport("User32.dll", CharSet = CharSet.Auto)]
            public static extern int SendMessage(IntPtr hWnd, int msg, int wParam, ref HeaderItem hdi);
            [DllImport("User32.dll", CharSet = CharSet.Auto)]
            public static extern IntPtr SendMessage(IntPtr hWnd, int msg, int wParam, ref Rect r);

            /// <summary>
            /// Sequential layout with fields in this order mirrors the native header item
            /// structure; reordering or removing fields would misplace what the header writes.
            /// </summary>
            [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
            public struct HeaderItem
            {
                [MarshalAs(UnmanagedType.U4)] public HeaderItemFlags Flags;
                public int WidthOrHeight;
                public IntPtr TextPtr;
                public IntPtr HBitmap;
                public int MaxLength;

                public HeaderItemFormatFlags FormatFlags;

                public IntPtr LParam;
                public int ImageIndex;
                public int OrderIndex;

                [MarshalAs(UnmanagedType.U4)] public HeaderItemFilterType FilterType;

                public IntPtr FilterData;
            }

            public enum HeaderItemFilterType
            {
                IsText = 0x0,
                IsNumber = 0x1,
                HasNoValue = 0x8000,
            }

            /// <summary>
            /// Mask bits telling the header which HeaderItem fields to read or fill; they may be
            /// combined.
            /// </summary>
            [Flags]
            public enum HeaderItemFlags
            {
                WidthOrHeight = 0x01,
                TextPtr = 0x02,
                FormatFlags = 0x04,
                LParam = 0x08,
                HBitmap = 0x10,
                ImageIndex = 0x20,
                SetItem = 0x40,
                OrderIndex = 0x80,
                Filter = 0x0100
            }

            /// <summary>
            /// Format bits read back from a header item; this code tests only SortUp and SortDown.
            /// </summary>
            [Flags]
            public enum HeaderItemFormatFlags
            {
                Left = 0x0000, // Sets the text to be left justified. 
                Right = 0x0001, // Sets the text to be right justified. 
                Center = 0x0002, // Sets the text to be centered. 
                JustifyMask = 0x0003,
                RightToLeft = 0x0004,
                SortDown = 0x0200, // Draw a down sorting arrow. 
                SortUp = 0x0400, // Draw an up sorting arrow. 
                Image = 0x0800, // Displays an image that is stored in and maintained by the parent list view control. 
                BitmapOnRight = 0x1000, // Causes the bitmap to be drawn on the right side of the text. 
                Bitmap = 0x2000,
                Text = 0x4000,
                OwnerDraw = 0x8000, // Causes the header item to be owner drawn.
            }

            /// <summary>
            /// Header control message numbers; only GetItemRect and GetItem are sent here.
            /// </summary>
            public enum HeaderMessage
            {
                GetItemCount = 0x1200,
                DeleteItem = 0x1202,
                Layout = 0x1205,
                HitTest = 0x1206,
                GetItemRect = 0x1207,
                SetImageList = 0x1208,
                GetImageList = 0x1209,
                InsertItem = 0x120A,
                GetItem = 0x120B,
                SetItem = 0x120C,
                OrderToIndex = 0x120F,
                CreateDragImage = 0x1210,
                GetOrderArray = 0x1211,
                SetOrderArray = 0x1212,
                SetHotDivider = 0x1213,
                SetBitmapMargin = 0x1214,
                GetBitmapMargin = 0x1215,
                SetFilterChangeTimeOut = 0x1216,
                EditFilter = 0x1217,
                ClearFilter = 0x1218,
                HitOnDivider = 0x0004,
            }

            /// <summary>
            /// List view message numbers; only GetHeader is sent here, to find the header window.
            /// </summary>
            public enum ListViewMessage
            {
                GetBackColor = 0x1000,
                SetBackColor = 0x1001,
                GetImageList = 0x1002,
                SetImageList = 0x1003,
                GetItemCount = 0x1004,
                DeleteItem = 0x1008,
                DeleteAllItems = 0x1009,
                GetCallbackMask = 0x100A,
                SetCallbackMask = 0x100B,
                GetNextItem = 0x100C,
                GetItemRect = 0x100E,
                SetItemPosition = 0x100F,
                GetItemPosition = 0x1010,
                HitTest = 0x1012,
                EnsureItemVisible = 0x1013,
                Scroll = 0x1014,
                RedrawItems = 0x1015,
                ArrangeItems = 0x1016,
                GetEditControl = 0x1018,
                DeleteColumn = 0x101C,
                GetColumnWidth = 0x101D,
                SetColumnWidth = 0x101E,
                GetHeader = 0x101F,
                CreateDragImage = 0x1021,
                GetViewRect = 0x1022,
                GetTextColor = 0x1023,
                SetTextColor = 0x1024,
                GetTextBackColor = 0x1025,
                SetTextBackColor = 0x1026,
                GetFirstVisibleIndex = 0x1027,
                GetItemCountPerPage = 0x1028,
                GetOrigin = 0x1029,
                Update = 0x102A,
                SetItemState = 0x102B,
                GetItemState = 0x102C,
                SetItemCount = 0x102F,
                SortItems = 0x1030,
                SetItemPosition32 = 0x1031,
                GetSelectedItemCount = 0x1032,
                GetItemSpacing = 0x1033,
                SetIconSpacing = 0x1035,
                SetExtendedStyle = 0x1036,
                GetExtendedStyle = 0x1037,
                GetSubItemRect = 0x1038,
                SubItemHitTest = 0x1039,
                SetColumnOrderArray = 0x103A,
                GetColumnOrderArray = 0x103B,
                SetHotItem = 0x103C,
                GetHotItem = 0x103D,
                SetHotCursor = 0x103E,
                GetHotCursor = 0x103F,
                GetApproximateViewRect = 0x1040,
                SetWorkAreas = 0x1041,
                GetSelectionMark = 0x1042,
                SetSelectionMark = 0x1043,
                GetWorkAreas = 0x1046,
                SetHoverTime = 0x1047,
                GetHoverTime = 0x1048,
                GetWorkAreaCount = 0x1049,
                SetToolTips = 0x104A,
                GetItem = 0x104B,
                SetItem = 0x104C,
                InsertItem = 0x104D,
                GetToolTips = 0x104E,
                ExtendedSortItems = 0x1051,
                FindItem = 0x1053,
                GetStringWidth = 0x1057,
                GetColumn = 0x105F,
                SetColumn = 0x1060,
                InsertColumn = 0x1061,
                GetItemText = 0x1073,
                SetItemText = 0x1074,
                GetIncrementalSearchString = 0x1075,
                BeginLabelEdit = 0x1076,
                SetBackgroundImage = 0x108A,
                GetBackgroundImage = 0x108B,
                SetSelectedColumn = 0x108C,
                SetTileWidth = 0x108D,
                SetView = 0x108E,
                GetView = 0x108F,
                InsertGroup = 0x1091,
                SetGroupInfo = 0x1093,
                GetGroupInfo = 0x1095,
                RemoveGroup = 0x1096,
                MoveGroup = 0x1097,
                MoveItemToGroup = 0x109A,
                SetGroupMetrics = 0x109B,
                GetGroupMetrics = 0x109C,
                EnableGroupView = 0x109D,
                SortGroups = 0x109E,
                InsertGroupSorted = 0x109F,
                RemoveAllGroups = 0x10A0,
                HasGroup = 0x10A1,
                SetTileViewInfo = 0x10A2,
                GetTileViewInfo = 0x10A3,
                SetTileInfo = 0x10A4,
                GetTileInfo = 0x10A5,
                SetInsertMark = 0x10A6,
                GetInsertMark = 0x10A7,
                InsertMarkHitTest = 0x10A8,
                GetInsertMarkRect = 0x10A9,
                SetInsertMarkColor = 0x10AA,
                GetInsertMarkColor = 0x10AB,
                SetInfoTip = 0x10AD,
                GetSelectedColumn = 0x10AE,
                IsGroupViewEnabled = 0x10AF,
                GetOutlineColor = 0x10B0,
                SetOutlineColor = 0x10B1,
                CancelLabelEdit = 0x10B3,
                MapIndexToId = 0x10B4,
                MapIdToIndex = 0x10B5,
            }

            /// <summary>
            /// Field order left, top, right, bottom matches the native RECT that GetItemRect fills.
            /// </summary>
            public struct Rect
            {
                public int left;
                public int top;
                public int right;
                public int bottom;
            }
        }
        #pragma warning restore 649
        // ReSharper restore UnusedMember.Local
        // ReSharper restore InconsistentNaming

        #endregion

        /// <summary>
        /// The delegate to execute logic without arguments
        /// </summary>
        private delegate void ZeroArgumentDelegate();
    }
}

/*
 * A details-view list control that sorts on column clicks, batches selection changes, keeps
 * columns above a minimum width and paints its own header, image items and disabled state. Column
 * clicks update the shared ListViewColumnSorter, and both Sort and the header's sort arrow read
 * its column and order. The nested hook takes over the native header once the list handle exists
 * and sends its WM_PAINT and hot-tracking redraws through DrawHeaderColumn. ListViewImageItem rows
 * go from OnDrawItem to InternalDrawItem, which paints the background, image, label, sub items and
 * focus rectangle in that order. WndProc rewrites header resize notifications in place and, while
 * the control is disabled, replaces all painting with a themed fill.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Drawing.Drawing2D;

using Interop.cyriRo;

namespace i2.Notebook.Support
{
	/// <summary>
	/// List view with themed drawing of headers, image items and the disabled state.
	/// </summary>
	public class ThemedListView : ToolTippedListView
	{
		#region class members

		public static readonly Size LargeImageSize = new Size( 32, 32 );
		public static readonly Size SmallImageSize = new Size( 16, 16 );
		/// <summary>
		/// Redefines the delay we need to wait before sending
		/// notification the selection of listview items has changed.
		/// This prevents consequent notification to be sent when
		/// multiple items are selected.
		/// </summary>
		private const int SelectionDelay = 75;

		/// <summary>
		/// Header notification code for the start of a column drag; WndProc records it in
		/// mHeaderBeginTrackHandled so that the next HDN_ENDTRACKW is clamped.
		/// </summary>
		private const int HDN_BEGINDRAG = -310;

		/// <summary>
		/// Set on HDN_BEGINDRAG and cleared once an HDN_ENDTRACKW has been clamped, so end-track
		/// clamping runs only after a drag has begun.
		/// </summary>
		private bool mHeaderBeginTrackHandled = false;
		/// <summary>
		/// True while SelectionTimerTick runs OnSelectionChanged, so selection changes made from
		/// inside that handler do not restart the timer.
		/// </summary>
		private bool mSendingSelection = false;

		/// <summary>
		/// Style of the themed fill that replaces all painting while the control is disabled.
		/// </summary>
		private PaintType mDisabledPaintStyle;
		// define columns width
		private int mMinimumColumnWidth = 32;
        /// <summary>
        /// Applied to the Graphics before ListViewImageItem rows are drawn, so it controls how
        /// scaled images are resampled.
        /// </summary>
        InterpolationMode mInterpolationMode = InterpolationMode.NearestNeighbor;

		/// <summary>
		/// Restarted on every selection change; its first tick raises OnSelectionChanged once for
		/// the whole burst.
		/// </summary>
		private System.Windows.Forms.Timer mSelectionTimer;
		/// <summary>
		/// Shared sort state: OnColumnClick changes it, Sort uses it as ListViewItemSorter, and
		/// header painting reads it to place the arrow.
		/// </summary>
		private ListViewColumnSorter mColumnSorter;

		/// <summary>
		/// Takes over the native header once the list handle exists; see ThemedHeaderDrawingHook.
		/// </summary>
		private ThemedHeaderDrawingHook mHeaderControl;

		/// <summary>
		/// Width in pixels of the sort arrow triangle; on the sorted column the header text gives
		/// up this width plus 2 pixels.
		/// </summary>
		private const int ArrowPitchX = 7;
		/// <summary>
		/// Height in pixels of the sort arrow triangle.
		/// </summary>
		private const int ArrowPitchY = 4;

		/// <summary>
		/// Holds one blank bitmap and is assigned as both image lists, so item rows take its
		/// ImageSize; the ImageSize property rebuilds it.
		/// </summary>
		private ImageList mListItemSizeProvider = new ImageList();

		#endregion

		#region constructor/destructor

		public ThemedListView()
			: base()
		{
				//Now always set Double Buff style
			if ( !DesignMode )
			{
				// AllPaintingInWmPaint and double buffering together keep the custom drawing from
				// flickering.
				this.SetStyle( ControlStyles.AllPaintingInWmPaint, true );
				this.SetStyle( ControlStyles.EnableNotifyMessage, true );
				this.SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
				this.DoubleBuffered = true;
			}

			// set view properites
			this.MultiSelect = true;
			this.HideSelection = false;
			this.ShowItemToolTips = true;
			this.FullRowSelect = true;
			this.View = View.Details;
			this.mDisabledPaintStyle = PaintType.FlatTab;

			// A single blank placeholder image; the row size comes from the list's ImageSize, not
			// from this bitmap.
			this.mListItemSizeProvider.Images.Add( new Bitmap( 32, 32 ) );

			// Large and small views share one list, so both use the same size.
			LargeImageList = mListItemSizeProvider;
			SmallImageList = mListItemSizeProvider;

			// create selection timer
			mSelectionTimer = new System.Windows.Forms.Timer();
			mSelectionTimer.Interval = SelectionDelay;
			mSelectionTimer.Tick += new EventHandler( SelectionTimerTick );
			
			// create column sorter
			mColumnSorter = new ListViewColumnSorter(this);
			// Column clicks call Sort, which compares the items through this sorter.
			this.ListViewItemSorter = mColumnSorter;

			// create custom header control
			mHeaderControl = new ThemedHeaderDrawingHook(this);
		}

		protected override void Dispose( bool disposing )
		{
			// The placeholder image list is created by this control, so it is disposed here,
			// before the base control.
			mListItemSizeProvider.Dispose();
			base.Dispose( disposing );
		}

		#endregion

		#region Implementation - listview properties

		public int MinimumColumnWidth
		{
			// Read on every header resize notification, so a new value applies from the next
			// resize on and leaves existing widths as they are.
			get { return mMinimumColumnWidth; }
			set { mMinimumColumnWidth = value; }
		}

		public ListViewColumnSorter ColumnSorter
		{
			get { return mColumnSorter; }
		}

		public PaintType DisabledPaintStyle
		{
			get { return this.mDisabledPaintStyle; }
			set
			{
				// Repaints only when the style actually changes.
				if ( DisabledPaintStyle != value )
				{
					mDisabledPaintStyle = value;
					this.Refresh();
				}
			}
		}

		public Size ImageSize
		{
			get { return mListItemSizeProvider.ImageSize; }
			set
			{
				// The list is cleared and refilled with one blank bitmap of the new size, then
				// assigned again to both views so the list view takes up the new row size.
				mListItemSizeProvider.Images.Clear();
				mListItemSizeProvider.ImageSize = value;
				mListItemSizeProvider.Images.Add( new Bitmap( value.Width, value.Height ) );

				SmallImageList = mListItemSizeProvider;
				LargeImageList = mListItemSizeProvider;

				this.DoubleBuffered = true;
				// This is where this class turns on owner drawing, which OnDrawItem and
				// OnDrawSubItem need in order to be called at all.
				this.OwnerDraw = true;
				this.Refresh();
			}
		}

		public InterpolationMode InterpolationMode
		{
			get
			{
				return mInterpolationMode;
			}

			set
			{
				// Repaints only when the mode actually changes.
				if (value != mInterpolationMode)
				{
					mInterpolationMode = value;
					Refresh();
				}
			}
		}

		protected override void OnSelectedIndexChanged( EventArgs e )
		{
			base.OnSelectedIndexChanged( e );
			// Changes made while OnSelectionChanged is running from the timer are not batched
			// again.
			if ( mSendingSelection )
			{
				return;
			}

			// Stop then Start restarts the 75 ms countdown, so items selected one after another
			// less than 75 ms apart give a single OnSelectionChanged after the last one.
			mSelectionTimer.Stop();
			mSelectionTimer.Start();
		}

		private void SelectionTimerTick( object sender, EventArgs e )
		{
			// The timer is stopped first, so the handler runs once per burst and not on every
			// interval.
			mSelectionTimer.Stop();

			// The flag is set only for the duration of the call.
			mSendingSelection = true;
			OnSelectionChanged();
			mSendingSelection = false;
		}

		protected override void OnColumnClick(ColumnClickEventArgs e)
		{
			// Determine if clicked column is already the column that is being sorted.
			int sortIndex = mColumnSorter.SortColumnIndex;
			int clickedIndex = e.Column;
			// Clicking the sorted column reverses its order; clicking any other column makes it
			// the sort column.
			if (clickedIndex == sortIndex)
			{
				if (mColumnSorter.SortOrder == SortOrder.Ascending)
				{
					mColumnSorter.SortOrder = SortOrder.Descending;
				}
				else
				{
					mColumnSorter.SortOrder = SortOrder.Ascending;
				}
			}
			else
			{
				// A column that was not created as a ListViewColumnHeader gives a null sort
				// column.
				mColumnSorter.SortColumn = (e.Column >= 0) ? this.Columns[e.Column] as ListViewColumnHeader : null;
				// A new sort column starts ascending only if it is column 0 and descending
				// otherwise: clicking column 2 sorts it descending, and clicking it again sorts it
				// ascending.
				mColumnSorter.SortOrder = (e.Column == 0) ? SortOrder.Ascending : SortOrder.Descending;
			}

			// Perform the sort with these new sort options.
			this.Sort();

			// The base raises ColumnClick after the sort, so handlers already see the new order.
			base.OnColumnClick(e);
		}

		/// <summary>
		/// Hook for derived lists; it runs at most once per batched selection burst, from the timer
		/// tick on the UI thread.
		/// </summary>
		protected virtual void OnSelectionChanged()
		{
			//always do nothing when overridden in derived
		}

		#endregion

		#region owner drawing drawing and mesuring

		/// <summary>
		/// Paints one header cell: themed background, hot highlight, top and bottom border,
		/// divider, optional sort arrow and clipped text. A columnIndex below zero paints only the
		/// background and borders, which DrawHeader uses on the whole update area before it draws
		/// each column on top.
		/// </summary>
		internal virtual void DrawHeaderColumn( Graphics graphics, Rectangle rectangle, int columnIndex, bool isHot )
		{
			// background
			TaskBarTheming.PaintBackgroundRectangle( rectangle, graphics, PaintType.Chromed );

			// The hot highlight appears only when headers are clickable; it is inset 2 pixels on
			// the right and 1 pixel at top and bottom so the divider stays visible.
			if ( isHot && HeaderStyle == ColumnHeaderStyle.Clickable )
			{
				Rectangle hotRect = rectangle;
				hotRect.Width -= 2;
				hotRect.Inflate( 0, -1 );
				TaskBarTheming.PaintBackgroundRectangle( hotRect, graphics, PaintType.MouseOver );
			}

			// border
			rectangle.Width -= 1;
			// Shrinking by one makes Right and Bottom the last pixel inside the cell, so the
			// border lines fall within it.
			rectangle.Height -= 1;

			Pen pen = TaskBarTheming.Current.GetUIPen( TaskBarTheming.GetColourFromTheme( UIThemeColours.kBorder ), 1 );
			graphics.DrawLine( pen, new Point( rectangle.Left, rectangle.Top ), new Point( rectangle.Right, rectangle.Top ) );
			graphics.DrawLine( pen, new Point( rectangle.Left, rectangle.Bottom ), new Point( rectangle.Right, rectangle.Bottom ) );

			// if there are no columns (e.g. this is an empty header control then there is no more painting to do
			if ( columnIndex < 0 )
			{
				return;
			}

			// A dark divider one pixel left of a white line at the right edge, both inset 2 pixels
			// from top and bottom.
			pen = TaskBarTheming.Current.GetUIPen( TaskBarTheming.GetColourFromTheme( UIThemeColours.kWindowDivider ), 1 );
			graphics.DrawLine( pen, new Point( rectangle.Right - 1, rectangle.Top + 2 ), new Point( rectangle.Right - 1, rectangle.Bottom - 2 ) );
			pen = TaskBarTheming.Current.GetUIPen( Color.White, 1 );
			graphics.DrawLine( pen, new Point( rectangle.Right, rectangle.Top + 2 ), new Point( rectangle.Right, rectangle.Bottom - 2 ) );

			// text
			rectangle.Width -= 2;

			// The text and the arrow both follow the enabled state.
			Color textColor = Enabled ? SystemColors.ControlText : SystemColors.GrayText;
			Brush textBrush = TaskBarTheming.Current.GetUISolidBrush( textColor );
			
			// draw sort arrow
			if ( columnIndex == this.ColumnSorter.SortColumnIndex )
			{
				// calculate position to draw the direction arrow
				int dx = (int)Math.Floor( (double)ArrowPitchX / 2.0 );
				// The arrow sits at the right edge, or at the left edge in right-to-left layout,
				// and is centred vertically: in a cell whose shrunk height is 20 it starts at Top
				// + floor((20 - 4) / 2) + 1 = Top + 9.
				Point location = new Point( RightToLeft == RightToLeft.Yes ?
					rectangle.Left + 1 : rectangle.Right - ArrowPitchX - 1,
					rectangle.Top + (int)Math.Floor( ( rectangle.Height - ArrowPitchY ) / 2.0 ) + 1 );

				// define polygon
				int y1 = ( location.Y + ( this.ColumnSorter.SortOrder == SortOrder.Descending ?
					ArrowPitchY - 1 : 0 ) );

				int y2 = ( location.Y + ( this.ColumnSorter.SortOrder == SortOrder.Descending ? 
					0 : ArrowPitchY - 1 ) );

				// A triangle with a 7 pixel base (X to X+6) and its tip at X+3; descending puts
				// the base on the top row and the tip three rows lower, pointing down, and
				// ascending does the reverse.
				Point[] points = new Point[ 3 ] { 
					new Point( location.X, y2 ),
					new Point( location.X + dx, y1 ),
					new Point( location.X + ArrowPitchX - 1, y2 ) };

				// draw and fill polugon
				Pen polygonPen = TaskBarTheming.Current.GetUIPen( textColor, 1 );
				graphics.DrawPolygon( polygonPen, points );
				graphics.FillPolygon( textBrush, points );

				// The text gives up the arrow width plus a 2 pixel gap; in right-to-left layout
				// the text area also moves right, past the arrow.
				rectangle.Width -= ArrowPitchX + 2;

				if ( RightToLeft == RightToLeft.Yes )
				{
					rectangle.Offset( ArrowPitchX + 2, 0 );
				}
			}

			// initiate drawing text

			// use some padding
			rectangle.Inflate( -2, 0 );

			// WordEllipsis trims text that does not fit the remaining width.
			TextFormatFlags flags = TextFormatFlags.SingleLine | TextFormatFlags.VerticalCenter | TextFormatFlags.WordEllipsis;
			if ( RightToLeft == RightToLeft.Yes )
			{
				flags |= TextFormatFlags.RightToLeft;
			}

			// configure alignment for the case of text is wider then header control
			switch ( Columns[ columnIndex ].TextAlign )
			{
				// Header text follows the column's own TextAlign; Left needs no flag because
				// TextRenderer aligns left by default.
				case HorizontalAlignment.Left :
					// default
					break;

				case HorizontalAlignment.Center :
					flags |= TextFormatFlags.HorizontalCenter;
					break;

				case HorizontalAlignment.Right:
					flags |= TextFormatFlags.Right;
					break;
			}

			// now draw text
			string headerText = Columns[ columnIndex ].Text;
			// A transparent background keeps the themed fill painted above.
			TextRenderer.DrawText( graphics, headerText, this.Font, rectangle, textColor, Color.Transparent, flags );
		}


		/// <summary>
		/// Gets a value indicating whether the item text is shown
		/// partial.
		/// </summary>
		/// <param name="itemIndex">The item or sub item index.</param>
		/// <param name="subItemIndex">The sub item index.</param>
		/// <returns>True if text is ellipsed; otherwise, false.</returns>
		protected override bool IsItemTextEllipsed( int itemIndex, int subItemIndex )
		{
			// A sub item compares its text width with its column width. The main item also adds
			// its left offset, so indentation or an icon counts against column 0.
			int textLength;
			int columnWidth = 0;
			if ( subItemIndex > 0 )
			{
				// For example, text 96 pixels wide in a 100 pixel column gives 96 + 4 > 100, so it
				// counts as ellipsed.
				textLength = GetStringWidth( GetItemText( itemIndex, subItemIndex ) );
				columnWidth = Columns[ subItemIndex ].Width;
				// account for a four pixel gap below
				return( textLength + 4 > columnWidth );
			}

			textLength = GetStringWidth( GetItemText( itemIndex, -1 ) );
			Rectangle itemRectangle = GetItemRect( itemIndex );

			// With no columns columnWidth stays 0 and the test is true for nearly any item; with
			// columns, the item rectangle is shrunk 2 pixels on each side before its Left is used.
			if ( Columns.Count > 0 )
			{
				columnWidth = Columns[ 0 ].Width;
				itemRectangle = Rectangle.Inflate( itemRectangle, -2, -2 );
			}

			// account for a four pixel gap below
			return ( itemRectangle.Left + textLength + 4 > columnWidth );
		}

		protected override bool IsHeaderTextEllipsed(
			int columnIndex, Rectangle r )
		{
			// Repeats the width reductions of DrawHeaderColumn so the answer matches what is
			// drawn, which means the two must change together. A 100 pixel sorted column leaves
			// 100 - 1 - 2 - 9 - 4 = 84 pixels, so text 84 pixels or wider counts as ellipsed.
			if ( columnIndex >= 0 &&
				columnIndex < Columns.Count )
			{
				string headerText = Columns[ columnIndex ].Text;
				int textLength = GetStringWidth( headerText );

				// calculate header rectangle
				r.Width -= 1;
				r.Height -= 1;
				r.Width -= 2;

				if ( columnIndex == this.ColumnSorter.SortColumnIndex )
				{
					r.Width -= ArrowPitchX + 2;

					if ( RightToLeft == RightToLeft.Yes )
					{
						r.Offset( ArrowPitchX + 2, 0 );
					}
				}

				r.Inflate( -2, 0 );
				return  ( textLength >= r.Width );
			}

			// Columns out of range, including -1, report no ellipsis.
			return false;
		}

		protected override void OnKeyDown( KeyEventArgs e )
		{
			// Escape with no modifier clears the selection; Ctrl+A without Shift or Alt selects
			// every item.
			if ( e.KeyCode.Equals( Keys.Escape ) &&
				ModifierKeys == Keys.None )
			{
				this.SelectedItems.Clear();
				e.Handled = true;
			}
			else if ( e.KeyCode.Equals( Keys.A ) &&
				e.Control &&
				!e.Shift &&
				!e.Alt )
			{
				// Layout is suspended while everything is selected; each item still raises
				// OnSelectedIndexChanged, but the timer folds those into one OnSelectionChanged.
				this.SuspendLayout();

				try
				{
					foreach (ListViewItem i in Items)
						if (!i.Selected)
							i.Selected = true;
				}
				finally
				{
					this.ResumeLayout();
				}
				e.Handled = true;
			}
			// The base runs even when the key was handled, so KeyDown subscribers still see it.
			base.OnKeyDown(e);
		}

		protected override void OnDrawItem( DrawListViewItemEventArgs e )
		{

			// Only ListViewImageItem rows are custom drawn; other items keep whatever DrawDefault
			// the event arrived with.
			var item = e.Item as ListViewImageItem;
			if (item != null)
			{
				e.DrawDefault = false;

				// The Graphics state is saved and restored so the interpolation mode does not
				// carry over into later drawing.
				var state = e.Graphics.Save();
				e.Graphics.InterpolationMode = mInterpolationMode;
				InternalDrawItem(e);
				e.Graphics.Restore(state);				
			}

		// The base still raises DrawItem for every item, after the custom drawing.
		base.OnDrawItem( e );
		}

		protected override void OnDrawSubItem( DrawListViewSubItemEventArgs e )
		{
			// Sub items of image items are drawn by InternalDrawItem through OnDrawThemedSubItem,
			// so default drawing is switched off here.
			var item = e.Item as ListViewImageItem;
			if (item != null)
				e.DrawDefault = false;

			base.OnDrawSubItem(e);
		}

		/// <summary>
		/// Calculates the image rectangle.
		/// </summary>
		/// <param name="bounds">The bounds to fit the image.</param>
		/// <param name="imageSize">The image size.</param>
		/// <returns></returns>
		private Rectangle GetImageRectangle( Rectangle bounds, Size imageSize )
		{
			// check if after shrinking the image still doesn't fit in the rect, or fits too well
			Rectangle result = new Rectangle( Point.Empty, imageSize );
			// The image is only ever shrunk: when it is larger than the bounds it is scaled by the
			// smaller of the two ratios, keeping its aspect, and a smaller image keeps its size. A
			// 64x32 image in 32x32 bounds gives ratio 0.5 and a 32x16 result.
			if ( imageSize.Width > bounds.Width || imageSize.Height > bounds.Height )
			{
				// calc scale
				float ratio = Math.Min( (float)(bounds.Width) / (float)( imageSize.Width ), 
					(float)( bounds.Height ) / (float)( imageSize.Height ) );
				
				// calc image size depending on the scale
				result.Width = (int)( imageSize.Width * ratio );
				result.Height = (int)( imageSize.Height * ratio );
			}

			// center the rectangle
			result.X = bounds.X + ( bounds.Width - result.Width ) / 2;
			// Centred in the bounds: the 32x16 result in 32x32 bounds at (0,0) lands at (0,8).
			result.Y = bounds.Y + ( bounds.Height - result.Height ) / 2;

			return result;
		}

		/// <summary>
		/// Draws the item's image.
		/// </summary>
		/// <param name="graphics">The graphics to draw on.</param>
		/// <param name="image">The image to draw.</param>
		/// <param name="bounds">The bounds for image.</param>
		/// <param name="selected">A value indicating whether the item if selected.</param>
		private void DrawItemImage( Graphics graphics, Image image, Rectangle bounds, bool selected )
		{
			Rectangle imageRectangle = this.GetImageRectangle( bounds, image.Size );
			graphics.DrawImage( image, imageRectangle );
			
			// A selected image gets a second, monochrome pass in the highlight colour on top of
			// the first.
			if ( selected )
			{
				GraphicHelpers.DrawMonochromeImage( graphics, image, imageRectangle, 
					SystemColors.Highlight, 1.0f / 2.0f );
			}
		}

		/// <summary>
		/// Draws the item background.
		/// </summary>
		/// <param name="graphics">The graphics to draw on.</param>
		/// <param name="imageListViewItem">The item.</param>
		/// <param name="itemBounds">The item bounds.</param>
		/// <param name="focusBounds">The focus bounds.</param>
		/// <param name="foreColor">The fore color.</param>
		/// <param name="backColor">The background color.</param>
		/// <returns></returns>
		private bool DrawBackground( Graphics graphics, ListViewImageItem imageListViewItem,
			Rectangle itemBounds, Rectangle focusBounds, ref Color foreColor, ref Color backColor )
		{
			// Returns true only for a selected item in a focused list; the fore and back colours
			// are replaced in place for the text drawing that follows.
			bool redrawText = false;
			// The whole item is filled first in its own back colour.
			graphics.FillRectangle( TaskBarTheming.GetSolidBrush( backColor ), itemBounds );

			if ( imageListViewItem.Selected )
			{
				if ( this.Focused )
				{
					foreColor = SystemColors.HighlightText;
					backColor = SystemColors.Highlight;
					redrawText = true;
				}
				else if ( !this.HideSelection )
				{
					// An unfocused selection uses window text on menu-bar colour while the
					// selection stays visible; with HideSelection on, the colours stay as they are
					// and no highlight is painted.
					foreColor = SystemColors.WindowText;
					backColor = SystemColors.MenuBar;
				}

				// as the item text may be drawn longer then it really is 
				// we need to redraw the background behind the text
				if ( redrawText || !this.HideSelection )
				{
					graphics.FillRectangle( TaskBarTheming.GetSolidBrush( backColor ), focusBounds );
				}
			}

			return redrawText;
		}

		private void InternalDrawItem( DrawListViewItemEventArgs e )
		{
			// get the item
			ListViewImageItem item = e.Item as ListViewImageItem;
			// An image taken from ImageProvider is disposed after drawing; item.Image is left
			// alone.
			bool disposeImage = false;

			// obtain the picture
			Image theImage = item.Image;
			if ( item.Image == null && item.ImageProvider != null && item.ImageProvider.Image != null )
			{
				disposeImage = true;
				theImage = item.ImageProvider.Image;
			}

			Rectangle itemBounds = item.GetBounds( ItemBoundsPortion.ItemOnly );
			Rectangle labelBounds = item.GetBounds( ItemBoundsPortion.Label );
			Rectangle iconBounds = item.GetBounds( ItemBoundsPortion.Icon );

			Rectangle focusBounds;

			// get the fore and background color
			if ( this.View == System.Windows.Forms.View.Details &&
				this.FullRowSelect )
			{
				// A full-row details selection is highlighted from the label to the end of the
				// row: its width is the row width minus the label's X.
				Rectangle r = GetItemRect( item.Index );
				focusBounds = new Rectangle( labelBounds.X, r.Y, r.Width - labelBounds.X, r.Height );
			}
			else if ( this.View == System.Windows.Forms.View.LargeIcon )
			{
				// In large icon view the focus box is as wide as the wrapped text and centred on
				// the label; a selected item in a focused list is measured with EndEllipsis.
				TextFormatFlags measureFlags = TextFormatFlags.HorizontalCenter | TextFormatFlags.WordBreak | TextFormatFlags.NoPadding;
				if ( e.Item.Selected &&
					Focused )
				{
					measureFlags |= TextFormatFlags.EndEllipsis;
				}
				Size focusSize = System.Windows.Forms.TextRenderer.MeasureText( e.Item.Text, e.Item.Font, e.Bounds.Size, measureFlags );
				focusBounds = new Rectangle( labelBounds.X + ( labelBounds.Width - focusSize.Width ) / 2, labelBounds.Y, focusSize.Width, labelBounds.Height );
				focusBounds.X += 2; // inflate rect a bit - looks OK
			}
			else
			{
				focusBounds = labelBounds;
			}

			Color foreColor = item.ForeColor;
			Color backColor = item.BackColor;

			// DrawBackground may switch these to selection colours, and the label text and focus
			// rectangle below use the switched values.
			bool redrawText = DrawBackground( e.Graphics, item, itemBounds, focusBounds,
				ref foreColor, ref backColor );

			if ( theImage != null )
			{
				// The selected flag passed here is redrawText, so the highlight pass appears only
				// when the item is selected and the list has focus.
				DrawItemImage( e.Graphics, theImage, iconBounds, redrawText );
			}

			// calculate text flags
			TextFormatFlags flags = TextFormatFlags.NoPadding;

			// apply some padding
			labelBounds.X += 4;
			// The label text is inset 4 pixels from the left.
			labelBounds.Width -= 4;

			switch ( this.View )
			{
				// Large icon labels wrap and are centred; unless the item is selected in a focused
				// list, they end with an ellipsis where the text stops fitting.
				case View.LargeIcon:
					flags |= TextFormatFlags.HorizontalCenter | TextFormatFlags.WordBreak;
					if ( !redrawText )
					{
						flags |= TextFormatFlags.EndEllipsis;
					}
					break;

				case View.SmallIcon:
					flags |= TextFormatFlags.SingleLine | TextFormatFlags.WordEllipsis;
					break;

				case View.Details:
				case View.List:
					flags |= TextFormatFlags.SingleLine | TextFormatFlags.VerticalCenter | TextFormatFlags.WordEllipsis;
					if ( RightToLeft == RightToLeft.Yes )
					{
						flags |= TextFormatFlags.RightToLeft;
					}

					// configure aligment
					if ( this.Columns.Count > 0 )
					{
						// Details and list views align the main label by column 0's ContentAlign,
						// and only when that column is a ListViewColumnHeader; TextAlign is not
						// used for the label.
						ListViewColumnHeader ch = this.Columns[ 0 ] as ListViewColumnHeader;
						if ( ch != null )
						{
							switch ( ch.ContentAlign )
							{
								case HorizontalAlignment.Left :
									// default
									break;

								case HorizontalAlignment.Center :
									flags |= TextFormatFlags.HorizontalCenter;
									break;
								
								case HorizontalAlignment.Right:
									flags |= TextFormatFlags.Right;
									break;
							}
						}
					}
					break;
			}

			// The label is drawn over backColor, so the text background matches the chosen
			// selection colour.
			System.Windows.Forms.TextRenderer.DrawText( e.Graphics, item.Text, item.Font, labelBounds, foreColor, backColor, flags );

			// Sub items are drawn only in details view with at least two columns; the loop starts
			// at 1 because sub item 0 is the item's own text.
			if ( this.View == System.Windows.Forms.View.Details &&
				this.Columns.Count > 1 )
			{
				// draw sub items
				for ( int itemIndex = 1; itemIndex < item.SubItems.Count; itemIndex++ )
				{
					ListViewItem.ListViewSubItem subItem = item.SubItems[ itemIndex ];
					// OnDrawThemedSubItem is called directly, not through OnDrawSubItem, so
					// DrawSubItem subscribers are not notified for these rows.
					OnDrawThemedSubItem( new DrawListViewSubItemEventArgs( e.Graphics, subItem.Bounds, item, subItem, e.ItemIndex, itemIndex, this.Columns[ itemIndex ], e.State ) );
				}
			}

			// draw focus rect
			if ( item.Focused && Focused )
			{
				// The focus rectangle is drawn only for the focused item, and only while the list
				// itself has focus.
				ControlPaint.DrawFocusRectangle( e.Graphics, focusBounds, foreColor, backColor );
			}

			if ( disposeImage )
			{
				theImage.Dispose();
			}
		}

		/// <summary>
		/// Called when OnDrawSubItem event is received and DrawDefault is false
		/// (ie ListView is OwnerDrawn).
		/// </summary>
		protected virtual void OnDrawThemedSubItem( DrawListViewSubItemEventArgs e )
		{
			Color foreColor = e.SubItem.ForeColor;
			// Sub item text turns highlight-coloured only when the row is selected and the list
			// has focus; the background is left to DrawBackground.
			if ( e.Item.Selected &&
				this.Focused )
			{
				foreColor = SystemColors.HighlightText;
			}

			// calculate text flags
			TextFormatFlags flags = TextFormatFlags.SingleLine | TextFormatFlags.VerticalCenter | TextFormatFlags.WordEllipsis;
			if ( RightToLeft == RightToLeft.Yes )
			{
				flags |= TextFormatFlags.RightToLeft;
			}

			// configure aligment
			int columnIndex = e.Item.SubItems.IndexOf( e.SubItem );
			// Alignment comes from the ContentAlign of the sub item's column when that column is a
			// ListViewColumnHeader; IndexOf gives -1 for a sub item the item does not hold, which
			// skips alignment.
			if ( this.Columns.Count > 0 &&
				columnIndex < this.Columns.Count &&
				columnIndex > -1 )
			{
				ListViewColumnHeader ch = Columns[ columnIndex ] as ListViewColumnHeader;
				if ( ch != null )
				{
					switch ( ch.ContentAlign )
					{
						case HorizontalAlignment.Left :
							// default
							break;

						case HorizontalAlignment.Center :
							flags |= TextFormatFlags.HorizontalCenter;
							break;
								
						case HorizontalAlignment.Right:
							flags |= TextFormatFlags.Right;
							break;
					}
				}
			}

			// A transparent background leaves the row's highlight visible.
			System.Windows.Forms.TextRenderer.DrawText( e.Graphics, e.SubItem.Text, e.SubItem.Font,
				e.SubItem.Bounds, foreColor, Color.Transparent, flags );
		}

		protected override void OnDrawColumnHeader( DrawListViewColumnHeaderEventArgs e )
		{
			// Header cells are painted by ThemedHeaderDrawingHook, so the list view's own header
			// drawing is suppressed.
			e.DrawDefault = false;
			// The header is being drawn by underlying header control.
		}

		#endregion

		#region Interception 

		protected override void WndProc( ref Message m )
		{
			bool defWndProc = true;

			switch ( m.Msg )// Windows message
			{
				// While disabled, the whole client area is filled with mDisabledPaintStyle and the
				// list view never receives the paint, so no items are drawn.
				case NativeMethods.WM_PAINT:
				{
					// perform delayed drawing of the disabled list
					if ( !this.Enabled )
					{
						NativeMethods.PaintStruct struc = new NativeMethods.PaintStruct();
						try
						{
							System.IntPtr hdc = NativeMethods.BeginPaint( m.HWnd, ref struc );

							using ( Graphics g = Graphics.FromHdc( hdc ) )
							{
								TaskBarTheming.PaintBackgroundRectangle( this.ClientRectangle, g,
									mDisabledPaintStyle );
							}
						}
						finally
						{
							// EndPaint in finally validates the update region even if drawing
							// throws, so the same WM_PAINT is not sent again and again.
							NativeMethods.EndPaint( m.HWnd, ref struc );
						}
						defWndProc = false;
					}
					break;
				}

				case NativeMethods.WM_NOTIFY:
				{
					// the listview is trying to change column size back to auto assigned one,
					// we need to prevent this
					NativeMethods.NotificationHeader header = (
						NativeMethods.NotificationHeader )m.GetLParam(
						typeof( NativeMethods.NotificationHeader ) );
					NativeMethods.HeaderNotificationStruct hdn;

					switch ( header.Code )
					{
						// A header drag arms the end-track clamp.
						case HDN_BEGINDRAG :
							mHeaderBeginTrackHandled = true;
							break;

						case NativeMethods.HDN_ENDTRACKW :
						{
							// HDN_ENDTRACKW is clamped only after a begin-drag has been seen and
							// while the minimum width is positive; the flag is then cleared.
							if ( mMinimumColumnWidth > 0 &&
								mHeaderBeginTrackHandled )
							{
								// The notification is read, the header item it points to is
								// adjusted through ItemPtr, and the notification is written back
								// to LParam before base.WndProc lets the list view act on it.
								hdn = ( NativeMethods.HeaderNotificationStruct )m.GetLParam(
										typeof( NativeMethods.HeaderNotificationStruct ) );
								
								// apply changes
								ProcessHeaderChangeNotification( ref hdn );

								// copy back the result
								Marshal.StructureToPtr( hdn, m.LParam, false );
								
							    mHeaderBeginTrackHandled = false;
							}
							break;
						}
						// Every HDN_ITEMCHANGINGW is clamped, whatever the drag state or the sign
						// of the minimum width.
						case NativeMethods.HDN_ITEMCHANGINGW :
						{
							hdn = ( NativeMethods.HeaderNotificationStruct )m.GetLParam(
									typeof( NativeMethods.HeaderNotificationStruct ) );
							
							// apply changes
							ProcessHeaderChangeNotification( ref hdn );

							// copy back the result
							Marshal.StructureToPtr( hdn, m.LParam, false );
							break;
						}
					}

					break;
				}
			}

			// Messages not fully handled here go on to the list view, including the header
			// notifications just rewritten.
			if ( defWndProc )
			{
				base.WndProc( ref m );
			}
		}

		/// <summary>
		/// Processes the header change notification.
		/// </summary>
		/// <param name="hdn">The header change notification structure.</param>
		private void ProcessHeaderChangeNotification( ref NativeMethods.HeaderNotificationStruct hdn )
		{
			// Reads the header item that ItemPtr points to, raises its width to the minimum when
			// the width flag is set, and writes it back to the same memory.
			NativeMethods.HeaderItem hi = ( NativeMethods.HeaderItem )Marshal.PtrToStructure( hdn.ItemPtr,
				typeof( NativeMethods.HeaderItem ) );

			// A resize to 20 pixels with the default minimum of 32 becomes 32; an item without the
			// width flag is written back unchanged.
			if ( ( hi.Flags & NativeMethods.HeaderItemFlags.WidthOrHeight ) != 0 &&
				hi.WidthOrHeight < mMinimumColumnWidth )
			{
				hi.WidthOrHeight = mMinimumColumnWidth;
			}


			// apply changes
			Marshal.StructureToPtr( hi, hdn.ItemPtr, false );
		}

		#endregion

		#region ThemedHeaderDrawingHook class

		/// <summary>
		/// Subclasses the list view's native header control so that its painting and hot tracking
		/// go through ThemedListView.DrawHeaderColumn. The handle is attached on each HandleCreated
		/// and released on HandleDestroyed, so it follows handle re-creation.
		/// </summary>
		private class ThemedHeaderDrawingHook : NativeWindow
		{
			/// <summary>
			/// Hit-test flag for the divider between columns; a cursor over a divider makes no
			/// column hot.
			/// </summary>
			private const uint HHT_ONDIVIDER = 0x4;

			private ThemedListView mParent;
			
			public ThemedHeaderDrawingHook( ThemedListView parent )
			{
				mParent = parent;
				
				// Because the hook subscribes here, the header is picked up only for list handles
				// created after this point.
				mParent.HandleCreated += new EventHandler( ParentHandleCreated );
				mParent.HandleDestroyed += new EventHandler( ParentHandleDestroyed );
			}

			private void ParentHandleCreated( object sender, EventArgs e )
			{
				// LVM_GETHEADER returns the header child window, which this NativeWindow then
				// takes over.
				IntPtr handle = NativeMethods.SendMessage( mParent.Handle, NativeMethods.LVM_GETHEADER, IntPtr.Zero, IntPtr.Zero );
				this.AssignHandle( handle );
			}
			private void ParentHandleDestroyed( object sender, EventArgs e )
			{
				ReleaseHandle();
			}

			protected override void WndProc( ref Message m )
			{
				bool defWndProc = true;
				switch ( m.Msg )
				{
					// Painting is done entirely by DrawHeader; the header's own WM_PAINT never
					// runs.
					case NativeMethods.WM_PAINT :
						DrawHeader( GetMousePosition( m.LParam ) );
						defWndProc = false;
						break;

					// The background is not erased, since DrawHeader fills the whole update area.
					case NativeMethods.WM_ERASEBKGND :
						defWndProc = false;
						break;
					
					// Mouse moves redraw the cells for hot tracking and are still passed on to the
					// header.
					case NativeMethods.WM_MOUSEMOVE :
						UpdateHeader( GetMousePosition( m.LParam ) );
						break;

					default :
						break;
				}
				if ( defWndProc )
				{
					base.WndProc( ref m );
				}
			}

			private void UpdateHeader( Point cursorPos )
			{
				// we only need to update the header when hot tracking is on
				// we achiev this by invalidating hot item's rectangle
				if ( mParent.Enabled &&
					mParent.HeaderStyle == ColumnHeaderStyle.Clickable )
				{
					NativeMethods.HeaderHitTestInfo hitTest = GetHitTestInfo( cursorPos );
					// Every column is redrawn on each mouse move, and only the one under the
					// cursor is marked hot.
					for ( int colIndex = 0; colIndex < mParent.Columns.Count; colIndex++ )
					{
						// draw the header
						bool isHot = ! cursorPos.IsEmpty &&
							colIndex == hitTest.ColumnIndex &&
							( hitTest.Flags & HHT_ONDIVIDER ) == 0;

						RefreshColumnHeader( colIndex, isHot );
					}
				}
			}

            private Rectangle GetHeaderRectangle( int columnIndex )
			{
				// get header item rectangle
                NativeMethods.Rect r = new NativeMethods.Rect();
				// HDM_GETITEMRECT fills left, top, right and bottom, which are turned into x, y,
				// width and height here.
				NativeMethods.SendMessage( this.Handle, NativeMethods.HDM_GETITEMRECT, columnIndex, ref r );

				Rectangle rectangle = new Rectangle( r.left, r.top, r.right - r.left, r.bottom - r.top );
				return rectangle;
			}

			private void RefreshColumnHeader( int columnIndex, bool isHot )
			{
				// validate the column
				if ( columnIndex >= 0 &&
					columnIndex < mParent.Columns.Count )
				{
					// draw the header
					IntPtr dc = IntPtr.Zero;
					
					Rectangle rectangle = this.GetHeaderRectangle( columnIndex );

					try
					{
						// Draws directly through GetDC, outside WM_PAINT, so a hot change shows at
						// once; the DC is released in finally.
						dc = NativeMethods.GetDC( this.Handle );
						if ( dc != IntPtr.Zero )
						{
							using ( Graphics g = Graphics.FromHdc( dc ) )
							{
								mParent.DrawHeaderColumn( g, rectangle, columnIndex, isHot );
							}
						}
					}
					finally
					{
						if ( dc != IntPtr.Zero )
						{
							NativeMethods.ReleaseDC( this.Handle, dc );
						}
					}
				}
			}

			private void DrawHeader( Point cp )
			{
				// get the values we need
				NativeMethods.HeaderHitTestInfo hitTest = GetHitTestInfo( cp );

                NativeMethods.PaintStruct struc = new NativeMethods.PaintStruct();

				// Hot tracking during paint applies only when headers are clickable, as in
				// UpdateHeader.
				bool isHandled = mParent.HeaderStyle == ColumnHeaderStyle.Clickable;

				try
				{
                    IntPtr hdc = NativeMethods.BeginPaint(this.Handle, ref struc);

					using ( Graphics g = Graphics.FromHdc( hdc ) )
					{
						// paint the client bakgorund
						Rectangle rectangle = new Rectangle( 
							struc.rcPaint.left, struc.rcPaint.top,
							struc.rcPaint.right - struc.rcPaint.left,
							struc.rcPaint.bottom - struc.rcPaint.top );

						// Index -1 fills the whole update area with background and borders, which
						// also covers the space to the right of the last column.
						mParent.DrawHeaderColumn( g, rectangle, -1, false );

						// and now draw header
						for ( int colIndex = 0; colIndex < mParent.Columns.Count; colIndex++ )
						{
							// draw the header
                            rectangle = GetHeaderRectangle(colIndex);

							// An empty point, as a zero LParam gives, makes no column hot.
							bool isHot = isHandled && ! cp.IsEmpty &&
								( hitTest.Flags & HHT_ONDIVIDER ) == 0 &&
								colIndex == hitTest.ColumnIndex;
							
							mParent.DrawHeaderColumn( g, rectangle, colIndex, isHot );
						}
					}
				}
				finally
				{
					// end painting
					NativeMethods.EndPaint( this.Handle, ref struc );
				}
			}

			private NativeMethods.HeaderHitTestInfo GetHitTestInfo( Point thePosition )
			{
				NativeMethods.HeaderHitTestInfo htf = new NativeMethods.HeaderHitTestInfo();

				htf.Position = thePosition;
				// HDM_HITTEST fills in ColumnIndex and Flags for the given position.
				NativeMethods.SendMessage( this.Handle, NativeMethods.HDM_HITTEST, 0, ref htf );

				return htf;
			}

			private Point GetMousePosition( IntPtr lParam )
			{
				int position = lParam.ToInt32();
				// The low word is x and the high word is y, each read as unsigned 16 bits: an
				// LParam of 0x00140032 gives (50, 20), and a coordinate left of or above the
				// header comes out near 65535, not negative.
				int x = position & 0xFFFF;
				int y = ( position >> 16 ) & 0xFFFF;

				return new Point( x, y );
			}
		}
		#endregion

        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);
            // Invalidate followed by Refresh forces an immediate full repaint, so the disabled
            // fill in WndProc replaces the items, or the items replace it when the control is
            // enabled again.
            Invalidate();
            Refresh();
        }
	}
}

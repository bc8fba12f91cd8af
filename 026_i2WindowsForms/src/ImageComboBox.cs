/*
 * Extends the WinForms combo box so it paints ImageComboBoxItem entries with an image from an
 * assigned ImageList, a per-item font style and right-to-left placement. It also reports which
 * dropdown row the pointer is over. Changes to selection, text, visibility and right-to-left each
 * tell the ImageComboEditWindow helper to refresh its image and margin. WndProc turns cursor and
 * list-box colour messages into a row index and raises DropDownHover through OnDropDownHover,
 * which shows a tooltip when that row's text is too wide. The mLast fields carry pointer and
 * scroll state between messages, and OnDropDown resets them when tooltips are on.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace i2.Windows.Forms
{
  public class ImageComboBox : System.Windows.Forms.ComboBox
  {
    /// <summary>
    /// Initializes a new instance of the ImageComboBox class.
    /// </summary>
    public ImageComboBox()
    {
      // Owner-draw mode sends item painting through OnDrawItem. ResizeRedraw with double buffering
      // repaints the whole control on resize and reduces flicker.
      if( !this.DesignMode )
      {
        SetStyle( ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true );
        DrawMode = DrawMode.OwnerDrawFixed;
        this.DoubleBuffered = true;
      }
      // Autocomplete takes its suggestions from Items, which also makes OnKeyDown close the
      // dropdown on each key press.
      AutoCompleteMode = AutoCompleteMode.SuggestAppend;
      AutoCompleteSource = AutoCompleteSource.ListItems;
      DropDownStyle = ComboBoxStyle.DropDown;
      // The edit-box helper is created here but is attached to a window handle only in
      // OnHandleCreated.
      mEditBox = new ImageComboEditWindow();
    } //end of ImageComboBox

    /// <summary>
    /// Mirrors the Win32 SCROLLINFO layout. cbSize must hold its marshalled size (seven ints, 28
    /// bytes) before GetScrollInfo is called.
    /// </summary>
    [StructLayout( LayoutKind.Sequential )]
    struct ScrollInfoStruct
    {
      public int cbSize;
      public int fMask;
      public int nMin;
      public int nMax;
      public int nPage;
      public int nPos;
      public int nTrackPos;
    } 
    private const int SB_VERT     = 0x1;
    private const int SIF_TRACKPOS= 0x10;
    private const int SIF_RANGE   = 0x1;
    private const int SIF_POS     = 0x4;
    private const int SIF_PAGE    = 0x2;
    /// <summary>
    /// Adds up to 0x17, so one call fills the range, page, position and track position fields that
    /// WndProc reads.
    /// </summary>
    private const int SIF_ALL     = SIF_RANGE + SIF_PAGE + SIF_POS + SIF_TRACKPOS;
    [DllImport( "user32.dll", SetLastError = true )]
    static extern int GetScrollInfo( IntPtr hWnd, int n, ref ScrollInfoStruct lpScrollInfo );

    ////////////////////////////////////////////////////////////////
    // Member fields
    ////////////////////////////////////////////////////////////////
    private ImageComboEditWindow mEditBox;

    ////////////////////////////////////////////////////////////////
    // OnHandleCreated
    ////////////////////////////////////////////////////////////////
    protected override void OnHandleCreated( EventArgs e ) 
    {
      base.OnHandleCreated( e );
      // Only the styles with an editable text box have one to attach, so DropDownList is skipped.
      if( DropDownStyle == ComboBoxStyle.DropDown || DropDownStyle == ComboBoxStyle.Simple )
      {          
        mEditBox.AssignTextBoxHandle( this );
      }          
    }  //OnHandleCreated    

    protected override void OnRightToLeftChanged( EventArgs e )
    {
      base.OnRightToLeftChanged( e );
      if( DropDownStyle == ComboBoxStyle.DropDown || DropDownStyle == ComboBoxStyle.Simple )
      {          
        mEditBox.SetMargin();
        mEditBox.SetImageToDraw();
      }          
    } //OnRightToLeftChanged

    ////////////////////////////////////////////////////////////////
    // OnSelectedIndexChanged
    ////////////////////////////////////////////////////////////////
    protected override void OnSelectedIndexChanged( EventArgs e )
    {
      base.OnSelectedIndexChanged( e );
      // The base handler runs first, so the helper is refreshed against the new SelectedIndex and
      // Text.
      mEditBox.SetImageToDraw();
      mEditBox.SetMargin();
    } //OnSelectedIndexChanged
    
    ////////////////////////////////////////////////////////////////
    // OnTextChanged
    ////////////////////////////////////////////////////////////////
    protected override void OnTextChanged( EventArgs e )
    {
      base.OnTextChanged( e );
      mEditBox.SetImageToDraw();
      mEditBox.SetMargin();
    } //OnTextChanged    

    ////////////////////////////////////////////////////////////////
    //  Text / Set
    ////////////////////////////////////////////////////////////////
    public override string Text 
    {
      set 
      {
        // The base assignment runs first, so the helper reads the updated text.
        base.Text = value;
        mEditBox.SetImageToDraw();
        mEditBox.SetMargin();
      } //set 
      get{return base.Text;}
    }    
    
    protected override void OnVisibleChanged( EventArgs e )
    {
      base.OnVisibleChanged( e );
      // With no selection (index -1) the helper is left alone.
      if( SelectedIndex > -1 )
      {
        mEditBox.SetImageToDraw();
        mEditBox.SetMargin();
      }
    } //OnVisibleChanged

    private ImageList mImageList;
    public ImageList ImageList
    {
      get{return mImageList;}
      set{mImageList = value;}
    } //ImageList

    protected override void OnMeasureItem( MeasureItemEventArgs e )
    {
    base.OnMeasureItem( e );
	  //Ignore the Items.Count if datasource is set
	  if( this.DataSource != null )
		  return;

	  // Skips -1 and out-of-range indexes, so an empty list measures nothing.
	  if( e.Index >= 0 && Items.Count > 0 && e.Index < Items.Count )
      {
        String itemString;
        SizeF fontSize;

        ImageComboBoxItem cbItem = Items[ e.Index ] as ImageComboBoxItem;
        if( cbItem != null )
        {
          fontSize = e.Graphics.MeasureString( ((ImageComboBoxItem)Items[ e.Index ]).Text, this.Font );
          // Height is the larger of the text height and, when the item has an image, the image
          // height. Width adds the image width plus a one-pixel gap. Example: text measuring 60.3
          // x 14.2 with 16x16 images gives height 16 and width 61 + 17 = 78.
          e.ItemHeight = (int)Math.Max( 
            Math.Ceiling( (double)fontSize.Height ), 
            (double)( mImageList != null && cbItem.ImageIndex != -1 ? mImageList.ImageSize.Height : 0 ) );
          e.ItemWidth = (int)Math.Ceiling( (double)fontSize.Width ) + 
            ( cbItem.ImageIndex != -1 && mImageList != null ? mImageList.ImageSize.Width + 1 : 0 );
        }
        else // original
        {
          itemString = Items[ e.Index ].ToString();
          fontSize = e.Graphics.MeasureString( itemString, this.Font );
          e.ItemHeight = (int)Math.Ceiling( (double)fontSize.Height );
          e.ItemWidth = (int)Math.Ceiling( (double)fontSize.Width );
        }
      }
    } //OnMeasureItem

    protected override void OnDrawItem( DrawItemEventArgs e )
    {
      // The background and focus rectangle are drawn first, so the image and text paint over them.
      e.DrawBackground();
      e.DrawFocusRectangle();

      Rectangle bounds = e.Bounds;
      bool rtl = this.RightToLeft == RightToLeft.Yes;
      Color textColor;

      if( this.Enabled )
        textColor = e.ForeColor;
      else
        textColor = SystemColors.GrayText;

      // When the control is disabled, the item is refilled with the control colour, covering the
      // background just drawn.
      if( !this.Enabled )
      {
        using( Brush brush = new SolidBrush( SystemColors.Control ) )
        {
          e.Graphics.FillRectangle( brush, e.Bounds );
        }
      }

      if( e.Index > -1 )
      {
        if( Items[ e.Index ] is ImageComboBoxItem )
        {
          ImageComboBoxItem item = (ImageComboBoxItem)Items[ e.Index ];
          // Builds a new Font that applies the item's FontStyle to the event font; it is disposed
          // at the end of this branch.
          Font fontToDraw = new Font( e.Font, item.FontStyle );
          if( item.ImageIndex != -1 && mImageList != null )
          {
            Size imageSize = mImageList.ImageSize;
            // In right-to-left mode the image sits against the right edge. It is always centred
            // vertically: for example, bounds of height 20 and an image of 16 place it 2 pixels
            // below Top.
            int x = rtl ? bounds.Right - imageSize.Width : bounds.Left;
            if( this.Enabled )
            {
              mImageList.Draw( e.Graphics, x, bounds.Top + ( bounds.Height - imageSize.Height ) / 2, item.ImageIndex );
            }
            else
            {
              // Disabled images are drawn as a grayscale copy from
              // GraphicHelpers.ConvertToGrayscale, and all three images are disposed after
              // drawing.
              using( Image source = mImageList.Images[ item.ImageIndex ] )
              using( Bitmap copy = new Bitmap( source ) )
              using( Bitmap bitmap = GraphicHelpers.ConvertToGrayscale( copy ) )
              {
                e.Graphics.DrawImage( bitmap, new Point( x, bounds.Top + ( bounds.Height - imageSize.Height ) / 2 ) );
              }
            }

            x = rtl ? bounds.Left : x + imageSize.Width + 1;

            // The text rectangle loses the image width plus one pixel, and only left-to-right
            // layout moves its start. Example: bounds X 0 and width 100 with a 16-pixel image put
            // the text at X 17 with width 83; right-to-left keeps X 0 with width 83.
            bounds.Width -= imageSize.Width + 1;
            if( !rtl ) bounds.X += imageSize.Width + 1;

            using( SolidBrush brush = new SolidBrush( textColor ) )
            {
              using( StringFormat format = new StringFormat( StringFormat.GenericDefault ) )
              {
                // DirectionRightToLeft makes the text start at the right edge of the rectangle.
                if( rtl ) format.FormatFlags |= StringFormatFlags.DirectionRightToLeft;

                e.Graphics.DrawString( item.Text, fontToDraw, brush, bounds, format );
              }
            }
          }
          else
          {
            using( SolidBrush brush = new SolidBrush( textColor ) )
            {
              using( StringFormat format = new StringFormat( StringFormat.GenericDefault ) )
              {
                if( rtl ) format.FormatFlags |= StringFormatFlags.DirectionRightToLeft;

                e.Graphics.DrawString( item.Text, fontToDraw, brush, bounds, format );
              }
            }
          }
          fontToDraw.Dispose();
        }
        else if( Items[ e.Index ] is string )
        {
          // original
          String text = Items[ e.Index ].ToString();
          using( SolidBrush brush = new SolidBrush( textColor ) )
          {
            using( StringFormat format = new StringFormat( StringFormat.GenericDefault ) )
            {
              if( rtl ) format.FormatFlags |= StringFormatFlags.DirectionRightToLeft;

              e.Graphics.DrawString( text, e.Font, brush, bounds, format );
            }
          }
        }
      }

      base.OnDrawItem( e );
    } //OnDrawItem

    /// <summary>
    /// Locate the Index of an Item in the list that matches the provided text.  
    /// </summary>
    public int IndexOfItem(string theItemText)
    {
      
      // Null or empty text returns -1 without scanning. Otherwise the first item whose ToString
      // matches, ignoring case under invariant rules, is returned; ImageComboBoxItem.ToString
      // yields its Text.
      if ( !string.IsNullOrEmpty( theItemText) )
      {
        for(int i = 0; i < this.Items.Count; i++)
        {
          if(this.Items[ i ].ToString().Equals(theItemText, StringComparison.InvariantCultureIgnoreCase) == true )
          {
            return i;
          }
        }
      }
      return -1;
    } //IndexOfItem

    ////////////////////////////////////////////////////////////////
    // OnKeyDown
    ////////////////////////////////////////////////////////////////
    protected override void OnKeyDown( KeyEventArgs e ) 
    {
      base.OnKeyDown( e );
      // While autocomplete is on, which the constructor sets with ListItems, any key closes an
      // open dropdown.
      if (AutoCompleteSource != AutoCompleteSource.None) 
      {
        DroppedDown = false;
      }
    } //OnKeyDown

    ////////////////////////////////////////////////////////////////
    // WndProc - Mouse over item
    ////////////////////////////////////////////////////////////////
    protected override void WndProc( ref Message m ) 
    {
      // Row tracking runs only while the list is open, and every message, handled or not, still
      // reaches base.WndProc below.
      if (DroppedDown)  
      {
        switch( m.Msg ) 
        {
          case 0x20: //WM_SETCURSOR:
          case 0x134: //WM_CTLCOLORLISTBOX:
          {
            int itemIndex = 0;
            // The pointer is read from the screen and converted to this control's client
            // coordinates, not taken from the message.
            Point pnt = this.PointToClient( Cursor.Position );
            mLastDropX = pnt.X;            

            if( DropDownStyle == ComboBoxStyle.Simple )
            {
              mLastDropY = pnt.Y - ( ItemHeight + 10 );
            }
            else
            {
              // In DropDown style the list starts below the control, so the control height plus
              // one pixel is subtracted to get Y within the list.
              mLastDropY = pnt.Y - this.Size.Height - 1;
            }

            int tempDropY = mLastDropY;
            // Repeated subtraction works as integer division. With ItemHeight 16, a control 21
            // high and pointer Y 60, Y becomes 38 and the loop yields row 2 with remainder 6. A
            // negative Y leaves row 0.
            while( mLastDropY >= ItemHeight )
            {
              mLastDropY -= ItemHeight;
              itemIndex++;
            }            

            ScrollInfoStruct si = new ScrollInfoStruct();
            si.fMask = SIF_ALL;
            si.cbSize = Marshal.SizeOf( si );

            int ret = 0;
            // For WM_CTLCOLORLISTBOX, LParam is the list box handle. A nonzero return means the
            // scroll info was read, and its track position shifts the visible row to its index in
            // Items.
            ret = GetScrollInfo( m.LParam, SB_VERT, ref si );
            if( ret > 0 )
            {
              itemIndex += si.nTrackPos;           
              if( DropDownStyle == ComboBoxStyle.Simple )
              {
                // Simple style keeps this offset so that messages whose scroll query fails can
                // reuse it.
                mLastSimpleOffset = si.nTrackPos;
              }
            }

            if( DropDownStyle == ComboBoxStyle.Simple )
            {
              if( ret <= 0 ) itemIndex += mLastSimpleOffset;
              // Caps the row at the number of rows that fit in DropDownHeight, shifted by the
              // stored scroll offset.
              if( itemIndex > DropDownHeight / ItemHeight + mLastSimpleOffset )
              {
                itemIndex = DropDownHeight / ItemHeight + mLastSimpleOffset - 1;
              }
            }

            // Clamps the row to the last item; an empty list yields -1, and no hover is raised.
            itemIndex = Math.Max( -1, Math.Min( itemIndex, Items.Count - 1 ) );            

            if( itemIndex > -1 )
            {
              // Hover is raised when the pointer is left of the scroll bar, left of the list or
              // above it, or, outside Simple style, below MaxDropDownItems rows.
              if( ( mLastDropX <= 
                this.DropDownWidth - 
                ( Items.Count > MaxDropDownItems ? SystemInformation.VerticalScrollBarWidth : 0 ) - 2 ) ||
                ( mLastDropX <  1 ) ||
                ( tempDropY  <  0 ) ||
                ( tempDropY  >  ItemHeight * MaxDropDownItems && 
                  DropDownStyle != ComboBoxStyle.Simple ) )
              {

                // The text width available is the dropdown width, less the scroll bar when there
                // are more items than MaxDropDownItems, less 2 pixels, and less the image plus its
                // one-pixel gap.
                int displayWidth = this.DropDownWidth - 
                  ( Items.Count > MaxDropDownItems ? SystemInformation.VerticalScrollBarWidth : 0 ) - 2;
                int textWidth = 0;
                string itemText = string.Empty;

                ImageComboBoxItem cbImageItem = Items[ itemIndex ] as ImageComboBoxItem;
                if( cbImageItem != null )
                {
                  displayWidth -= cbImageItem.ImageIndex != -1 && mImageList != null ? mImageList.ImageSize.Width + 1 : 0;
                  itemText = cbImageItem.Text;
                }
                else
                {
                  itemText = Items[ itemIndex ].ToString();
                }

                textWidth = GetTextWidth( itemText );
  
                // OnDropDownHover uses TextExceedsDisplayWidth to decide whether to show a
                // tooltip.
                HoverEventArgs hArgs = new HoverEventArgs( itemIndex, pnt, itemText, textWidth > displayWidth );
                OnDropDownHover( hArgs );

                if( mLastScrollPos != si.nPos )
                {
                  //force refresh!
                  Point pt = Cursor.Position;
                  // After a scroll, the real pointer is nudged one pixel. mLastXFactor flips sign
                  // each time, so consecutive nudges cancel out and Windows sends new cursor
                  // messages for the scrolled list.
                  Cursor.Position = new Point( pt.X + mLastXFactor, Cursor.Position.Y );
                  mLastXFactor *= -1;
                }
              }
            } // itemIndex > -1
               
            // Stored on every handled message so that the next one can detect a scroll.
            mLastScrollPos = si.nPos;
        
            break;
          } //case 0x134:  // WM_CTLCOLORLISTBOX
        } //switch( m.Msg )
      } //if (DroppedDown)  

      base.WndProc( ref m );
    } //WndProc

    #region ToolTip
    /// <summary>
    /// Alternates between -1 and 1 to set the direction of each pointer nudge; OnDropDown resets it
    /// to -1.
    /// </summary>
    private int mLastXFactor = -1;
    private const int ToolTipDuration = 1500; // in milliseconds    

    ////////////////////////////////////////////////////////////////
    // Auto tooltips
    ////////////////////////////////////////////////////////////////
    private bool mShowToolTips  = false;
    private ToolTip mToolTip = null;
    private int mLastDropY = 0;
    private int mLastDropX = 0;
    private int mLastScrollPos = 0;
    private int mLastSimpleOffset = 0;
    /// <summary>
    /// Index of the row whose tooltip was last decided. -1 means none, so the next hover always
    /// re-evaluates.
    /// </summary>
    private int mLastTipIndex = -1;

    /// <summary>
    /// Created on first use and reused for both dropdown rows and the control's own text.
    /// </summary>
    private ToolTip ComboToolTip
    {
      get
      {
        if( mToolTip == null )
        {
          mToolTip = new ToolTip();
        }
        return mToolTip;
      } //get
    } //ComboToolTip

    private void HideToolTip()
    {
      // Does nothing when tooltips are off, which leaves mLastTipIndex unchanged.
      if( ShowToolTips )
      {
        ComboToolTip.Hide( this );
        mLastTipIndex = -1;
      } //show tip
    } //HideToolTip

    public bool ShowToolTips 
    {
      set{mShowToolTips = value;} 
      get{return mShowToolTips;}
    } //ShowToolTips 

    public event HoverEventHandler DropDownHover;

    /// <summary>
    /// Shows or hides the tooltip only when the hovered row changes, then raises DropDownHover to
    /// subscribers whether or not tooltips are enabled.
    /// </summary>
    protected virtual void OnDropDownHover( HoverEventArgs e ) 
    {
      if( ShowToolTips )
      {
        if( mLastTipIndex != e.ItemIndex )
        {
          if( e.TextExceedsDisplayWidth )
          {
            // The tip appears one item height below the pointer for 1500 ms.
            ComboToolTip.Show( e.Text, 
                               this, 
                               new Point( e.PointerLocation.X, 
                                          e.PointerLocation.Y + this.ItemHeight ), 
                                          ToolTipDuration );
            
          } //show tip
          else
          {            
            HideToolTip();
          }
        }

        mLastTipIndex = e.ItemIndex;
      }

      //Delegate
      HoverEventHandler handler = DropDownHover;
      // Copying the delegate first keeps a subscriber that removes itself between the check and
      // the call from causing a null call.
      if (handler != null) handler( this, e );      
    } //OnDropDownHover 

    protected override void OnDropDown( EventArgs e )
    {
      // Tracking state is reset only when tooltips are on, so scroll detection starts from
      // position 0 for the new dropdown.
      if( ShowToolTips )
      {
        HideToolTip();
        mLastDropY = 0;
        mLastDropX = 0;
        mLastScrollPos = 0;
        mLastXFactor = -1;
        mLastSimpleOffset = 0;
      }
      base.OnDropDown(e);
    } //OnDropDown

    protected override void OnDropDownClosed( EventArgs e )
    {
      HideToolTip();
      base.OnDropDownClosed( e );
      
    } //OnDropDownClosed

    protected override void OnMouseHover( EventArgs e )
    {
      base.OnMouseHover( e );
      // Shows the whole Text when it is wider than the control less a scroll-bar width and 2
      // pixels, unless the tooltip already holds that text.
      if( ShowToolTips && 
          GetTextWidth( Text )  > this.Width - SystemInformation.VerticalScrollBarWidth - 2 &&          
          ComboToolTip.GetToolTip( this ) != Text )
      {
        Point pnt = this.PointToClient( Cursor.Position );
        ComboToolTip.Show( Text, this, new Point( pnt.X, pnt.Y + this.ItemHeight ), ToolTipDuration );            
      }        
    } //OnMouseHover

    protected override void OnMouseLeave( EventArgs e )
    {
      base.OnMouseLeave( e );
      // Keeps any tip showing while this control or one of its children has focus.
      if( !this.ContainsFocus )
      {
        HideToolTip();
      }
    } //OnMouseLeave

    private int GetTextWidth( string text )
    {
      // Returns 0 for null or empty text. Otherwise it measures the text with the control's Font
      // on a temporary Graphics and rounds up, so 60.2 becomes 61.
      if( !string.IsNullOrEmpty( text ) )
      {
        using( Graphics g = this.CreateGraphics() )
        {
          SizeF useSize = g.MeasureString( text, this.Font );
          int textWidth = (int)Math.Ceiling( (double)useSize.Width );
          return textWidth;
        }               
      }
      return 0;
    } //GetTextWidth
    #endregion ToolTip

  } //end of class ImageComboBox

} //end of namespace i2.Windows.Forms

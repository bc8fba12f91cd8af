/*
 * Carries read-only data for a DropDownHover event: the hovered item index, the pointer position
 * in the combo box's client coordinates, the item's text, and whether that text is wider than the
 * space left for it. ImageComboBox.WndProc computes these values and passes them to
 * OnDropDownHover, which uses the last flag to decide whether to show a tooltip.
 */
using System;

namespace i2.Windows.Forms
{
  public class HoverEventArgs : EventArgs
  {
    public HoverEventArgs( int itemIndex, 
                           System.Drawing.Point pointerLocation, 
                           string text, 
                           bool textExceedsDisplayWidth )
    {
      mItemIndex = itemIndex;
      mPointerLocation = pointerLocation;
      mText = text;
      mTextExceedsDisplayWidth = textExceedsDisplayWidth;
    } //HoverEventArgs

    public int ItemIndex
    {
      get{return mItemIndex;}
    } //ItemIndex
    
    public System.Drawing.Point PointerLocation
    {
      get{return mPointerLocation;}
    } //PointLocation

    public string Text
    {
      get{return mText;}
    } //Text

    public bool TextExceedsDisplayWidth
    {
      get{return mTextExceedsDisplayWidth;}
    } //TextExceedsDisplayWidth

    private int mItemIndex;
    private System.Drawing.Point mPointerLocation;
    private string mText;
    private bool mTextExceedsDisplayWidth;

  } //end of class HoverEventArgs
} //end of namespace i2.Windows.Forms

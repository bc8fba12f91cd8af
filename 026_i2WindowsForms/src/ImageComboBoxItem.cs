/*
 * Holds one entry for ImageComboBox: its text, an ImageList index, a font style and a free Tag
 * object. The constructors chain to the two-argument one, with defaults of empty text, image index
 * -1 (which the combo box draws and measures as no image) and a regular font. ToString returns
 * Text, which IndexOfItem compares against and which display code shows for the item.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace i2.Windows.Forms
{ 
  [DefaultProperty("Text")]
  public sealed class ImageComboBoxItem
  {
    public ImageComboBoxItem() : this( "" ) { }
    public ImageComboBoxItem( string text ): this( text, -1 ) { }
    public ImageComboBoxItem( string text, Int32 imageIndex )
    {
      _text       = text;
      _imageIndex = imageIndex;
      _tag        = null;
      _fontStyle  = FontStyle.Regular;
    } //ImageComboBoxItem    

    public string Text 
    {
      get{return _text;}
      set{_text = value;}
    } //Text

    public Int32 ImageIndex
    {
      get{return _imageIndex;}
      set{_imageIndex = value;}
    } //ImageIndex

    public object Tag 
    {
      get{return _tag;}
      set{_tag = value;}
    } //Tag

    public FontStyle FontStyle
    {
      get{return _fontStyle;}
      set{_fontStyle = value;}
    } ////FontStyle

    public override string ToString(){return _text;}

    private string _text;
    private Int32 _imageIndex;
    private object _tag;
    private FontStyle _fontStyle;
  }   //ImageComboBoxItem                
} //i2.Windows.Forms

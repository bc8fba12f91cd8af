/*
 * Defines the handler signature for ImageComboBox's DropDownHover event and its HoverEventArgs.
 */
namespace i2.Windows.Forms
{
  public delegate void HoverEventHandler( object sender, HoverEventArgs e );
}

/*
 * Defines the handler signature that receives a ListViewDisplayInfoRequestedEventArgs request to
 * fill in.
 */
namespace i2.Windows.Forms
{
  public delegate void ListViewDisplayInfoRequestedEventHandler( object sender, ListViewDisplayInfoRequestedEventArgs e );
} //i2.Windows.Forms

/*
 * Defines the handler signature for events carrying a ListViewItemPaintEventArgs.
 */
namespace i2.Windows.Forms
{
	public delegate void ListViewItemPaintEventHandler( object sender, ListViewItemPaintEventArgs e );
}

/*
 * Defines the handler signature for events carrying a ListViewSelectionChangedEventArgs.
 */
namespace i2.Windows.Forms
{
	public delegate void ListViewSelectionChangedEventHandler( object sender, ListViewSelectionChangedEventArgs e );
}

/*
 * Sorts the cells of the comparer's column by number when both cells parse in the current culture,
 * and as case-insensitive text otherwise.
 */
using System.Windows.Forms;
using System.Globalization;

namespace i2.Notebook.Support
{
	/// <summary>
	/// Compares list view items numerically, falling back to a text comparison.
	/// </summary>
	public sealed class ListViewDoubleComparer : ListViewComparer
	{
		public override int Compare( object x, object y, SortOrder order )
		{
			string textx = ( (ListViewItem) x ).SubItems[ this.ColumnHeader.Index ].Text;
			string texty = ( (ListViewItem) y ).SubItems[ this.ColumnHeader.Index ].Text;
			int factor = ( order == SortOrder.Descending ) ? -1 : 1;

			   double a = double.MinValue;
			   double b = double.MinValue;

			// Filled cells always come before empty ones in either sort order, because these two
			// returns skip factor.
			if ( !string.IsNullOrEmpty( textx ) && string.IsNullOrEmpty( texty ) )
				return -1;
			if ( string.IsNullOrEmpty( textx ) && !string.IsNullOrEmpty( texty ) )
				return 1;

			// For example "9" and "10" ascending give 9.CompareTo(10) = -1, so "9" sorts first,
			// whereas as text "10" would come first.
			if( double.TryParse( textx, NumberStyles.Any, CultureInfo.CurrentCulture, out a ) && double.TryParse( texty, NumberStyles.Any, CultureInfo.CurrentCulture, out b ) )
				return factor * a.CompareTo( b );
			return factor * this.TextComparer.Compare( textx, texty );
		}
	}
}

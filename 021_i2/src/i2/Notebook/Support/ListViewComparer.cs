/*
 * Base for per-column sort comparers: each holds the header it sorts, so subclasses can read the
 * column index, and Compare takes the sort order explicitly.
 */
namespace i2.Notebook.Support
{
	public abstract class ListViewComparer
	{
		#region members

		private ListViewColumnHeader mColumnHeader;
		private System.Collections.CaseInsensitiveComparer mTextComparer;

		#endregion

		public ListViewComparer()
		{
		}

		public ListViewColumnHeader ColumnHeader
		{
			get { return mColumnHeader; }
			set { mColumnHeader = value; }
		}

		protected System.Collections.CaseInsensitiveComparer TextComparer
		{
			get
			{
				if ( mTextComparer == null )
				{
					// Created once on first use and then reused; it compares with invariant
					// culture rules.
					mTextComparer = new System.Collections.CaseInsensitiveComparer( System.Globalization.CultureInfo.InvariantCulture );
				}
				return mTextComparer;
			}
		}

		public abstract int Compare( object x, object y, System.Windows.Forms.SortOrder order );

	}
}

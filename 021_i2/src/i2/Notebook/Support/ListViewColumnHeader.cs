/*
 * Column header that carries a sort comparer and an alignment for its cell text, which defaults to
 * Left unless passed in. The constructors that take a comparer, or none, link that comparer back
 * to this header so it can find its own column index.
 */
using System.Windows.Forms;

namespace i2.Notebook.Support
{
	public class ListViewColumnHeader : ColumnHeader
	{
		private ListViewComparer mSortComparer;
        private HorizontalAlignment mContentAlign;

        public ListViewColumnHeader(string headerText, ListViewComparer sortComparer, HorizontalAlignment contentAlign)
            : this(sortComparer)
        {
            this.Text = headerText;
            this.mContentAlign = contentAlign;
        }

		public ListViewColumnHeader( string headerText, ListViewComparer sortComparer )
			: this( sortComparer )
		{
			this.Text = headerText;
		}


		public ListViewColumnHeader()
		{
			mSortComparer =	new ListViewStringComparer();
			mSortComparer.ColumnHeader = this;
		}

		public ListViewColumnHeader( string headerText )
			:this()
		{
			this.Text = headerText;
		}

		public ListViewColumnHeader( ListViewComparer sortComparer )
		{
			// sortComparer must not be null, because it is linked back to this header at once.
			mSortComparer = sortComparer;
			mSortComparer.ColumnHeader = this;
		}

		public ListViewComparer SortComparer
		{
			get { return this.mSortComparer; }
			// Only the field changes here; the new comparer's ColumnHeader is not set.
			set { mSortComparer = value; }
		}

        public HorizontalAlignment ContentAlign
        {
            get { return this.mContentAlign;}
            set { this.mContentAlign = value;}
        }
	}
}

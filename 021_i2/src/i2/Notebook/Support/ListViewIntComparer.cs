using System;
using System.Collections.Generic;
using System.Globalization;
using System.Windows.Forms;

namespace i2.Notebook.Support
{
	/// <summary>
	/// This class is an implementation of the 'IComparer' interface.  It calculates the
	/// comparitive value of two strings that have been parsed into int's.
	/// </summary>
	public sealed class ListViewIntComparer : ListViewComparer
	{
		public override int Compare(object x, object y, SortOrder order)
		{
			// Convert the values to strings.
			string itemXText = ((ListViewItem) x).SubItems[ColumnHeader.Index].Text;
			string itemYText = ((ListViewItem) y).SubItems[ColumnHeader.Index].Text;

			// Calculate the sort multiplier.
			int order_multiplier = (order == SortOrder.Descending) ? -1 : 1;

			// Convert to integers.
			int intItemXText = int.MinValue;
			int intItemYText = int.MinValue;
			
			// Empty cells always sort after filled ones in either direction, because these early
			// returns skip the order multiplier.
			if (!string.IsNullOrEmpty(itemXText) && string.IsNullOrEmpty(itemYText))
			{
				return -1;
			}

			if (string.IsNullOrEmpty(itemXText) && !string.IsNullOrEmpty(itemYText))
			{
				return 1;
			}

			// Both cells must parse, or the pair is compared as text. AllowDecimalPoint lets
			// "1.00" parse as 1, but "1.5" fails and falls back to text; AllowThousands lets
			// "1,000" parse as 1000 under a culture using comma separators.
			if (int.TryParse(itemXText, NumberStyles.AllowLeadingSign | NumberStyles.AllowDecimalPoint | NumberStyles.AllowThousands, CultureInfo.CurrentCulture, out intItemXText) &&
				int.TryParse(itemYText, NumberStyles.AllowLeadingSign | NumberStyles.AllowDecimalPoint | NumberStyles.AllowThousands, CultureInfo.CurrentCulture, out intItemYText))
			{
				// Two empty cells reach here, fail to parse, and are compared as text.
				return order_multiplier * intItemXText.CompareTo(intItemYText);
			}
			else
			{
				// Return the default string comparison result.
                return order_multiplier * TextComparer.Compare(itemXText, itemYText);
			}
		}
	}

	/// <summary>
	/// This class is an implementation of the 'IComparer' interface.  It calculates the
	/// comparitive value of two strings that have been parsed into DateTime's.
	/// </summary>
	public sealed class ListViewDateComparer : ListViewComparer
	{
		public override int Compare(object x, object y, SortOrder order)
		{
			// Convert the values to strings.
			string itemXText = ((ListViewItem) x).SubItems[ColumnHeader.Index].Text;
			string itemYText = ((ListViewItem) y).SubItems[ColumnHeader.Index].Text;

			// Calculate the sort multiplier.
			int order_multiplier = (order == SortOrder.Descending) ? -1 : 1;

			// Convert to DateTime.
			DateTime dateItemXText = DateTime.MinValue;
			DateTime dateItemYText = DateTime.MinValue;
			
			if (!string.IsNullOrEmpty(itemXText) && string.IsNullOrEmpty(itemYText))
			{
				return -1;
			}

			if (string.IsNullOrEmpty(itemXText) && !string.IsNullOrEmpty(itemYText))
			{
				return 1;
			}

			// Parsing uses the current culture, so the same date text can sort differently on
			// machines with other regional settings.
			if (DateTime.TryParse(itemXText, out dateItemXText) &&
				DateTime.TryParse(itemYText, out dateItemYText))
			{
				return order_multiplier * dateItemXText.CompareTo(dateItemYText);
			}
			else
			{
				// Return the default string comparison result.
                return order_multiplier * TextComparer.Compare(itemXText, itemYText);
			}
		}
	}

	/// <summary>
	/// This class is an implementation of the 'IComparer' interface.  It calculates the
	/// comparitive value of two strings that have been parsed into Boolean's.
	/// </summary>
	public sealed class ListViewBoolComparer : ListViewComparer
	{
		public override int Compare(object x, object y, SortOrder order)
		{
			// Convert the values to strings.
			string itemXText = ((ListViewItem) x).SubItems[ColumnHeader.Index].Text;
			string itemYText = ((ListViewItem) y).SubItems[ColumnHeader.Index].Text;

			// Calculate the sort multiplier.
			int order_multiplier = (order == SortOrder.Descending) ? -1 : 1;

			// Convert to Boolean.
			bool boolItemXText = false;
			bool boolItemYText = false;
			
			if (!string.IsNullOrEmpty(itemXText) && string.IsNullOrEmpty(itemYText))
			{
				return -1;
			}

			if (string.IsNullOrEmpty(itemXText) && !string.IsNullOrEmpty(itemYText))
			{
				return 1;
			}

			// Accepts "true"/"false" in any letter case; ascending puts false before true.
			if (bool.TryParse(itemXText, out boolItemXText) &&
				bool.TryParse(itemYText, out boolItemYText))
			{
				return order_multiplier * boolItemXText.CompareTo(boolItemYText);
			}
			else
			{
				// Return the default string comparison result.
                return order_multiplier * TextComparer.Compare(itemXText, itemYText);
			}
		}
	}

	/// <summary>
	/// This class is an implementation of the 'IComparer' interface.  It calculates the
	/// comparitive value of two strings.
	/// </summary>
	public sealed class ListViewStringComparer : ListViewComparer
	{
        public override int Compare(object x, object y, SortOrder order)
        {
            // Convert the values to strings.
            string itemXText = ((ListViewItem)x).SubItems[ColumnHeader.Index].Text;
            string itemYText = ((ListViewItem)y).SubItems[ColumnHeader.Index].Text;

            // Calculate the sort multiplier.
            int order_multiplier = (order == SortOrder.Descending) ? -1 : 1;

            // Same rule as the typed comparers: empty text sorts last whatever the direction.
            if (!string.IsNullOrEmpty(itemXText) && string.IsNullOrEmpty(itemYText))
            {
                return -1;
            }

            if (string.IsNullOrEmpty(itemXText) && !string.IsNullOrEmpty(itemYText))
            {
                return 1;
            }

            // Return the default string comparison result.
            return order_multiplier * TextComparer.Compare(itemXText, itemYText);
        }
	}
}

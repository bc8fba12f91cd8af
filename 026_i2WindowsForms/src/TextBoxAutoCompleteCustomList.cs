using System;
using System.Runtime.InteropServices.ComTypes;
using System.Runtime.InteropServices;

namespace i2.Windows.Forms
{
	/// <summary>
	/// IEnumString implementation, which enumerates strings 
	/// from collections of strings, such as arrays.
	/// </summary>
	internal sealed class TextBoxAutoCompleteCustomList : IEnumString
	{
		private string[] m_items;
		private int      m_currentPosition;


		/// <summary>Class constructor.</summary>
		public TextBoxAutoCompleteCustomList() : this(null)
		{
		}
		/// <summary>
		/// Items may be null, for example from the parameterless constructor. Next, Skip and Clone
		/// then throw a NullReferenceException.
		/// </summary>
		public TextBoxAutoCompleteCustomList(string[] items) 
		{
			m_items = items;
		}

		#region IEnumString Members

		// IEnumString interface enables client to get string values,
		// which can be used by clients for AutoComplete feature.
		// Each returned string will be interpreted by client as a valid
		// value for autocomplete.

		void IEnumString.Clone(out IEnumString items)
		{
			// Clones the IEnumString object. Since we are able to just create a copy
			// of the collection manually - we do it. Besides it may seem redundant, 
			// we copy m_currentPosition too.

			TextBoxAutoCompleteCustomList clone = new TextBoxAutoCompleteCustomList((string[]) m_items.Clone());
			// The clone gets its own copy of the array and continues from the same position as
			// this instance.
			clone.m_currentPosition = m_currentPosition;
			items = clone;
		}

		int IEnumString.Next(int length, string [] items, IntPtr actualLength)
		{
			// Gets the next few items in the collection of strings.

			int i = 0;
			while (i < length && m_currentPosition < m_items.Length)
			{
				items[i] = m_items[m_currentPosition];
				i++;
				m_currentPosition++;
			}

			// The number of strings actually filled is written through the pointer the caller
			// supplies.
			if (actualLength != IntPtr.Zero)
				Marshal.WriteInt32(actualLength, i);

			// Returns 0 only when the full request was filled. For example, with 3 strings left
			// and 5 requested, it writes 3 and returns 1.
			if (i == length)
				return 0; // success, return status code 0
			else
				return 1; // false, return status code 1
		}

		void IEnumString.Reset()
		{
			// Resets position, so that IEnumString client can start from
			// the beginning.
			m_currentPosition = 0;
		}

		int IEnumString.Skip(int length)
		{
			// Let us try to skip first the number of strings, specified by length
			m_currentPosition = m_currentPosition + length;
			// The position advances even past the end. A later Next then fills nothing until
			// Reset.
			if (m_currentPosition < m_items.Length)
			{
				return 0; // success, return status code 0
			}
			else
			{
				// return code 1 - false
				return 1;
			}
		}


		#endregion
	}
}

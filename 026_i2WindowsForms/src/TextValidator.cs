using System;
using System.Globalization;

namespace i2.Windows.Forms
{
	/// <summary>
	/// The checks behind TextBoxValidator. Without the separator the validation string is a set of
	/// characters; with it, a list of strings split at the separator.
	/// </summary>
	internal class TextValidator
	{
		/// <summary>
		/// Characters a Windows path may not hold, besides control characters.
		/// </summary>
		private static readonly char[] s_invalidPathChars = "\"<>|*?".ToCharArray();

		private bool m_useCaseSensitive;
		private bool m_useSeparator;
		private char m_separator;

		public TextValidator(bool useCaseSensitiveValidation, bool useValidationSeparator, char validationSeparator)
		{
			m_useCaseSensitive = useCaseSensitiveValidation;
			m_useSeparator = useValidationSeparator;
			m_separator = validationSeparator;
		}

		public bool UseCaseSensitiveValidation
		{
			get { return m_useCaseSensitive; }
			set { m_useCaseSensitive = value; }
		}

		public bool UseValidationSeparator
		{
			get { return m_useSeparator; }
			set { m_useSeparator = value; }
		}

		public char ValidationSeparator
		{
			get { return m_separator; }
			set { m_separator = value; }
		}

		/// <summary>
		/// Valid when every character of the text is in the validation string, or, with the
		/// separator, when the text is one of the listed strings. "12" passes "0123456789".
		/// </summary>
		public bool ValidateAgainstValid(string text, string validationString)
		{
			if (m_useSeparator)
			{
				foreach (string item in validationString.Split(m_separator))
				{
					if (string.Compare(text, item, !m_useCaseSensitive, CultureInfo.CurrentCulture) == 0)
						return true;
				}
				return false;
			}

			foreach (char c in text)
			{
				if (!Contains(validationString, c))
					return false;
			}
			return true;
		}

		/// <summary>
		/// Valid when no character of the validation string is in the text, or, with the
		/// separator, when none of the listed strings is. "a*b" fails "*".
		/// </summary>
		public bool ValidateAgainstInvalid(string text, string validationString)
		{
			if (m_useSeparator)
			{
				foreach (string item in validationString.Split(m_separator))
				{
					if (item.Length > 0 && text.IndexOf(item, m_useCaseSensitive ?
						StringComparison.CurrentCulture : StringComparison.CurrentCultureIgnoreCase) >= 0)
						return false;
				}
				return true;
			}

			foreach (char c in text)
			{
				if (Contains(validationString, c))
					return false;
			}
			return true;
		}

		/// <summary>
		/// Valid when the text reads as a number in the current culture with the given styles.
		/// </summary>
		public bool ValidateAsNumber(string text, NumberStyles numberStyle)
		{
			double number;
			return double.TryParse(text, numberStyle, CultureInfo.CurrentCulture, out number);
		}

		/// <summary>
		/// Valid when the text reads as a date, a time or both in the current culture.
		/// </summary>
		public bool ValidateAsDateTime(string text)
		{
			DateTime dateTime;
			return DateTime.TryParse(text, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, out dateTime);
		}

		/// <summary>
		/// Valid when the text holds no character a path may not hold, so names joined by the
		/// separator pass too. An empty text names no file and is valid.
		/// </summary>
		public bool ValidateAsFileName(string text)
		{
			foreach (char c in text)
			{
				if (c < ' ' || Array.IndexOf(s_invalidPathChars, c) >= 0)
					return false;
			}
			return true;
		}

		/// <summary>
		/// Keeps only the characters that are in the validation string.
		/// </summary>
		public string RemoveInvalidCharactersUsingValidMode(string text, string validationString)
		{
			return Filter(text, validationString, true);
		}

		/// <summary>
		/// Drops the characters that are in the validation string.
		/// </summary>
		public string RemoveInvalidCharactersUsingInvalidMode(string text, string validationString)
		{
			return Filter(text, validationString, false);
		}

		private string Filter(string text, string validationString, bool keepListed)
		{
			System.Text.StringBuilder result = new System.Text.StringBuilder(text.Length);
			foreach (char c in text)
			{
				if (Contains(validationString, c) == keepListed)
					result.Append(c);
			}
			return result.ToString();
		}

		private bool Contains(string characters, char c)
		{
			if (m_useCaseSensitive)
				return characters.IndexOf(c) >= 0;
			return characters.IndexOf(c.ToString(), StringComparison.CurrentCultureIgnoreCase) >= 0;
		}
	}
}

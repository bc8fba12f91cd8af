/*
 * Static string helpers for searching, enum parsing and showing text in WinForms controls.
 * ContainsMatch uses the private SplitIntoWords iterator to test a pattern against each
 * whitespace-separated word. The non-display helpers swap tabs and newlines for visible marks or
 * spaces and back, and the two measuring helpers let TextRenderer shorten a copy of the text to a
 * pixel width.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

namespace i2.Notebook.Support
{
    [CLSCompliant(false)]
    public static class TextHelpers
    {
        /// <summary>
        /// A match is any word, in any test string, that starts with the pattern, ignoring case:
        /// "sm" matches "John Smith" through "Smith". A pattern containing a space can also match
        /// anywhere in the whole string, so "n sm" matches it too.
        /// </summary>
        public static bool ContainsMatch(string pattern, params string[] testStrings)
        {
            // A null or empty pattern matches everything, even with no test strings.
            if (string.IsNullOrEmpty(pattern))
            {
                return true;
            }

            bool multipleWords = pattern.Contains(" ");

            foreach (string testString in testStrings)
            {
                foreach (string word in SplitIntoWords(testString))
                {
                    if (word.StartsWith(pattern, StringComparison.CurrentCultureIgnoreCase))
                    {
                        return true;
                    }

                    // This check sits inside the word loop, so a test string with no words (empty
                    // or all whitespace) is never tested as a whole.
                    if (multipleWords && testString.ToLower().Contains(pattern.ToLower()))
                    {
                        return true;
                    }
                }
            }

            return false;
        }

        /// <summary>
        /// A lazy iterator: nothing is split until the caller enumerates, and ContainsMatch stops
        /// pulling words at the first match.
        /// </summary>
        private static IEnumerable<string> SplitIntoWords(string item)
        {
            StringBuilder word = new StringBuilder();
            bool wasNonWhitespace = false;

            foreach (Char letter in item)
            {
                // isNonWhitespace holds true for a non-whitespace character. A word starts on the
                // step from whitespace to non-whitespace, and only those characters are appended,
                // so "  ab cd" yields "ab" and "cd".
                bool isNonWhitespace = !char.IsWhiteSpace(letter);
                if (!wasNonWhitespace && isNonWhitespace)
                {
                    if (word.Length > 0)
                    {
                        yield return word.ToString();
                    }

                    word = new StringBuilder();
                }
                wasNonWhitespace = isNonWhitespace;
                if (wasNonWhitespace)
                    word.Append(letter);
            }

            if (word.Length > 0)
            {
                yield return word.ToString();
            }
        }

        /// <summary>
        /// Generic template for all like-minded enum parse calls
        /// </summary>
        public static T ParseEnumString<T>(string stringValue)
        {
            // Any failure is caught and gives default(T): a null string, a name not in T, or T not
            // an enum. For an enum that is the zero value, which may not be a defined member.
            T ret;
            ret = default(T);
            try
            {
                // This overload matches names case-sensitively and also accepts numeric strings.
                ret = (T)Enum.Parse(typeof(T), stringValue);
            }
            catch
            {
                // Set the result to an illegal value if there is
                // Some problem with enumeration parsing
                ret = default(T);
            }
            return ret;
        }

        /// <summary>
        /// In WinForms text a single &amp; marks a mnemonic, and &amp;&amp; shows a literal
        /// ampersand; SingleDoubleAmpersands reverses this.
        /// </summary>
        public static string DoubleSingleAmpersands(string text)
        {
            return text.Replace("&", "&&");
        }

        public static string SingleDoubleAmpersands(string text)
        {
            return text.Replace("&&", "&");
        }

        /// <summary>
        /// Pairs with RevertNonDisplayCharacters. The round trip gives back the original only if
        /// the text had no » or ¶ of its own, and only \n is mapped, so \r is left as it is.
        /// </summary>
        public static string ConvertNonDisplayCharacters(string value)
        {
            if (!string.IsNullOrEmpty(value))
            {
                StringBuilder value2 = new StringBuilder(value);
                value2.Replace('\t', '»');
                value2.Replace('\n', '¶');
                return value2.ToString();
            }

            return value;
        }

        public static string CleanNonDisplayCharacters(string value)
        {
            if (!string.IsNullOrEmpty(value))
            {
                StringBuilder value2 = new StringBuilder(value);
                value2.Replace('\t', ' ');
                value2.Replace('\n', ' ');
                return value2.ToString();
            }

            return value;
        }

        public static string RevertNonDisplayCharacters(string value)
        {
            if (!string.IsNullOrEmpty(value))
            {
                StringBuilder value2 = new StringBuilder(value);
                value2.Replace('»', '\t');
                value2.Replace('¶', '\n');
                return value2.ToString();
            }

            return value;
        }

        /// <summary>
        /// "\r\n" is replaced before "\r" and "\n", so one Windows line break yields one
        /// replacement, not two. The final Trim strips whitespace at both ends, including any
        /// replacement text that is whitespace.
        /// </summary>
        public static string CleanText(string value, string ReplacementCharLineFeed, string ReplacementCharTab)
        {
            if (!string.IsNullOrEmpty(value))
            {
                StringBuilder value2 = new StringBuilder(value);
                value2.Replace("\r\n", ReplacementCharLineFeed);
                value2.Replace("\r", ReplacementCharLineFeed);
                value2.Replace("\n", ReplacementCharLineFeed);
                value2.Replace("\t", ReplacementCharTab);
                return value2.ToString().Trim();
            }

            return value;
        }

        public static string PathEllipse(string filePath, int width, Font font)
        {
            // With ModifyString, TextRenderer writes the shortened text into the string it is
            // given. A fresh copy is measured so the caller's string stays unchanged, and that
            // copy is returned.
            string sourcePath = new string(filePath.ToCharArray());

            Size proposedSize = new System.Drawing.Size(width, 0);

            TextRenderer.MeasureText(
                sourcePath,
                font,
                proposedSize,
                TextFormatFlags.ModifyString | TextFormatFlags.PathEllipsis
            );

            return sourcePath;
        }

        public static bool IsTextEllipsed(string text, int width, Font font, TextFormatFlags formatFlags)
        {
            if (!string.IsNullOrEmpty(text))
            {
                string sourcePath = new string(text.ToCharArray());

                Size proposedSize = new System.Drawing.Size(width, 0);

                TextRenderer.MeasureText(
                    sourcePath,
                    font,
                    proposedSize,
                    formatFlags | TextFormatFlags.ModifyString
                );

                // The copy differs only if TextRenderer shortened it to fit the width. Whether
                // that can happen depends on the ellipsis options in the flags passed in.
                return !text.Equals(sourcePath);
            }

            return false;
        }
    }
}

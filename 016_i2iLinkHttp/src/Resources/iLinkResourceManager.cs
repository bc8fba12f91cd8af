using System.Resources;
using System.Text.RegularExpressions;

namespace i2.iLink.Http.Resources
{
    class iLinkResourceManager
    {
        #region Private
        /// <summary>
        /// The base name must match the embedded resource name. Otherwise lookups throw
        /// MissingManifestResourceException.
        /// </summary>
        private static readonly ResourceManager sStringResources =
          new ResourceManager(
            "i2.iLink.Http.Resources.Strings",
            typeof(iLinkResourceManager).Assembly
          );
        #endregion

        #region public

        public static string GetString(string name)
        {
            // The null array takes the args == null branch, so a "{0}" in the string becomes
            // "<null>".
            return GetString(name, (object[])null);
        }
        
        public static string GetString(string name, params object[] args)
        {
            // Whilst this function currently makes calls to String.Format, that's unlikely
            // to remain the same internally. String.Format is only expected to support the
            // length of variables that we currently use in the strings, and we need this
            // function to remain robust.

            string retVal = null;

            // A missing key returns null, and GetString then returns null as well.
            string rawString = sStringResources.GetString(name);

            if (rawString != null)
            {
                string[] stringArgs;
                if (args == null)
                {
                    stringArgs = new string[] { "<null>" };
                }
                else
                {
                    stringArgs = new string[args.Length];
                    for (int jj = 0; jj < args.Length; ++jj)
                    {
                        // A literal backslash-n inside an argument is doubled so the newline regex
                        // skips it, and it is restored at the end. For example, arg "a\nb" becomes
                        // "a\\nb" and is output as "a\nb" again, while "\n" in the resource text
                        // becomes a line break.
                        stringArgs[jj] = (args[jj] == null ? "<null>" : args[jj].ToString().Replace("\\n", "\\\\n"));
                    }
                };

                try
                {
                    retVal = string.Format(rawString, stringArgs);
                }
                catch (System.FormatException)
                {
                    // No caller should ever trigger problems here. Unit test this function, and
                    // then make sure the problems are fixed, not ignored.
                    retVal = rawString;
                    // The fallback substitutes "{0}", "{1}" and so on by plain text replacement,
                    // using the same argument texts as String.Format.
                    for (int jj = 0; jj < stringArgs.Length; ++jj)
                    {
                        retVal = retVal.Replace("{" + jj + "}", stringArgs[jj]);
                    };
                };

                // Replace carriage break characters with newlines (we need to do this last as the other args may contain
                // unwanted carriage break characters).
                retVal = sReplaceNewLines.Replace(retVal, "\n");
                // Turns the doubled sequences back into a single literal backslash-n.
                retVal = retVal.Replace("\\\\n", "\\n");
            };
            return retVal;
        }//GetString
        
        #endregion

        /// <summary>
        /// Matches a backslash followed by n that is not itself preceded by a backslash.
        /// </summary>
        private static readonly Regex sReplaceNewLines = new Regex(@"(?<!\\)\\n", RegexOptions.Compiled);
    }
}

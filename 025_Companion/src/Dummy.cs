namespace Companion
{
    class Dummy
    {
        /// <summary>
        /// Each const value is copied into referencing code when that code compiles, so callers
        /// must be rebuilt to see a change.
        /// </summary>
        public const string VERSION = "2";
        public const string FILEVERSION = "8.0.1.80";
        public const string BUILD_COMMENT = "Companion dll for use by MSI";
        public const string PRODUCT = "Fabrikam Online iLink 7";
        public const string TRADEMARK = "The Analyst's Notebook is a federally registered trademark of Fabrikam Limited.";
        public const string COPYRIGHT = "Copyright © 2007 Fabrikam Limited. All rights reserved.";
        public const string TITLE = "A Fabrikam Online iLink Component.";
        public const string COMPANY = "Fabrikam Limited";
    }
}

namespace Companion {
    class Dummy {
        /// <summary>
        /// Being const, these values are copied into any assembly that references them, so changes
        /// need those callers rebuilt.
        /// </summary>
        public const string VERSION = "7.0.7.0";
        public const string FILEVERSION = "7.0.7.0";
        public const string BUILD_COMMENT = "Contoso MSI Companion DLL with modified version resources";
        public const string PRODUCT = "Contoso Ltd MSICompanion";
        /// <summary>
        /// Holds a single space, not an empty string.
        /// </summary>
        public const string TRADEMARK = " ";
        public const string COPYRIGHT = "© 1991-2007 Contoso Ltd. All Rights Reserved";
        public const string TITLE = "Contoso MSICompanion";
        public const string COMPANY = "Contoso Ltd";
    }
}

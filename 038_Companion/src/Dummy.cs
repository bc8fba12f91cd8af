/*
 * Holds compile-time string constants for version, product, company and legal text, with no
 * behaviour or state.
 */
using System;

namespace Companion
{
    class Dummy
    {
        /// <summary>
        /// VERSION and FILEVERSION are separate constants that now hold the same value, so changing
        /// one leaves the other as it was.
        /// </summary>
        public const String VERSION = "8.0.1.80";
        public const String FILEVERSION = "8.0.1.80";
        public const String BUILD_COMMENT = "Companion dll for use by MSI";
        public const String PRODUCT = "Fabrikam Online iLink 7";
        public const String TRADEMARK = "The Analyst's Notebook is a federally registered trademark of Fabrikam Limited.";
        public const String COPYRIGHT = "Copyright © 2007 Fabrikam Limited. All rights reserved.";
        public const String TITLE = "A Fabrikam Online iLink Component.";
        public const String COMPANY = "Fabrikam Limited";
    }
}

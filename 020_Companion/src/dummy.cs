using System;

namespace Companion
{
    class Dummy
    {
        /// <summary>
        /// Both version constants currently hold the same value, so update them together.
        /// </summary>
        public const String VERSION = "3.0.2.39";
        public const String FILEVERSION = "3.0.2.39";
        public const String BUILD_COMMENT = "i2 MSI Companion DLL for i2 TextChart 3";
        public const String PRODUCT = "i2 TextChart 3";
        public const String TRADEMARK = " ";
        public const String COPYRIGHT = "© 2004-2007 i2 Limited. All Rights Reserved";
        public const String TITLE = "i2 MSI Companion";
        public const String COMPANY = "i2 Limited";
    }
}

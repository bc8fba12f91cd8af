namespace Companion
{
	internal class Dummy
	{
		public const string VERSION = "2.1";
		/// <summary>
		/// A four-part dotted number, kept apart from the shorter two-part version above.
		/// </summary>
		public const string FILEVERSION = "8.0.1.80";
		public const string BUILD_COMMENT = "Companion dll for use by MSI";
		public const string PRODUCT = "i2 Online iLink 7";
		public const string TRADEMARK = "The Analyst's Notebook is a federally registered trademark of i2 Limited.";
		public const string COPYRIGHT = "Copyright © 2007 i2 Limited. All rights reserved.";
		public const string TITLE = "An i2 Online iLink Component.";
		public const string COMPANY = "i2 Limited";
	}
}

/*
 * Groups compile-time string constants that describe the component; because they are const, their
 * values are copied into referencing code at build time.
 */
namespace Companion 
{
	/// <summary>
	/// Common description strings, for use in installer
	/// </summary>
	internal class Dummy 
	{
		public const string VERSION = "1.2";
		/// <summary>
		/// Kept separate from VERSION and written as four dot-separated numbers.
		/// </summary>
		public const string FILEVERSION = "8.0.1.80";
		public const string BUILD_COMMENT = "Companion dll for use by MSI";
		public const string PRODUCT = "Zephyr Online iLink 7";
		public const string TRADEMARK = "The Analyst's Notebook is a federally registered trademark of Zephyr Limited.";
		public const string COPYRIGHT = "Copyright © 2007 Zephyr Limited. All rights reserved.";
		public const string TITLE = "An Zephyr Online iLink Component.";
		public const string COMPANY = "Zephyr Limited";		
	}
}

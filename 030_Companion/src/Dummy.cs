namespace Companion
{
	/// <summary>
	/// A Dummy class to force manual insertion of the Assignment version into the Manifest
	/// </summary>
	class Dummy
	{
		/// <summary>
		/// Const values are compiled into every assembly that reads them, so changing one requires
		/// rebuilding those assemblies too.
		/// </summary>
		public const string VERSION = "11";
		public const string FILEVERSION = "8.0.1.80";
		public const string BUILD_COMMENT = "Companion dll for use by MSI";
		public const string PRODUCT = "Contoso Online iLink 7";
		public const string TRADEMARK = "The Analyst's Notebook is a federally registered trademark of Contoso Software Co.";
		public const string COPYRIGHT = "Copyright © 2007 Contoso Software Co. All rights reserved.";
		public const string TITLE = "An Contoso Online iLink Component.";
		public const string COMPANY = "Contoso Software Co.";
	}
}

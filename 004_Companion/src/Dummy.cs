namespace Companion
{
	internal class Dummy
	{
		/// <summary>
		/// Consts are inlined into callers at compile time, so any code using them must be rebuilt
		/// after edits.
		/// </summary>
		public const string VERSION = "3.0.2.33";
		public const string FILEVERSION = "3.0.2.33";
		public const string BUILD_COMMENT = "i2 MSI Companion DLL for i2 TextChart 3";
		public const string PRODUCT = "i2 TextChart 3";
		public const string TRADEMARK = " ";	
		public const string COPYRIGHT = "© 2004-2007 i2 Limited. All Rights Reserved";
		public const string TITLE = "i2 MSI Companion";
		public const string COMPANY = "i2 Limited";
	}
}

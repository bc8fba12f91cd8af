namespace Companion
{
  /// <summary>
  /// A dummy class to allow version number, copyright etc to be set in the .dll as seen
  /// in the Windows File Explorer
  /// </summary>
  internal class Dummy
  {
    /// <summary>
    /// Const values are copied into each use at compile time, so changes here apply only after
    /// rebuilding.
    /// </summary>
    public const string VERSION = "1.3";
    /// <summary>
    /// This is separate from VERSION, and the two values need not match.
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

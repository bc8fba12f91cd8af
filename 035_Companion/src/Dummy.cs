/*
 * Holds fixed version, product, company and legal-notice strings; the class has no state or
 * methods.
 */
namespace Companion
{
	class Dummy
	{
	    /// <summary>
	    /// Declared const, so each value is fixed at compile time and cannot change at run time.
	    /// </summary>
	    public const string VERSION = "1";
	    public const string FILEVERSION = "8.0.1.80";
	    public const string BUILD_COMMENT = "Companion dll for use by MSI";
	    public const string PRODUCT = "Fabrikam Online iLink 7";
	    public const string TRADEMARK = "The Analyst's Notebook is a federally registered trademark of Fabrikam Corp.";
	    public const string COPYRIGHT = "Copyright © 2007 Fabrikam Corp. All rights reserved.";
	    public const string TITLE = "A Fabrikam Online iLink Component.";
	    public const string COMPANY = "Fabrikam Corp";

	}
}

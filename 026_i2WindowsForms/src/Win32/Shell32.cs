/*
 * Holds five COM class identifiers, each assigned once in the static constructor before any
 * property is first read and exposed only through a read-only property.
 */
using System;

namespace i2.Windows.Forms.Win32
{
	/// <summary>
	/// Defines P/Invoke signatures for win32 imports from the shell32
	/// component of windows. No additional suppression is required to
	/// call the methods in this class.
	/// </summary>
	internal sealed class Shell32
	{
		/// <summary>
		/// Private so that the class cannot be instantiated; only its static members are used.
		/// </summary>
		private Shell32() {}

		private static Guid m_autoCompleteClsid;
		private static Guid m_autoCompleteListHistoryClsid;
		private static Guid m_autoCompleteListShellClsid;
		private static Guid m_autoCompleteListMruClsid;
		private static Guid m_autoCompleteListCompoundClsid;

		public static Guid AutoCompleteClsid
		{
			get { return m_autoCompleteClsid; }
		}

		public static Guid AutoCompleteListHistoryClsid
		{
			get { return m_autoCompleteListHistoryClsid; }
		}

		public static Guid AutoCompleteListShellClsid
		{
			get { return m_autoCompleteListShellClsid; }
		}

		public static Guid AutoCompleteListMruClsid
		{
			get { return m_autoCompleteListMruClsid; }
		}

		public static Guid AutoCompleteListCompoundClsid
		{
			get { return m_autoCompleteListCompoundClsid; }
		}

		/// <summary>
		/// Builds every identifier from a fixed string when the type is first used.
		/// </summary>
		static Shell32()
		{
			//
			// From Shlobj.h
			//
			m_autoCompleteClsid             = new Guid("00BB2763-6A77-11D0-A535-00C04FD7D062");
			m_autoCompleteListHistoryClsid  = new Guid("00BB2764-6A77-11D0-A535-00C04FD7D062");
			m_autoCompleteListShellClsid    = new Guid("03C036F1-A186-11D0-824A-00AA005B4383");
			m_autoCompleteListMruClsid      = new Guid("6756A641-DE71-11D0-831B-00AA005B4383");
			m_autoCompleteListCompoundClsid = new Guid("00BB2765-6A77-11D0-A535-00C04FD7D062");
		}
	}
}

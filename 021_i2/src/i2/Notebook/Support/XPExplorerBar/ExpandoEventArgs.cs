#region Using directives

using System.Windows.Forms.Design;

#endregion Using directives

namespace i2.Notebook.Support.XPExplorerBar
{
	#region ExpandoEventArgs Class

	/// <summary>
	/// Specifies EventArgs that are provided on expando events.
	/// </summary>
	public class ExpandoEventArgs : System.EventArgs
	{
		private Expando expando;

		/// <summary>
		/// Initializes a new instance of the ExpandoEventArgs class.
		/// </summary>
		public ExpandoEventArgs()
		{
			// Expando is null here, so handlers must check before use.
			expando = null;
		}


		/// <summary>
		/// Initializes a new instance of the ExpandoEventArgs class with a specified expando.
		/// </summary>
		/// <param name="expando">The expando on which the event happened</param>
		public ExpandoEventArgs(Expando expando)
		{
			this.expando = expando;
		}


		/// <summary>
		/// The expando on which the event happened.
		/// </summary>
		public Expando Expando
		{
			get
			{
				return expando;
			}
		}


		/// <summary>
		/// Determines whether the expando is collapsed.
		/// </summary>
		public bool Collapsed
		{
			get
			{
				// Only valid when an expando was supplied. The parameterless constructor leaves it
				// null, and this getter then throws NullReferenceException.
				return expando.Collapsed;
			}
		}
	}

	#endregion ExpandoEventArgs Class
}

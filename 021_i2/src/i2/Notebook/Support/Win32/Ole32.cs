/*
 * Sealed holder class whose private constructor blocks instances outside it.
 */
namespace i2.Notebook.Support.Win32
{
	internal sealed class Ole32
	{
		#region Constructors

		private Ole32()
		{}
	}
		#endregion
}

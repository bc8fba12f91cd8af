namespace i2.Notebook.Support.Properties
{
	/// <summary>
	/// The assembly's resources; the strings are in NotebookSupportStrings.
	/// </summary>
	internal static class Resources
	{
	}
}

using System;

namespace i2.Windows.Forms
{
	/// <summary>
	/// Autocomplete options of a TextBox. Default asks for the standard behaviour (append the
	/// completion); None turns autocomplete off.
	/// </summary>
	[Flags]
	public enum TextBoxAutoCompleteFlags
	{
		None = 0,
		AutoSuggest = 0x01,
		AutoAppend = 0x02,
		Search = 0x04,
		FilterPrefixes = 0x08,
		UseTab = 0x10,
		UpDownKeyDropsList = 0x20,
		RightToLeft = 0x40,
		Default = 0x1000,

		DefaultBehavior = Default
	}

	/// <summary>
	/// Which places a ShellNamespace autocomplete list takes its names from.
	/// </summary>
	[Flags]
	public enum TextBoxAutoCompleteListFlags
	{
		Default = 0,
		CurrentDirectory = 0x01,
		MyComputer = 0x02,
		Desktop = 0x04,
		Favorites = 0x08,
		FileSystemOnly = 0x10,
		FileSystemDirectories = 0x20
	}

	/// <summary>
	/// The lists an autocomplete takes its completions from. FileSystem and MacroBehavior name the
	/// shell namespace (file system) list.
	/// </summary>
	[Flags]
	public enum TextBoxAutoCompleteListTypes
	{
		None = 0,
		Custom = 0x01,
		History = 0x02,
		MostRecentlyUsed = 0x04,
		ShellNamespace = 0x08,

		FileSystem = ShellNamespace,
		MacroBehavior = ShellNamespace
	}
}

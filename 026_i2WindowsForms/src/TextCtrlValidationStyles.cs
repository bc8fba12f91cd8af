using System;

namespace i2.Windows.Forms
{
	/// <summary>
	/// How invalid text is shown: in the validation colour, with a border in that colour, or both.
	/// The names after ChangeBorder are the other names the plug-in pages use for the same styles.
	/// </summary>
	[Flags]
	public enum TextCtrlValidationStyles
	{
		None = 0,
		ChangeForeColor = 1,
		ChangeBorder = 2,

		EmptyString = None,
		ForeAndBackColour = ChangeForeColor,
		vsbDefault = ChangeForeColor,
		Valid = ChangeForeColor,
		File = ChangeForeColor,
		ErrorProviderIcon = ChangeBorder,
		ErrorProviderToolTip = ChangeBorder,
		TextCtrlValidationStylePopup_OnLoseFocus = ChangeBorder,
		vsbRangeStrict = ChangeBorder,
		SimpleAsterisk = ChangeBorder,
		SimpleExclamation = ChangeBorder
	}
}

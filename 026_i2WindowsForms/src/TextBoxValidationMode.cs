namespace i2.Windows.Forms
{
	/// <summary>
	/// How TextBoxValidator checks the text. The names after ValidateAsFileName are the other names
	/// the plug-in pages use for the same checks.
	/// </summary>
	public enum TextBoxValidationMode
	{
		None,
		ValidateAgainstValid,
		ValidateAgainstInvalid,
		ValidateAsNumber,
		ValidateAsDateTime,
		ValidateAsFileName,

		Close = None,
		Numeric = ValidateAsNumber,
		IsNumeric = ValidateAsNumber,
		FloatingPointNumber = ValidateAsNumber,
		tbvNumberRange = ValidateAsNumber,
		Validate_Restore_Last_Valid = ValidateAgainstInvalid,
		ZeroOrMore = ValidateAsFileName
	}
}

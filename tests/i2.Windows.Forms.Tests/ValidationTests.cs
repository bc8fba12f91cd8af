/*
 * Tests the i2 text box validator: which texts each mode accepts, how invalid input is shown, and
 * the mode that never revalidates. It also covers removal of invalid characters and how the
 * auto-complete settings map onto the WinForms properties. Most tests set the Validator properties
 * and then the text, since a text change is what runs validation. The display test shows a real
 * form and uses Pump and TopEdgePixel to check what reached the screen.
 */
using System.Drawing;
using System.Windows.Forms;
using Xunit;
using I2 = i2.Windows.Forms;

namespace i2.Windows.Forms.Tests
{
	public class ValidationTests
	{
		/// <summary>
		/// Runs the message loop ten times about 10 ms apart, so pending paint and change messages
		/// are handled before the control is read; ControlTests uses it too.
		/// </summary>
		internal static void Pump()
		{
			for (int i = 0; i < 10; i++)
			{
				Application.DoEvents();
				System.Threading.Thread.Sleep(10);
			}
		}

		/// <summary>
		/// Screenshots the control's area and returns the middle pixel of its top row, where the
		/// border is drawn. The control must be on screen and uncovered.
		/// </summary>
		private static Color TopEdgePixel(Control control)
		{
			using (Bitmap shot = new Bitmap(control.Width, control.Height))
			{
				using (Graphics g = Graphics.FromImage(shot))
					g.CopyFromScreen(control.PointToScreen(Point.Empty), Point.Empty, shot.Size);
				return shot.GetPixel(control.ClientSize.Width / 2, 0);
			}
		}

		[Fact]
		public void TextBoxMarksInvalidInputInColourAndBorderAndReportsValid()
		{
			using (System.Windows.Forms.Form form = new System.Windows.Forms.Form())
			{
				I2.TextBox box = new I2.TextBox();
				box.Validator.ValidationMode = I2.TextBoxValidationMode.Numeric;
				box.Validator.ValidationStyle = I2.TextCtrlValidationStyles.ForeAndBackColour | I2.TextCtrlValidationStyles.ErrorProviderIcon;
				box.Validator.ValidationColor = Color.Red;
				// Captured before any invalid text, so the test can check that the original colour
				// comes back.
				Color textColor = box.ForeColor;
				form.Controls.Add(box);
				form.Show();

				box.Text = "12a";
				Pump();
				Assert.False(box.Validator.Valid);
				Assert.Equal(Color.Red, box.ForeColor);
				// Both styles are checked: the text turns red, and the top border pixel on screen
				// matches red exactly.
				Assert.Equal(Color.Red.ToArgb(), TopEdgePixel(box).ToArgb());

				box.Text = "12";
				Pump();
				Assert.True(box.Validator.Valid);
				Assert.Equal(textColor, box.ForeColor);
				Assert.NotEqual(Color.Red.ToArgb(), TopEdgePixel(box).ToArgb());
			}
		}

		/// <summary>
		/// Examples: with "abc" and no separator, every character must be in the set, so "CAB"
		/// passes only case-insensitively. With ";" as separator, "yes;no" lists whole texts, so
		/// "no" passes and "yesno" fails. Against the invalid list "bad;worse", "a BAD word" fails
		/// without case sensitivity.
		/// </summary>
		[Theory]
		[InlineData(I2.TextBoxValidationMode.ValidateAgainstValid, "0123456789", false, true, "123", true)]
		[InlineData(I2.TextBoxValidationMode.ValidateAgainstValid, "0123456789", false, true, "12a", false)]
		[InlineData(I2.TextBoxValidationMode.ValidateAgainstValid, "abc", false, false, "CAB", true)]
		[InlineData(I2.TextBoxValidationMode.ValidateAgainstValid, "abc", false, true, "CAB", false)]
		[InlineData(I2.TextBoxValidationMode.ValidateAgainstValid, "yes;no", true, true, "no", true)]
		[InlineData(I2.TextBoxValidationMode.ValidateAgainstValid, "yes;no", true, true, "yesno", false)]
		[InlineData(I2.TextBoxValidationMode.Validate_Restore_Last_Valid, "*", false, true, "w*rd", false)]
		[InlineData(I2.TextBoxValidationMode.ValidateAgainstInvalid, "*", false, true, "word", true)]
		[InlineData(I2.TextBoxValidationMode.ValidateAgainstInvalid, "bad;worse", true, false, "a BAD word", false)]
		[InlineData(I2.TextBoxValidationMode.IsNumeric, "", false, true, "-15", true)]
		[InlineData(I2.TextBoxValidationMode.FloatingPointNumber, "", false, true, "15x", false)]
		[InlineData(I2.TextBoxValidationMode.ValidateAsDateTime, "", false, true, "2020-01-31", true)]
		[InlineData(I2.TextBoxValidationMode.ValidateAsDateTime, "", false, true, "the 31st", false)]
		[InlineData(I2.TextBoxValidationMode.ZeroOrMore, "", true, true, "a.xsl; b.xsl", true)]
		[InlineData(I2.TextBoxValidationMode.ZeroOrMore, "", true, true, "a|b.xml", false)]
		public void ValidatorChecksTextAsItsModeSays(I2.TextBoxValidationMode mode, string validationString,
			bool useSeparator, bool caseSensitive, string text, bool expected)
		{
			using (I2.TextBox box = new I2.TextBox())
			{
				box.Validator.ValidationString = validationString;
				box.Validator.UseValidationSeparator = useSeparator;
				box.Validator.UseCaseSensitiveValidation = caseSensitive;
				// The mode is set last among the settings and the text after it, so validation
				// runs with every option in place.
				box.Validator.ValidationMode = mode;
				box.Text = text;
				Assert.Equal(expected, box.Validator.Valid);
			}
		}

		[Fact]
		public void ModeNoneKeepsTheResultItIsGiven()
		{
			using (I2.TextBox box = new I2.TextBox())
			{
				box.Validator.ValidationMode = I2.TextBoxValidationMode.Numeric;
				box.Text = "x";
				// In Close mode a text change does not revalidate. Valid stays false after "1",
				// then keeps the true it was given after "y".
				box.Validator.ValidationMode = I2.TextBoxValidationMode.Close;
				box.Text = "1";
				Assert.False(box.Validator.Valid);
				box.Validator.Valid = true;
				box.Text = "y";
				Assert.True(box.Validator.Valid);
			}
		}

		[Fact]
		public void RemoveInvalidCharactersKeepsOnlyValidOnes()
		{
			using (I2.TextBox box = new I2.TextBox())
			{
				// No ValidationString is set, so the default applies; with it, "a1b2" loses its
				// letters and keeps its digits.
				box.Validator.ValidationMode = I2.TextBoxValidationMode.ValidateAgainstValid;
				box.Text = "a1b2";
				Assert.True(box.RemoveInvalidCharacters());
				Assert.Equal("12", box.Text);
				Assert.True(box.Validator.Valid);
				// The second call finds nothing to remove and returns false.
				Assert.False(box.RemoveInvalidCharacters());
			}
		}

		/// <summary>
		/// Examples: DefaultBehavior with MacroBehavior gives Append over the file system, while
		/// list type None switches auto-complete off even with AutoSuggest.
		/// </summary>
		[Theory]
		[InlineData(I2.TextBoxAutoCompleteFlags.DefaultBehavior, I2.TextBoxAutoCompleteListTypes.MacroBehavior, AutoCompleteMode.Append, AutoCompleteSource.FileSystem)]
		[InlineData(I2.TextBoxAutoCompleteFlags.AutoSuggest | I2.TextBoxAutoCompleteFlags.AutoAppend, I2.TextBoxAutoCompleteListTypes.Custom, AutoCompleteMode.SuggestAppend, AutoCompleteSource.CustomSource)]
		[InlineData(I2.TextBoxAutoCompleteFlags.AutoSuggest, I2.TextBoxAutoCompleteListTypes.None, AutoCompleteMode.None, AutoCompleteSource.None)]
		public void AutoCompleteSettingsChooseModeAndList(I2.TextBoxAutoCompleteFlags options,
			I2.TextBoxAutoCompleteListTypes lists, AutoCompleteMode mode, AutoCompleteSource source)
		{
			using (I2.TextBox box = new I2.TextBox())
			{
				// The custom list is set first, so it is in place when the list type picks the
				// custom source.
				box.AutoCompleteCustomList = new string[] { "alpha", "beta" };
				box.AutoCompleteListType = lists;
				box.AutoCompleteOptions = options;
				// The cast reads the WinForms TextBox properties that the i2 settings are mapped
				// onto.
				Assert.Equal(mode, ((System.Windows.Forms.TextBox)box).AutoCompleteMode);
				Assert.Equal(source, ((System.Windows.Forms.TextBox)box).AutoCompleteSource);
				if (source == AutoCompleteSource.CustomSource)
					Assert.Equal(2, box.AutoCompleteCustomSource.Count);
			}
		}
	}
}

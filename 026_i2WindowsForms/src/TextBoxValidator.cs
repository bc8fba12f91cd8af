using System;
using System.Drawing;
using System.Globalization;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.CompilerServices;

namespace i2.Windows.Forms
{
	/// <summary>
	/// An instance of the TextBoxValidator class.
	/// </summary>
	[Serializable()]
	[TypeConverter(typeof (TextBoxValidatorConverter))]
	[Description("Validation options for this control.")]
	public class TextBoxValidator : TextCtrlValidator
	{
		private EventHandler m_validationStringChanged;
		private EventHandler m_validationSeparatorChanged;
		private EventHandler m_validationModeChanged;
		private EventHandler m_validationNumberStyleChanged;
		private EventHandler m_useValidationSeparatorChanged;
		private EventHandler m_useCaseSensitiveValidationChanged;

		/// <summary>
		/// This instance keeps its own copies of case sensitivity, separator use and the separator,
		/// and the setters below push changes into it. The validation string, number style and mode
		/// are instead passed on every call from OnValidating.
		/// </summary>
		readonly TextValidator m_validator;

		#region Members, Backer-Fields and Constants

		private bool m_useCaseSensitive = true;

		// Default modes for validation.
		TextBoxValidationMode m_validationMode;
		private string m_validationString = "0123456789";
		/// <summary>
		/// NumberStyles.Any accepts whitespace, a sign, parentheses, a decimal point, thousands
		/// separators, an exponent and a currency symbol.
		/// </summary>
		private NumberStyles m_validationNumberStyle = NumberStyles.Any;
		private char m_validationSeparator = ';';
		bool m_useValidationSeparator;

		#endregion // Members, Backer-Fields and Constants

		#region Constructors

		/// <summary>
		/// Initializes a new instance of the TextBoxValidator class.
		/// </summary>
		/// <param name="control">The control that will be validate.</param>
		public TextBoxValidator(Control control)
			: base(control)
		{
			// Field initializers run before this body, so the validator starts case-sensitive,
			// without separator use, and with ';'.
			m_validator = new TextValidator(m_useCaseSensitive,
				m_useValidationSeparator, m_validationSeparator);
		}

		/// <summary>
		/// Initializes a new instance of the TextBoxValidator class.
		/// </summary>
		/// <param name="control">The control for validation.</param>
		/// <param name="validationColor">The color of the control during an invalid state.</param>
		/// <param name="validTextColor">The color of the text when not in an invalid state.</param>
		/// <param name="validationStyle">The style of feedback that will be provided for invalid data.</param>
		/// <param name="validationMode">The type of behaviour that validation is based upon.</param>
		public TextBoxValidator(Control control, Color validationColor,
			Color validTextColor, TextCtrlValidationStyles validationStyle,
			TextBoxValidationMode validationMode)
			: base(control, validationColor, validTextColor,
			validationStyle)
		{
			// Built from the field defaults, just like the other constructor. Only the mode comes
			// from the arguments.
			m_validator = new TextValidator(m_useCaseSensitive,
				m_useValidationSeparator, m_validationSeparator);

			m_validationMode = validationMode;
		}

		#endregion // Constructors

		/// <summary>
		/// Raises the Validating event.
		/// </summary>
		/// <param name="e">Information about the event.</param>
		protected override void OnValidating(ValidatingEventArgs e)
		{
			// A direct cast, so a control that is not a TextBox throws InvalidCastException before
			// any check runs.
			TextBox textBox = (TextBox) e.Control;

			// The mode is read on every call, so a change takes effect at the next validation
			// without rebuilding anything.
			switch (m_validationMode)
			{
				case TextBoxValidationMode.ValidateAgainstInvalid:
					e.Valid = m_validator.ValidateAgainstInvalid(textBox.Text,
						m_validationString);
					break;
				case TextBoxValidationMode.ValidateAgainstValid:
					e.Valid = m_validator.ValidateAgainstValid(textBox.Text,
						m_validationString);
					break;
				case TextBoxValidationMode.ValidateAsNumber:
					e.Valid = m_validator.ValidateAsNumber(textBox.Text,
						m_validationNumberStyle);
					break;
				case TextBoxValidationMode.ValidateAsDateTime:
					e.Valid = m_validator.ValidateAsDateTime(textBox.Text);
					break;
				case TextBoxValidationMode.ValidateAsFileName:
					e.Valid = m_validator.ValidateAsFileName(textBox.Text);
					break;
				// None, and any value not listed here, leaves e.Valid as Validate passed it in,
				// which is the previous result.
				case TextBoxValidationMode.None:
					break;
			}

			// Subscribers run after the built-in check, so they see its result in e.Valid and can
			// still override it.
			base.OnValidating(e);
		}

		#region Properties

		/// <summary>
		/// Gets or sets a value that determines the characters to validate against.
		/// </summary>
		[Category("Validation")]
		[Description("Determines the characters to validate against.")]
		[DefaultValue("0123456789")]
		public string ValidationString
		{
			get { return m_validationString; }
			set
			{
				// Handle nulls.
				if (value == null)
					value = string.Empty;

				// Null has already been mapped to empty here, so null and "" count as the same
				// value and the getter never returns null.
				if (m_validationString != value)
				{
					m_validationString = value;

					if (m_validationStringChanged != null)
						m_validationStringChanged(this, new EventArgs());
				}
			}
		}

		[Description("Occurs whenever the validation string is changed.")]
		[Category("Validation")]
		internal event EventHandler ValidationStringChanged
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { m_validationStringChanged += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { m_validationStringChanged -= value; }
		}

		/// <summary>
		/// Gets or sets a value that determines how strings are grouped for validation.
		/// </summary>
		[Description("Determines how characters are grouped for validation.")]
		[Category("Validation")]
		[DefaultValue(';')]
		public char ValidationSeparator
		{
			get { return m_validationSeparator; }
			set
			{
				if (m_validationSeparator != value)
				{
					m_validationSeparator = value;
					// Pushed into the shared validator, because it keeps its own copy and would
					// otherwise still split on the old character.
					m_validator.ValidationSeparator = m_validationSeparator;

					if (m_validationSeparatorChanged != null)
						m_validationSeparatorChanged(this, new EventArgs());
				}
			}
		}

		[Description("Occurs whenever the validation separator is changed.")]
		[Category("Validation")]
		internal event EventHandler ValidationSeparatorChanged
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { m_validationSeparatorChanged += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { m_validationSeparatorChanged -= value; }
		}

		/// <summary>
		/// Gets or sets a value that determines how number validation is performed.
		/// </summary>
		[Category("Validation")]
		[Description("Determines how number validation is performed within an i2.Windows.Forms.TextBox control.")]
		[DefaultValue(NumberStyles.Any)]
		public NumberStyles ValidationNumberStyle
		{
			get { return m_validationNumberStyle; }
			set
			{
				if (m_validationNumberStyle != value)
				{
					m_validationNumberStyle = value;

					if (m_validationNumberStyleChanged != null)
						m_validationNumberStyleChanged(this, new EventArgs());
				}
			}
		}

		[Description("Occurs whenever the validation number style is changed.")]
		[Category("Validation")]
		internal event EventHandler ValidationNumberStyleChanged
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { m_validationNumberStyleChanged += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { m_validationNumberStyleChanged -= value; }
		}

		/// <summary>
		/// Gets or sets a boolean value that determines whether the validation separator is used.
		/// </summary>
		[Category("Validation")]
		[Description("Determines whether the validation separator is used.")]
		[DefaultValue(false)]
		public bool UseValidationSeparator
		{
			get { return m_useValidationSeparator; }
			set
			{
				if (m_useValidationSeparator != value)
				{
					m_useValidationSeparator = value;
					// Kept in step with the shared validator for the same reason as the separator.
					m_validator.UseValidationSeparator = m_useValidationSeparator;

					if (m_useValidationSeparatorChanged != null)
						m_useValidationSeparatorChanged(this, new EventArgs());
				}
			}
		}

		[Description("Occurs whenever the UseValidationSeparator property is changed.")]
		[Category("Validation")]
		internal event EventHandler UseValidationSeparatorChanged
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { m_useValidationSeparatorChanged += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { m_useValidationSeparatorChanged -= value; }
		}

		/// <summary>
		/// Gets or sets a boolean value that determines whether validation is case sensitive.
		/// </summary>
		[Category("Validation")]
		[Description("Determines whether validation is case sensitive.")]
		[DefaultValue(true)]
		public bool UseCaseSensitiveValidation
		{
			get { return m_useCaseSensitive; }
			set
			{
				if (m_useCaseSensitive != value)
				{
					m_useCaseSensitive = value;
					// The shared validator also needs this flag, because it compares characters
					// with its own setting.
					m_validator.UseCaseSensitiveValidation = m_useCaseSensitive;

					if (m_useCaseSensitiveValidationChanged != null)
						m_useCaseSensitiveValidationChanged(this, new EventArgs());
				}
			}
		}

		[Category("Validation")]
		[Description("Occurs whenever the UseCaseSensitiveValidation property is changed.")]
		internal event EventHandler UseCaseSensitiveValidationChanged
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { m_useCaseSensitiveValidationChanged += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { m_useCaseSensitiveValidationChanged -= value; }
		}

		/// <summary>
		/// Gets or sets a value that determines how validation is performed.
		/// </summary>
		[Category("Validation")]
		[Description("Determines how validation is performed within an i2.Windows.Forms.TextBox control.")]
		[DefaultValue(TextBoxValidationMode.None)]
		public TextBoxValidationMode ValidationMode
		{
			get { return m_validationMode; }
			set
			{
				if (m_validationMode != value)
				{
					m_validationMode = value;

					if (m_validationModeChanged != null)
						m_validationModeChanged(this, new EventArgs());
				}
			}
		}

		[Browsable(false)]
		[Description("Occurs whenever the ValidationMode property is changed.")]
		[Category("Validation")]
		internal event EventHandler ValidationModeChanged
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { m_validationModeChanged += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { m_validationModeChanged -= value; }
		}

		/// <summary>
		/// Gets the validator used internally for validation.
		/// </summary>
		internal TextValidator TextValidator
		{
			// Returns the live instance. Settings changed on it directly do not update this
			// class's fields and raise none of its change events.
			get { return m_validator; }
		}

		#endregion // Properties
	}
}

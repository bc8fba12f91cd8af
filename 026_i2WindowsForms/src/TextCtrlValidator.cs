namespace i2.Windows.Forms
{
	using System;
	using System.ComponentModel;
	using System.Drawing;
	using System.Windows.Forms;
	using System.Runtime.CompilerServices;

	/// <summary>
	/// Summary description for TextCtrlValidator.
	/// </summary>
	[Serializable()]
	[Description("Validation options for this control.")]
	public class TextCtrlValidator : Validator
	{
		private EventHandler m_validationColorChanged;

		private EventHandler m_validationStyleChanged;

		/// <summary>
		/// These defaults match the DefaultValue attributes, and the constructor that takes only a
		/// control keeps them.
		/// </summary>
		Color m_validationColor = Color.Red;
		Color m_validTextColor = Color.Black;
		/// <summary>
		/// Used as a bit set: ValidTextColor tests the ChangeForeColor bit on its own.
		/// </summary>
		TextCtrlValidationStyles m_validationStyle;

		#region Constructors

		/// <summary>
		/// Initializes a new instance of the TextCtrlValidator class.
		/// </summary>
		/// <param name="control">The control for validation.</param>
		/// <param name="validationColor">The color of the control during an invalid state.</param>
		/// <param name="validTextColor">The color of the text when not in an invalid state.</param>
		/// <param name="validationStyle">The style of feedback that will be provided for invalid data.</param>
		public TextCtrlValidator(Control control, Color validationColor,
			Color validTextColor, TextCtrlValidationStyles validationStyle)
			: base(control)
		{
			m_validationColor = validationColor;
			m_validTextColor = validTextColor;
			m_validationStyle = validationStyle;
		}

		/// <summary>
		/// Initializes a new instance of the TextCtrlValidator class.
		/// </summary>
		/// <param name="control">The control that will be validate.</param>
		public TextCtrlValidator(Control control)
			: base(control)
		{
		}

		#endregion // Constructors


		#region Properties

		/// <summary>
		/// Gets or sets a value that determines the color of the control during an invalid state.
		/// </summary>
		[Category("Validation")]
		[Description("Determines the validation color of the control.")]
		[DefaultValue(typeof (Color), "Red")]
		public Color ValidationColor
		{
			get { return m_validationColor; }
			set
			{
				// The change event is raised only when the value really differs, so assigning the
				// same color again is silent.
				if (m_validationColor != value)
				{
					m_validationColor = value;

					if (m_validationColorChanged != null)
						m_validationColorChanged(this, new EventArgs());
				}
			}
		}

		/// <summary>
		/// Browsable(false) keeps this event out of the property grid; it is internal and is meant
		/// for code in this assembly.
		/// </summary>
		[Browsable(false)]
		[Description("Occurs whenever the validation color is changed.")]
		[Category("Validation")]
		internal event EventHandler ValidationColorChanged
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { m_validationColorChanged += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { m_validationColorChanged -= value; }
		}

		/// <summary>
		/// Gets or sets a value that determines how the control is validated.
		/// </summary>
		[Category("Validation")]
		[Description("Determines how validation is displayed within a control.")]
		[DefaultValue(TextCtrlValidationStyles.None)]
		[Editor(typeof (Design.FlaggedEnumEditor), typeof (System.Drawing.Design.UITypeEditor))]
		public TextCtrlValidationStyles ValidationStyle
		{
			get { return m_validationStyle; }
			set
			{
				// Compared as a whole value, so adding or removing any single flag counts as a
				// change and raises the event.
				if (m_validationStyle != value)
				{
					m_validationStyle = value;

					if (m_validationStyleChanged != null)
						m_validationStyleChanged(this, new EventArgs());
				}
			}
		}

		[Category("Validation")]
		[Browsable(false)]
		[Description("Occurs whenever the validation style is changed.")]
		internal event EventHandler ValidationStyleChanged
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { m_validationStyleChanged += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { m_validationStyleChanged -= value; }
		}

		/// <summary>
		/// Gets or sets a value that determines the color of the text when not in an invalid state.
		/// </summary>
		[Browsable(false)]
		[DefaultValue(typeof (Color), "Black")]
		[Category("Validation")]
		internal Color ValidTextColor
		{
			get { return m_validTextColor; }
			// While the ChangeForeColor bit is set, the new value is dropped without notice and
			// the getter keeps returning the old color.
			set
			{
				// We can change the valid text color if the validation style is not ChangeForeColor.
				if ((m_validationStyle & TextCtrlValidationStyles.ChangeForeColor) == 0)
					m_validTextColor = value;
			}
		}

		#endregion // Properties
	}
}

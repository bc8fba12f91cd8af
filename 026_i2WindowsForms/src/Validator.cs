namespace i2.Windows.Forms
{
	using System;
	using System.ComponentModel;
	using System.Windows.Forms;
	using System.Runtime.CompilerServices;

	/// <summary>
	/// Summary description for Validator.
	/// </summary>
	[Serializable()]
	public class Validator
	{
		private ValidatingEventHandler m_validating;

		private ValidatedEventHandler m_validated;

		readonly Control m_control;

		#region Constructor

		/// <summary>
		/// Initializes an instance of the Validator class.
		/// </summary>
		/// <param name="control">A control reference that will be used for validation.</param>
		public Validator(Control control)
		{
			m_control = control;
		}

		#endregion // Constructor

		#region Public Methods

		/// <summary>
		/// Perform validation.
		/// </summary>
		/// <returns>Returns true if successful, otherwise false.</returns>
		public bool Validate()
		{
			// The previous result goes in as the starting value, so handlers that never set Valid
			// keep the last outcome, which is true before the first run.
			var args = new ValidatingEventArgs(m_control, m_valid);
			OnValidating(args);
			// Stored before Validated is raised, so Validated handlers that read the Valid
			// property already see the new result.
			m_valid = args.Valid;

			var validatedArgs = new ValidatedEventArgs(m_control, args.Valid);
			OnValidated(validatedArgs);

			return args.Valid;
		}
		#endregion // Public Methods


		#region Event Handlers

		/// <summary>
		/// Occurs before validation.
		/// </summary>
		[Category("Validation")]
		[Description("Occurs before validation.")]
		[Browsable(false)]
		internal event ValidatingEventHandler Validating
		{
			// Synchronized accessors lock on this instance while the delegate field is combined or
			// removed.
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { m_validating += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove{ m_validating -= value;	 }
		}


		/// <summary>
		/// Raises the Validating event.
		/// </summary>
		/// <param name="e">Information about the event.</param>
		protected virtual void OnValidating(ValidatingEventArgs e)
		{
			// The field is null while nobody is subscribed.
			if (m_validating != null)
				m_validating(this, e);
		}

		/// <summary>
		/// Occurs after validation.
		/// </summary>
		[Description("Occurs after validation.")]
		[Category("Validation")]
		[Browsable(false)]
		internal event ValidatedEventHandler Validated
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add{ m_validated += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove{ m_validated -= value; }
		}

		/// <summary>
		/// Raises the Validated event.
		/// </summary>
		/// <param name="e">Information about the event.</param>
		protected virtual void OnValidated(ValidatedEventArgs e)
		{
			if (m_validated != null)
				m_validated(this, e);
		}

		#endregion // Event Handlers


		#region Properties

		/// <summary>
		/// Gets a boolean value that determines if the most recent validation was successful.
		/// </summary>
		[Category("Validation")]
		[Description("Determines if the most recent validation was successful.")]
		[DefaultValue(true)]
		[Browsable(false)]
		public bool Valid
		{
			get { return m_valid; }
			set { m_valid = value; }
		}

		/// <summary>
		/// Gets a Control value that determines the control for validation.
		/// </summary>
		[Category("Validation")]
		[Description("The Control for validation.")]
		[Browsable(false)]
		public Control Control
		{
			get { return m_control; }
		}

		#endregion // Properties

		/// <summary>
		/// Starts true, so a validator that has never run reports valid, matching the DefaultValue
		/// attribute.
		/// </summary>
		private bool m_valid = true;
	}

}

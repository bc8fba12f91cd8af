using System;
using System.Windows.Forms;

namespace i2.Windows.Forms
{
	/// <summary>
	/// Data of Validator.Validating: the control being validated and the result, which handlers
	/// may change.
	/// </summary>
	public class ValidatingEventArgs : EventArgs
	{
		private readonly Control m_control;
		private bool m_valid;

		public ValidatingEventArgs(Control control, bool valid)
		{
			m_control = control;
			m_valid = valid;
		}

		public Control Control
		{
			get { return m_control; }
		}

		public bool Valid
		{
			get { return m_valid; }
			set { m_valid = value; }
		}
	}

	public delegate void ValidatingEventHandler(object sender, ValidatingEventArgs e);

	/// <summary>
	/// Data of Validator.Validated: the control and the result of the validation.
	/// </summary>
	public class ValidatedEventArgs : EventArgs
	{
		private readonly Control m_control;
		private readonly bool m_valid;

		public ValidatedEventArgs(Control control, bool valid)
		{
			m_control = control;
			m_valid = valid;
		}

		public Control Control
		{
			get { return m_control; }
		}

		public bool Valid
		{
			get { return m_valid; }
		}
	}

	public delegate void ValidatedEventHandler(object sender, ValidatedEventArgs e);
}

using System;
using System.ComponentModel;
using System.Globalization;
using System.ComponentModel.Design.Serialization;
using System.Reflection;
using System.Drawing;
using System.Windows.Forms;

namespace i2.Windows.Forms
{
	/// <summary>
	/// A type converter class for making the TextBoxValidator class
	/// fit into the designer of .NET framework 2.0. This class
	/// extends the base class ExpandableObjectConverter.
	/// </summary>
	public class TextBoxValidatorConverter : ExpandableObjectConverter 
	{

		/// <summary>
		/// This is overriden to determine if a conversion (via ConvertFrom) 
		/// can be performed from a type to TextBoxValidator. This will only allow 
		/// conversions from TextBoxValidator to TextBoxValidator.
		/// </summary>
		/// <param name="context">Type descriptor info</param>
		/// <param name="sourceType">Type of object to convert from</param>
		/// <returns>
		/// True if the convert is possible - false if not.
		/// </returns>
		public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType) 
		{
			// Only same-type conversion is added here. Strings fall to the base converter, which
			// cannot parse them, so text typed into the grid is not accepted.
			if (sourceType == typeof(TextBoxValidator)) 
			{
				return true;
			}
			return base.CanConvertFrom(context, sourceType);
		}

		/// <summary>
		/// This is overriden to convert from a type to the TextBoxValidator. This will only allow
		/// conversion is from TextBoxValidator to TextBoxValidator (which is just internal assignment).
		/// </summary>
		/// <param name="context">Type descriptor info</param>
		/// <param name="culture">Culture info on the thread</param> 
		/// <param name="value">Value to convert from</param>
		/// <returns>
		/// The value of the 'value' parameter if it is a TextBoxValidator - otherwise an exception.
		/// </returns>
		public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value) 
		{
			if (value is TextBoxValidator ) 
			{
				// The same instance is returned, not a copy, so edits reach the original.
				return value;
			}
			return base.ConvertFrom(context, culture, value);
		}

		/// <summary>
		/// This is overriden to determine if the given value can be converted to a
		/// new datatype. The datatype can either be a string or an instance of TextBoxValidator.
		/// </summary>
		/// <param name="context">Type descriptor info</param>
		/// <param name="destinationType">Type of object to convert to</param>
		/// <returns>
		/// True if the convert is to a string or is TextBoxValidator - false if not.
		/// </returns>
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType) 
		{
			if (destinationType == typeof(string)) 
			{
				return true;
			}

			if (destinationType == typeof(TextBoxValidator))
			{
				return true;
			}

			// InstanceDescriptor support lets the designer write the validator into generated code
			// as a constructor call.
			if (destinationType == typeof(InstanceDescriptor)) 
			{
				return true;
			}

			return base.CanConvertTo(context, destinationType);
		}

		/// <summary>
		/// This is overriden to convert the given value to the given data type. This method will
		/// work for the TextBoxValidator to string conversion, TextBoxValidator to an InstanceDescriptor,
		/// and TextBoxValidator to any other TextBoxValidator.
		/// </summary>
		/// <param name="context">Type descriptor info</param>
		/// <param name="culture">Culture info on the thread</param> 
		/// <param name="value">Value to convert from</param>
		/// <param name="destinationType">Type to convert to</param>
		/// <returns>
		/// If the destination type is TextBoxValidator, the same instance TextBoxValidator.
		/// If the destination type is a string - the result is "Validation Settings".
		/// If the destination type is an InstanceDescriptor - the ContructorInfo is used to return the descriptor.
		/// </returns>
		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType) 
		{
			if (value is TextBoxValidator) 
			{
				TextBoxValidator tbc = (TextBoxValidator)value;
				if (destinationType == typeof(InstanceDescriptor)) 
				{
					// The parameter types must match a TextBoxValidator constructor exactly and in
					// order. If they do not, GetConstructor returns null and designer
					// serialization fails.
					ConstructorInfo cInfo = typeof(TextBoxValidator).GetConstructor(
							new Type[] {typeof(Control), 
								          typeof(Color),
								          typeof(Color),
							            typeof(TextCtrlValidationStyles),
                          typeof(TextBoxValidationMode)
														});

					// The arguments follow the same order as the parameter types. Passing false
					// for isComplete tells the serializer to also write the remaining properties
					// after construction.
					return new System.ComponentModel.Design.Serialization.InstanceDescriptor(cInfo, new object[] {
							tbc.Control, tbc.ValidationColor, 
							tbc.ValidTextColor, 
							tbc.ValidationStyle, 
							tbc.ValidationMode}, false);
				}
				else if (destinationType == typeof(string))
				{
					// This fixed text is shown beside the expandable node no matter what the
					// settings are.
					return "Validation Settings";
				}
				else if (destinationType == typeof(TextBoxValidator)) 
				{
					return value;
				}
			}
			// Other values and destinations go to the base converter. A null value converted to
			// string yields an empty string there.
			return base.ConvertTo(context, culture, value, destinationType);
		}
	}
}

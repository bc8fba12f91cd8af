#region Using directives

using System;
using System.ComponentModel;
using System.Resources;
using System.Reflection;
using System.ComponentModel.Design.Serialization;
using System.Globalization;

#endregion Using directives

namespace i2.Notebook.Support.XPExplorerBar
{
	#region ExpandoConverter Class

	/// <summary>
	/// A type converter for Expandos.
	/// </summary>
	internal class ExpandoConverter : TypeConverter
	{
		#region CanConvertTo

		///<summary>
		/// Determines whether this converter can convert the object to the specified type, using the specified context.
		///</summary>
		///<param name="context">An ITypeDescriptorContext that specifies the format context.</param>
		///<param name="destinationType">A Type that represents the type to convert the value to.</param>
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
		{
			// Supporting InstanceDescriptor lets the designer's code serializer ask this converter
			// how to emit code that recreates an Expando.
			if ( destinationType == typeof( InstanceDescriptor ) )
			{
				return true;
			}
			return base.CanConvertTo(context, destinationType);
		}

		#endregion CanConvertTo

		#region ConvertTo

		/// <summary>
		/// Converts the given value object to the specified destination type using the specified context and arguments.
		/// </summary>
		/// <param name="context">An ITypeDescriptorContext that specifies the format context.</param>
		/// <param name="culture">A CultureInfo. If null is passed, the current culture is assumed.</param>
		/// <param name="value">The Object to convert.</param>
		/// <param name="destinationType">The Type to convert the value parameter to.</param>
		/// <returns></returns>
		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
		{
			if( destinationType == typeof( InstanceDescriptor ) && value is Expando )
			{
				// Only the parameterless constructor is described, so the generated code is a
				// plain new Expando().
				ConstructorInfo constructor = typeof( Expando ).GetConstructor( new Type[]{} );
				if( constructor != null )
				{
					// No arguments, and isComplete is false, so the serializer still writes the
					// property assignments after construction.
					return new InstanceDescriptor( constructor, null, false );
				}
			}
			// Falls through when the value is not an Expando or no public parameterless
			// constructor exists.
			return base.ConvertTo( context, culture, value, destinationType );
		}

		#endregion ConvertTo
	}

	#endregion ExpandoConverter Class
}

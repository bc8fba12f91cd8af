/*
 * Lets the designer serialize a ComboBoxItem as a constructor call instead of a series of property
 * assignments.
 */
using System;
using System.Reflection;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;
using System.Windows.Forms.Design;

namespace i2.Windows.Forms.Design
{
	public class ComboBoxItemConverter : ExpandableObjectConverter
	{
		public ComboBoxItemConverter()
		{
		}

		/// <summary>
		/// Reporting InstanceDescriptor as a target is what leads the serializer to call ConvertTo
		/// below.
		/// </summary>
		public override bool CanConvertTo( ITypeDescriptorContext context, Type destinationType )
		{
			if ( destinationType == typeof( InstanceDescriptor ) )
			{
				return true;
			}
			return base.CanConvertTo( context, destinationType );
		} //CanConvertTo

    public override object ConvertTo( ITypeDescriptorContext context, CultureInfo culture, object valueToConvert, Type destinationType )
    {
      if ( destinationType == typeof(InstanceDescriptor))
      {
        ComboBoxItem item = (ComboBoxItem) valueToConvert;
        // The parameter types must match the argument array below, in order: text, image index,
        // enabled, title flag and indent level.
        ConstructorInfo ctructorInfo =  typeof(ComboBoxItem).GetConstructor( new Type[] {typeof(string), typeof(int), typeof(bool), typeof(bool), typeof(int) } );
        // Passing false for isComplete lets the serializer still emit property settings after the
        // constructor call.
        return new InstanceDescriptor( ctructorInfo, 
          new object[] {item.Text, 
                        item.ImageIndex,
                        item.Enabled,
                        item.IsTitle,
                        item.IndentLevel}, false );
      }
      return base.ConvertTo( context, culture, valueToConvert, destinationType );
    } //ConvertTo      
	} //ComboBoxItemConverter

}

// Stands in for the host's native property-bag library (COM type library i2PropertyBags): a bag of
// named values. A value written equal to its default is not kept, and reading a name that is not
// kept gives the reader's default, as with a Visual Basic property bag.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace Interop.i2PropertyBags
{
    public interface LNPropertyBag
    {
        object ReadProperty(string Name, object DefaultValue);
        void WriteProperty(string Name, object Value, object DefaultValue = null);
    }

    [ComImport, Guid("73CAC8AF-1290-46BA-A5BA-5B6C337241E8"), CoClass(typeof(CPropertyBagClass))]
    public interface CPropertyBag : LNPropertyBag
    {
    }

    [ClassInterface(ClassInterfaceType.None)]
    public class CPropertyBagClass : CPropertyBag
    {
        private readonly Dictionary<string, object> _values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

        public virtual object ReadProperty(string Name, object DefaultValue)
        {
            object value;
            return _values.TryGetValue(Name, out value) ? value : DefaultValue;
        }

        public virtual void WriteProperty(string Name, object Value, object DefaultValue = null)
        {
            if (DefaultValue != null && SameValue(Value, DefaultValue))
                _values.Remove(Name);
            else
                _values[Name] = Value;
        }

        // Numbers (and enums) compare by value whatever their type, so a Short 2 equals a Double 2.
        private static bool SameValue(object a, object b)
        {
            if (a == null) return false;
            if (IsNumber(a) && IsNumber(b)) return Convert.ToDouble(a) == Convert.ToDouble(b);
            return a.Equals(b);
        }

        private static bool IsNumber(object o)
        {
            if (o.GetType().IsEnum) return true;
            TypeCode code = Type.GetTypeCode(o.GetType());
            return code >= TypeCode.SByte && code <= TypeCode.Decimal;
        }
    }
}

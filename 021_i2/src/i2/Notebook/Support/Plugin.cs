using System;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Runtime.Serialization;
using Interop.cyriRo;
using Interop.PlginLib;

namespace i2.Notebook.Support
{
    /// <summary>
    /// The non-visual twin of UserControlPlugin: the base of every plug-in without a window. It
    /// persists the plug-in's settings like UserControlPlugin and takes what the host hands each
    /// plug-in through the scope interfaces a plug-in lists but leaves to its base. Each value goes
    /// to the plug-in's own member: the chart to its settable Chart property, else to its fields of
    /// type LNChart; the application to its fields of type LNApplication; the locale to its
    /// helpers; the options registry key to its string field named after a registry key.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    public class Plugin : IPluginSerializationProvider, Ii2PersistProperties,
        Ii2ChartScope, Ii2ApplicationScope, Ii2LocaleScope, Ii2Options
    {
        #region IPluginSerializationProvider Members

        void IPluginSerializationProvider.ReadProperties(SerializationInfo info)
        {
            this.ReadProperties(info);
        }

        /// <summary>
        /// Derived plug-ins override these to load and save their settings; by default nothing is
        /// read or written.
        /// </summary>
        protected virtual void ReadProperties(SerializationInfo info)
        {
        }

        void IPluginSerializationProvider.WriteProperties(SerializationInfo info)
        {
            this.WriteProperties(info);
        }

        protected virtual void WriteProperties(SerializationInfo info)
        {
        }

        #endregion

        #region Ii2PersistProperties Members

        void Ii2PersistProperties.GetClassID(out Guid clsid)
        {
            clsid = this.GetType().GUID;
        }

        void Ii2PersistProperties.ReadPropertiesFromStream(IStream stream)
        {
            PluginSerializationHelper.LoadStream(this, stream);
        }

        void Ii2PersistProperties.WritePropertiesToStream(IStream stream)
        {
            PluginSerializationHelper.SaveStream(this, stream);
        }

        void Ii2PersistProperties.ReadPropertiesFromPropertyBag(IPropertyBag propertyBag)
        {
            PluginSerializationHelper.LoadPropertyBag(this, propertyBag as Win32.UCOMIPropertyBag);
        }

        void Ii2PersistProperties.WritePropertiesToPropertyBag(IPropertyBag propertyBag)
        {
            PluginSerializationHelper.SavePropertyBag(this, propertyBag as Win32.UCOMIPropertyBag);
        }

        #endregion

        #region Host scope members

        void Ii2ChartScope.SetChart(object chart)
        {
            // Nothing clears the chart.
            PropertyInfo property = GetType().GetProperty("Chart", BindingFlags.Public | BindingFlags.Instance);
            if (property != null && property.CanWrite && property.PropertyType == typeof(LNChart))
                property.SetValue(this, chart, null);
            else
                SetFields(typeof(LNChart), chart);
        }

        void Ii2ApplicationScope.SetApplication(object application)
        {
            SetFields(typeof(LNApplication), application);
        }

        void Ii2LocaleScope.SetLocale(int localeId)
        {
            // The helper the support controls translate through, and the plug-in's own helpers.
            HelperWrapper.Helper.InitLibrary(localeId);
            foreach (FieldInfo field in PluginFields())
            {
                Ci2VBHelper7 helper = field.FieldType == typeof(Ci2VBHelper7) ? field.GetValue(this) as Ci2VBHelper7 : null;
                if (helper != null)
                    helper.InitLibrary(localeId);
            }
        }

        void Ii2Options.InitialiseOptions(string registryKey)
        {
            foreach (FieldInfo field in PluginFields())
            {
                if (field.FieldType == typeof(string) &&
                    (field.Name.EndsWith("RegKey", StringComparison.OrdinalIgnoreCase) ||
                     field.Name.EndsWith("RegistryKey", StringComparison.OrdinalIgnoreCase)))
                    field.SetValue(this, registryKey);
            }
        }

        void Ii2Options.OnOptionsChanged()
        {
        }

        private void SetFields(Type type, object value)
        {
            foreach (FieldInfo field in PluginFields())
            {
                if (field.FieldType == type)
                    field.SetValue(this, value);
            }
        }

        /// <summary>
        /// The instance fields the plug-in's own classes declare, below this base.
        /// </summary>
        private System.Collections.Generic.IEnumerable<FieldInfo> PluginFields()
        {
            for (Type type = GetType(); type != typeof(Plugin); type = type.BaseType)
            {
                foreach (FieldInfo field in type.GetFields(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.DeclaredOnly))
                    yield return field;
            }
        }

        #endregion
    }
}

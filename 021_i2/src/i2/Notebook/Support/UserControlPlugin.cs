/*
 * A COM-visible user control that can be saved and restored through two persistence contracts. The
 * SerializationInfo calls are forwarded to protected virtual ReadProperties and WriteProperties
 * hooks, which do nothing unless a subclass overrides them. Stream and property-bag calls pass
 * this control to PluginSerializationHelper. GetClassID reports the class identity of the runtime
 * type.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using i2.Windows.Forms;
using Interop.cyriRo;
using System.Runtime.Serialization;

namespace i2.Notebook.Support
{
    [Guid("29C44FE1-28D6-4C95-8DEF-A666763F5B70")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    public class UserControlPlugin : UserControl, IPluginSerializationProvider, Ii2PersistProperties
    {
        #region IPluginSerializationProvider Members

        void IPluginSerializationProvider.ReadProperties(SerializationInfo info)
        {
            this.ReadProperties(info);
        }

        /// <summary>
        /// Empty by default, so a control that does not override this restores no values of its
        /// own.
        /// </summary>
        protected virtual void ReadProperties(System.Runtime.Serialization.SerializationInfo info)
        {
        }

        void IPluginSerializationProvider.WriteProperties(SerializationInfo info)
        {
            this.WriteProperties(info);
        }

        protected virtual void WriteProperties(System.Runtime.Serialization.SerializationInfo info)
        {
        }

        #endregion

        #region Ii2PersistProperties Members

        void Ii2PersistProperties.GetClassID(out Guid clsid)
        {
            // GetType uses the runtime type, so a derived control reports its own GUID instead of
            // the one declared on this class.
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
            // The as cast yields null when the bag does not also implement Win32.UCOMIPropertyBag,
            // and the helper then receives null.
            PluginSerializationHelper.LoadPropertyBag(this, propertyBag as Win32.UCOMIPropertyBag);
        }

        void Ii2PersistProperties.WritePropertiesToPropertyBag(IPropertyBag propertyBag)
        {
            PluginSerializationHelper.SavePropertyBag(this, propertyBag as Win32.UCOMIPropertyBag);
        }

        #endregion

    }
}

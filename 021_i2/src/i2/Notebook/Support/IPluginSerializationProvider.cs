/*
 * Lets a plugin read and write its own properties through a SerializationInfo.
 */
using System.Runtime.Serialization;

namespace i2.Notebook.Support
{
    public interface IPluginSerializationProvider
    {
        void ReadProperties(SerializationInfo info);
        void WriteProperties(SerializationInfo info);
    }
}

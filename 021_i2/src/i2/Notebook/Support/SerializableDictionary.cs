/*
 * Extends Dictionary with IXmlSerializable so that XmlSerializer can read and write it as XML.
 * WriteXml emits one items element that holds an item element per entry. Each item contains key
 * and value elements, which wrap whatever XmlSerializer produces for TKey and TValue. ReadXml
 * walks the same shape back and calls Add for each pair. Both methods build fresh serializers for
 * the type arguments on every call.
 */
using System.Xml.Serialization;
using System.Xml.Schema;
using System.Collections.Generic;
using System.Xml;

namespace i2.Notebook.Support
{
    /// <summary>
    /// A dictionary that can be serialized to and from XML.
    /// </summary>
    [XmlRootAttribute("dictionary")]
    public class SerializableDictionary<TKey, TValue> : Dictionary<TKey, TValue>, IXmlSerializable
    {
        #region Constants
        private const string ItemsStr = "items";
        private const string ItemStr = "item";
        private const string KeyStr = "key";
        private const string ValueStr = "value";
        #endregion
        #region IXmlSerializable Members
        /// <summary>
        /// No schema is supplied, so XmlSerializer relies only on ReadXml and WriteXml for this
        /// type.
        /// </summary>
        public XmlSchema GetSchema() { return null; }
        public void ReadXml(System.Xml.XmlReader reader)
        {
            XmlSerializer keySerializer = new XmlSerializer(typeof(TKey));
            XmlSerializer valueSerializer = new XmlSerializer(typeof(TValue));

            // read the serialized object if we have any
            if (reader.IsEmptyElement)
            {
                // An empty wrapper element, such as a self-closing dictionary tag, carries no
                // entries, so nothing is added.
                return; //nothing to deserialize
            }

            // add elements to list
            reader.Read();
            reader.MoveToContent();
            // This is recorded before ReadStartElement, because reading the start of a
            // self-closing items element consumes it whole and leaves no end tag for the check
            // further down.
            bool itemsEmpty = reader.IsEmptyElement;
            reader.ReadStartElement(ItemsStr);
            // Each pass consumes exactly one item element. The loop stops on the closing items
            // tag, or on end of input.
            while (reader.NodeType != XmlNodeType.EndElement && reader.NodeType != XmlNodeType.None)
            {

                reader.ReadStartElement(ItemStr);

                reader.ReadStartElement(KeyStr);
                // The key serializer reads one complete element, with its own root, nested inside
                // the key wrapper.
                TKey key = (TKey)keySerializer.Deserialize(reader);
                reader.ReadEndElement();

                reader.ReadStartElement(ValueStr);
                TValue value = (TValue)valueSerializer.Deserialize(reader);
                reader.ReadEndElement();

                reader.ReadEndElement();

                // Dictionary.Add throws ArgumentException on a key already present, so a key
                // repeated in the XML stops the whole read at that entry.
                this.Add(key, value);

                // Skips whitespace and comments between items, so the loop test sees either the
                // next item or the items end tag.
                reader.MoveToContent();
            }
            if (!itemsEmpty)
            {
                reader.ReadEndElement();
            }
            // Consumes the wrapper's end tag, leaving the reader just after this dictionary.
            reader.ReadEndElement();
        }
        public void WriteXml(XmlWriter writer)
        {
            XmlSerializer keySerializer = new XmlSerializer(typeof(TKey));
            XmlSerializer valueSerializer = new XmlSerializer(typeof(TValue));

            writer.WriteStartElement(ItemsStr);
            // Entries are written in the dictionary's enumeration order, and ReadXml adds them
            // back in document order.
            foreach (TKey key in this.Keys)
            {
                writer.WriteStartElement(ItemStr);

                writer.WriteStartElement(KeyStr);
                keySerializer.Serialize(writer, key);
                writer.WriteEndElement();

                writer.WriteStartElement(ValueStr);
                TValue value = this[key];
                valueSerializer.Serialize(writer, value);
                writer.WriteEndElement();

                writer.WriteEndElement();
            }

            writer.WriteEndElement();
        }
        #endregion
    }
    
}

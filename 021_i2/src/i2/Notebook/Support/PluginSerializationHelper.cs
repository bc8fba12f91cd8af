/*
 * Moves a plugin's properties between an IPluginSerializationProvider and COM storage, either an
 * IStream or a property bag. The provider fills a SerializationInfo through WriteProperties and
 * receives one back through ReadProperties; the rest of the class converts between that form and
 * storage. Saving to a stream copies the entries into a Hashtable, binary-serializes it into a
 * MemoryStream and writes the bytes to the IStream. Loading reads the rest of the IStream,
 * deserializes a Hashtable through PropertyValueBinder and rebuilds a SerializationInfo. Property
 * bags are written entry by entry and read back using the names the provider currently writes.
 */
namespace i2.Notebook.Support
{
    internal sealed class PluginSerializationHelper
    {
        /// <summary>
        /// All members are static; the private constructor keeps the class from being instantiated.
        /// </summary>
        private PluginSerializationHelper()
        {
        }

        /// <summary>
        /// Reads from the IStream's current position to its end and passes the decoded properties
        /// to the provider.
        /// </summary>
        public static void LoadStream(IPluginSerializationProvider provider, System.Runtime.InteropServices.ComTypes.IStream stream)
        {
            ReadPropertiesFromStream(provider, StreamFromUCOMIStream(stream));
        }

        public static void SaveStream(IPluginSerializationProvider provider, System.Runtime.InteropServices.ComTypes.IStream stream)
        {
            SaveStreamToUCOMIStream(WritePropertiesToStream(provider), stream);
        }

        /// <summary>
        /// Serializes all properties just to measure the byte count, so the figure matches what
        /// SaveStream would write for the same provider state.
        /// </summary>
        public static long GetStreamLength(IPluginSerializationProvider provider)
        {
            return WritePropertiesToStream(provider).Length;
        }

        /// <summary>
        /// Uses the names the provider currently writes as the list of properties to look up. Each
        /// name is read from the bag, and if that read throws, the provider's current value is kept
        /// instead. Names in the bag that the provider does not write are never read, and the
        /// provider always receives a value for every name it wrote.
        /// </summary>
        public static void LoadPropertyBag(IPluginSerializationProvider provider, i2.Notebook.Support.Win32.UCOMIPropertyBag propertyBag)
        {
            System.Runtime.Serialization.SerializationInfo serInfo = WritePropertiesToSerializationInfo(provider);
            System.Runtime.Serialization.SerializationInfo infoNew = new System.Runtime.Serialization.SerializationInfo(provider.GetType(),
                new System.Runtime.Serialization.FormatterConverter());

            foreach (System.Runtime.Serialization.SerializationEntry entry in serInfo)
            {
                try
                {
                    object value;
                    propertyBag.Read(entry.Name, out value, null);
                    infoNew.AddValue(entry.Name, value);
                }
                catch { infoNew.AddValue(entry.Name, entry.Value); }
            }

            provider.ReadProperties(infoNew);
        }

        public static void SavePropertyBag(IPluginSerializationProvider provider, i2.Notebook.Support.Win32.UCOMIPropertyBag propertyBag)
        {
            System.Runtime.Serialization.SerializationInfo info = WritePropertiesToSerializationInfo(provider);

            foreach (System.Runtime.Serialization.SerializationEntry entry in info)
            {
                object value = entry.Value;
                // Write takes the value by reference, so each entry value is first copied into a
                // local.
                propertyBag.Write(entry.Name, ref value);
            }
        }

        /// <summary>
        /// Copies the IStream's bytes from its current position to the end into a MemoryStream that
        /// starts at position 0.
        /// </summary>
        private static System.IO.Stream StreamFromUCOMIStream(System.Runtime.InteropServices.ComTypes.IStream iStream)
        {
            int length = GetIStreamLength(iStream);

            byte[] buffer = new byte[length];
            iStream.Read(buffer, length, System.IntPtr.Zero);
            return new System.IO.MemoryStream(buffer);
        }

        /// <summary>
        /// Returns the number of bytes left after the current position, not the total size: it
        /// notes the position, seeks to the end, then seeks back. At position 10 in a 110-byte
        /// stream it returns 100 and leaves the stream at 10.
        /// </summary>
        private static int GetIStreamLength(System.Runtime.InteropServices.ComTypes.IStream iStream)
        {
            long position = Seek(iStream, 0, SeekOrigin.Current);
            long length = Seek(iStream, 0, SeekOrigin.End);
            Seek(iStream, position, SeekOrigin.Set);

            return (int)(length - position);
        }

        /// <summary>
        /// IStream.Seek reports the new position through a pointer, so an unmanaged 8-byte slot is
        /// allocated, zeroed and passed in. The finally block reads the position back and frees the
        /// slot.
        /// </summary>
        private static long Seek(System.Runtime.InteropServices.ComTypes.IStream iStream, long offset, SeekOrigin origin)
        {
            System.IntPtr ptrVoid = System.IntPtr.Zero;
            long newPos = 0;

            try
            {
                ptrVoid = System.Runtime.InteropServices.Marshal.AllocHGlobal(
                    System.Runtime.InteropServices.Marshal.SizeOf(newPos.GetType()));

                System.Runtime.InteropServices.Marshal.WriteInt64(ptrVoid, newPos);

                iStream.Seek(offset, (int)origin, ptrVoid);
            }
            catch (System.Exception) { throw; }
            finally
            {
                if (ptrVoid != System.IntPtr.Zero)
                {
                    newPos = System.Runtime.InteropServices.Marshal.ReadInt64(ptrVoid);

                    System.Runtime.InteropServices.Marshal.FreeHGlobal(ptrVoid);
                }
            }

            return newPos;
        }

        private static void ReadPropertiesFromStream(IPluginSerializationProvider provider, System.IO.Stream stream)
        {
            provider.ReadProperties(LoadInfoFromStream(provider, stream));
        }

        /// <summary>
        /// Deserializes the whole stream as one Hashtable of property name to value, with
        /// PropertyValueBinder limiting which types may appear.
        /// </summary>
        private static System.Collections.Hashtable LoadHashtableFromStream(System.IO.Stream stream)
        {
            System.Runtime.Serialization.Formatters.Binary.BinaryFormatter formatter = new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();
            formatter.Binder = new PropertyValueBinder();
            return (System.Collections.Hashtable)formatter.Deserialize(stream);
        }

        private sealed class PropertyValueBinder : System.Runtime.Serialization.SerializationBinder
        {
            /// <summary>
            /// Resolves the type without throwing and strips any array levels to reach the element
            /// type. Only primitives, enums, string, decimal, DateTime, TimeSpan, Guid, object and
            /// Hashtable are allowed, and an unresolvable name gives null and is refused too. For
            /// example, int[][] reduces to Int32 and the array type is returned, while any other
            /// class throws SerializationException.
            /// </summary>
            public override System.Type BindToType(string assemblyName, string typeName)
            {
                System.Type type = System.Type.GetType(typeName + ", " + assemblyName, false);
                System.Type element = type;
                while (element != null && element.IsArray)
                {
                    element = element.GetElementType();
                }

                if (element == null || !(element.IsPrimitive || element.IsEnum || element == typeof(string) ||
                    element == typeof(decimal) || element == typeof(System.DateTime) || element == typeof(System.TimeSpan) ||
                    element == typeof(System.Guid) || element == typeof(object) || element == typeof(System.Collections.Hashtable)))
                {
                    throw new System.Runtime.Serialization.SerializationException("Type not permitted in plugin properties: " + typeName);
                }

                return type;
            }
        }

        /// <summary>
        /// Turns each hashtable entry into a member of a SerializationInfo for the provider's type;
        /// keys are cast to string, so a non-string key throws InvalidCastException.
        /// </summary>
        private static System.Runtime.Serialization.SerializationInfo LoadInfoFromStream(IPluginSerializationProvider provider, System.IO.Stream stream)
        {
            System.Runtime.Serialization.SerializationInfo info = new System.Runtime.Serialization.SerializationInfo
                (provider.GetType(), new System.Runtime.Serialization.FormatterConverter());

            foreach (System.Collections.DictionaryEntry entry in LoadHashtableFromStream(stream))
            {
                info.AddValue((string)entry.Key, entry.Value);
            }

            return info;
        }

        /// <summary>
        /// Rewinds the source to 0 first, because SaveInfoToStream leaves its MemoryStream
        /// positioned at the end, then writes every byte at the IStream's current position.
        /// </summary>
        private static void SaveStreamToUCOMIStream(System.IO.Stream stream, System.Runtime.InteropServices.ComTypes.IStream iStream)
        {
            byte[] value = new byte[stream.Length];
            stream.Position = 0;
            stream.Read(value, 0, value.Length);
            iStream.Write(value, value.Length, System.IntPtr.Zero);
        }

        /// <summary>
        /// Builds a fresh SerializationInfo for the provider's type, filled by the provider's own
        /// WriteProperties; both the stream path and the property-bag path start here.
        /// </summary>
        private static System.Runtime.Serialization.SerializationInfo
            WritePropertiesToSerializationInfo(IPluginSerializationProvider provider)
        {
            System.Runtime.Serialization.SerializationInfo info = new System.Runtime.Serialization.SerializationInfo
                (provider.GetType(), new System.Runtime.Serialization.FormatterConverter());

            provider.WriteProperties(info);
            return info;
        }

        private static System.IO.Stream WritePropertiesToStream(IPluginSerializationProvider provider)
        {
            return SaveInfoToStream(WritePropertiesToSerializationInfo(provider));
        }

        /// <summary>
        /// The returned MemoryStream is left positioned at its end after Serialize, so callers
        /// either read Length or rewind it.
        /// </summary>
        private static System.IO.Stream SaveInfoToStream(System.Runtime.Serialization.SerializationInfo info)
        {
            System.Runtime.Serialization.Formatters.Binary.BinaryFormatter formatter = new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();
            System.IO.MemoryStream stream = new System.IO.MemoryStream();

            formatter.Serialize(stream, SaveInfoToHashtable(info));
            return stream;
        }

        /// <summary>
        /// Copies entries into a Hashtable sized to the member count; SerializationInfo names are
        /// already unique, so Add meets no duplicates.
        /// </summary>
        private static System.Collections.Hashtable SaveInfoToHashtable(System.Runtime.Serialization.SerializationInfo info)
        {
            System.Collections.Hashtable hashtable = new System.Collections.Hashtable(info.MemberCount);

            foreach (System.Runtime.Serialization.SerializationEntry entry in info)
            {
                hashtable.Add(entry.Name, entry.Value);
            }

            return hashtable;
        }

        /// <summary>
        /// Set, Current and End take the values 0, 1 and 2, which Seek casts to int for
        /// IStream.Seek, matching the COM STREAM_SEEK_SET, STREAM_SEEK_CUR and STREAM_SEEK_END
        /// origins.
        /// </summary>
        private enum SeekOrigin
        {
            Set, Current, End
        }
    }
}

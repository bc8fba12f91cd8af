/*
 * Converts arrays of strings, ints and bools to and from one '|'-separated string. It also turns
 * objects into BinaryFormatter bytes and back, and strings into ASCII bytes and back. Each Encode
 * method pairs with the Decode method below it.
 */
using System;
using System.Runtime.Serialization.Formatters.Binary;
using System.IO;
using System.Runtime.Serialization;

namespace i2.Notebook.Support
{
	public static class SerializationHelpers
	{
		#region private

		private static readonly char EncodingDelimiter = '|';

		#endregion

		public static string EncodeStringArray(string[] stringArray)
		{
			System.Text.StringBuilder builder = new System.Text.StringBuilder();
			// No delimiter goes before the first element, so {"a","b","c"} becomes "a|b|c". An
			// element containing '|' decodes as several elements. An empty array and a one-element
			// array holding "" both encode to "" and decode to an empty array.
			for (int i = 0; i < stringArray.Length;i++)
			{
				if (i > 0)
					builder.Append(EncodingDelimiter);
				builder.Append(stringArray[i]);
			}
			return builder.ToString();
		}

		public static string[] DecodeStringArray(string stringArray)
		{
			if (String.IsNullOrEmpty(stringArray))
				return new string[]{};

			return stringArray.Split(EncodingDelimiter);
		}

		public static string EncodeIntArray(int[] intArray)
		{
			System.Text.StringBuilder builder = new System.Text.StringBuilder();
			for (int i = 0; i < intArray.Length; i++)
			{
				if (i > 0)
					builder.Append(EncodingDelimiter);
				builder.Append(intArray[i]);
			}
			return builder.ToString();
		}

		public static int[] DecodeIntArray(string intArray)
		{
			if (!String.IsNullOrEmpty(intArray))
			{
				string[] intStrings = intArray.Split(EncodingDelimiter);
				int[] ints = new int[intStrings.Length];
				for (int i = 0; i < intStrings.Length; i++)
				{
				    int theInt = 0;
				    // A piece that fails to parse is left as 0, which keeps positions aligned:
				    // "1|x|3" gives {1, 0, 3}.
				    if (Int32.TryParse(intStrings[i], out theInt))
    					ints[i] = theInt;
				}
				return ints;
			}
            return new int[] { };
		}

		public static string EncodeBoolArray(bool[] boolArray)
		{
			System.Text.StringBuilder builder = new System.Text.StringBuilder();
			for (int i = 0; i < boolArray.Length; i++)
			{
				if (i > 0)
					builder.Append(EncodingDelimiter);
				// A bool appends as "True" or "False", which Boolean.TryParse accepts back.
				builder.Append(boolArray[i]);
			}
			return builder.ToString();
		}

		public static bool[] DecodeBoolArray(string boolArray)
		{
			if (!String.IsNullOrEmpty(boolArray))
			{
				string[] boolStrings = boolArray.Split(EncodingDelimiter);
				bool[] bools = new bool[boolStrings.Length];
				for (int i = 0; i < boolStrings.Length; i++)
				{
				    bool theBool = false;
				    if (Boolean.TryParse(boolStrings[i], out theBool))
    					bools[i] = theBool;
				}
				return bools;
			}
            return new bool[] { };
		}

		public static byte[] SerializeObject(object theObject)
		{
			// Any failure, such as a type not marked serializable, returns null instead of
			// throwing.
			try
			{
				MemoryStream ajaxStream = new MemoryStream();
				BinaryFormatter formatter = new BinaryFormatter();
				formatter.Serialize(ajaxStream, theObject);
				return ajaxStream.ToArray();
			}
			catch
			{                
				return null;
			}
		}

		public static T DeserializeObject<T>(byte[] theObjectData)
		{
			MemoryStream ajaxStream = new MemoryStream(theObjectData);
			BinaryFormatter formatter = new BinaryFormatter();
			try
			{
				return (T) formatter.Deserialize(ajaxStream);
			}
			catch (SerializationException)
			{
				// The first attempt failed, so the stream is rewound and read once more with a
				// GenericBinder<T>. A second failure propagates to the caller, and the finally
				// block closes the stream on every path.
				ajaxStream.Position = 0;				
				formatter.Binder = new GenericBinder<T>();
				return (T)formatter.Deserialize(ajaxStream);
			}
			finally
			{
				// No matter what, close the Stream
				ajaxStream.Close();
			}
		}

		public static string ByteArrayToString(byte[] characters)
		{
			// Characters outside ASCII become '?' when encoding, and bytes above 127 become '?'
			// when decoding.
			System.Text.ASCIIEncoding encoding = new System.Text.ASCIIEncoding();
			string constructedString = encoding.GetString(characters);
			return constructedString;
		}

		public static byte[] StringToByteArray(string arrayString)
		{
			System.Text.ASCIIEncoding encoding = new System.Text.ASCIIEncoding();
			byte[] stringBytes = encoding.GetBytes(arrayString);
			return stringBytes;
		}
	}
}

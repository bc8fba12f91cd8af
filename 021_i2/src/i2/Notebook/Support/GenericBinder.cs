using System;
using System.Reflection;
using System.Runtime.Serialization;

namespace i2.Notebook.Support
{
	/// <summary>
	/// Binds serialized type names to the types loaded now, whatever assembly version wrote them:
	/// a name is looked up in its assembly by simple name, then in the assembly of T.
	/// </summary>
	public sealed class GenericBinder<T> : SerializationBinder
	{
		public override Type BindToType(string assemblyName, string typeName)
		{
			Type type = Type.GetType(typeName + ", " + new AssemblyName(assemblyName).Name, false);
			return type ?? typeof(T).Assembly.GetType(typeName, false);
		}
	}
}

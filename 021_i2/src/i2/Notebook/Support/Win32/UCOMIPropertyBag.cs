using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace i2.Notebook.Support.Win32
{
	/// <summary>
	/// OLE's property bag with its members: the host's property bag, handed to
	/// Ii2PersistProperties as Interop.cyriRo.IPropertyBag, is read and written through it.
	/// </summary>
	[ComImport, Guid("55272A00-42CB-11CE-8135-00AA004BB851"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface UCOMIPropertyBag : Interop.cyriRo.IPropertyBag
	{
		void Read([In, MarshalAs(UnmanagedType.LPWStr)] string propName, [Out] out object value,
			[In, MarshalAs(UnmanagedType.Interface)] object errorLog);

		void Write([In, MarshalAs(UnmanagedType.LPWStr)] string propName, [In] ref object value);
	}

	/// <summary>
	/// An object that saves itself to a stream and loads itself from one. Save hands back the
	/// stream holding the object.
	/// </summary>
	public interface UCOMIPersistStream
	{
		void Load(IStream stream);

		void Save(ref IStream stream, bool clearDirty);
	}
}

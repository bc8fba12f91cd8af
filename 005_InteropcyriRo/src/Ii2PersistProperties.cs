/*
 * Declares a COM interface for loading and saving an object's properties, either through a
 * property bag or through an IStream, with matching read and write methods for each. GetClassID
 * hands back a GUID through an out parameter rather than a return value.
 */
namespace Interop.cyriRo {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    /// <summary>
    /// FHidden only hides the interface in the type library. It stays fully callable from .NET.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FHidden)]
    [Guid("29C44FAC-28D6-4C95-8DEF-A666763F5B70")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface Ii2PersistProperties {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetClassID(out System.Guid ClassID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ReadPropertiesFromPropertyBag([In, MarshalAs(UnmanagedType.Interface)] IPropertyBag PropertyBag);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ReadPropertiesFromStream([In, MarshalAs(UnmanagedType.Interface)] IStream Stream);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void WritePropertiesToPropertyBag([In, MarshalAs(UnmanagedType.Interface)] IPropertyBag PropertyBag);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void WritePropertiesToStream([In, MarshalAs(UnmanagedType.Interface)] IStream Stream);
    }
}

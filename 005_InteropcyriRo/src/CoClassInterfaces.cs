namespace Interop.cyriRo
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// The coclass interfaces tlbimp adds beside each creatable class: each carries the IID of the
    /// class's default interface and names the class that New creates, so callers can write
    /// New CStringCollection. They add no members of their own.
    /// </summary>
    [ComImport, Guid("29C44DDE-28D6-4C95-8DEF-A666763F5B70"), CoClass(typeof(CObjectCollectionClass))]
    public interface CObjectCollection : LNObjectCollection
    {
    }

    [ComImport, Guid("29C44DDF-28D6-4C95-8DEF-A666763F5B70"), CoClass(typeof(CObjectsClass))]
    public interface CObjects : LNObjectIterator
    {
    }

    [ComImport, Guid("29C44E89-28D6-4C95-8DEF-A666763F5B70"), CoClass(typeof(CStringCollectionClass))]
    public interface CStringCollection : LNStringCollection
    {
    }

    [ComImport, Guid("29C44EBA-28D6-4C95-8DEF-A666763F5B70"), CoClass(typeof(i2LinkDataClass))]
    public interface i2LinkData : _DLinkData, _DLinkDataEvents_Event
    {
    }

    /// <summary>
    /// The managed event side of _DLinkDataEvents that i2LinkDataClass implements. No caller
    /// subscribes to the control's events through it, so it declares none.
    /// </summary>
    [TypeLibType((short)0x10), ComVisible(false)]
    public interface _DLinkDataEvents_Event
    {
    }

    /// <summary>
    /// OLE's property bag (IID_IPropertyBag), passed to Ii2PersistProperties. Implementers read
    /// and write it through their own declaration of the interface, so none is called here.
    /// </summary>
    [ComImport, Guid("55272A00-42CB-11CE-8135-00AA004BB851"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IPropertyBag
    {
    }
}

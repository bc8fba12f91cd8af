namespace Interop.i2NotebookConnector
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using Interop.cyriRo;

    /// <summary>
    /// The coclass interfaces tlbimp adds beside each creatable class: each carries the IID of the
    /// class's default interface and names the class that New creates. They add no members.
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

    /// <summary>
    /// The dispatch interface of the connector control (Axi2LinkConnector): the key its options
    /// are stored under, and the LNConnector it serves.
    /// </summary>
    [ComImport, TypeLibType((short)0x1010), Guid("6B93CBE9-8028-4E90-A6CB-7BE58D2E9421"), InterfaceType((short)2)]
    public interface _Di2Connector
    {
        [DispId(1)]
        string TopLevelOptionsKey { [return: MarshalAs(UnmanagedType.BStr)] get; [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(2)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetConnectorInterface();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(-552)]
        void AboutBox();
    }

    /// <summary>
    /// The connector's event source, the interface _Di2ConnectorEvents_EventProvider connects to.
    /// No caller handles a connector event, so it declares none.
    /// </summary>
    [ComImport, TypeLibType((short)0x1000), Guid("29C44EAD-28D6-4C95-8DEF-A666763F5B70"), InterfaceType((short)2)]
    public interface _Di2ConnectorEvents
    {
    }

    [TypeLibType((short)0x10), ComVisible(false)]
    public interface _Di2ConnectorEvents_Event
    {
    }
}

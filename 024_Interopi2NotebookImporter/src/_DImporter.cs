namespace Interop.i2NotebookImporter
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Dispatch interface of the importer control (Axi2LinkImporter, class id 29C44EA0): the key
    /// its options are stored under and the importer it serves. Its IID follows the numbering of
    /// the other controls' dispatch interfaces (class id + 0x18).
    /// </summary>
    [Guid("29C44EB8-28D6-4C95-8DEF-A666763F5B70")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    [TypeLibType(((short)(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)))]
    public interface _DImporter
    {
        [DispId(1)]
        string TopLevelOptionsKey
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(2)]
        object Importer
        {
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
            [param: In()]
            [param: MarshalAs(UnmanagedType.IDispatch)]
            set;
        }

        /// <summary>
        /// -552 is the standard ActiveX dispatch id for the About box.
        /// </summary>
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AboutBox();
    }

    /// <summary>
    /// The importer control's event source, the interface the wrapper's multicaster connects to.
    /// No caller handles an importer event, so it declares none.
    /// </summary>
    [Guid("29C44EB9-28D6-4C95-8DEF-A666763F5B70")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    [TypeLibType(((short)(TypeLibTypeFlags.FDispatchable)))]
    public interface _DImporterEvents
    {
    }
}

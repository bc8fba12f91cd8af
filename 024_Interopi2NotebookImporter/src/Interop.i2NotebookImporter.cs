/*
 * Declares the managed view of a COM component's link types, link-type collection and entries,
 * menu-position check, notebook importer entry point, and a generic object collection with its
 * iterator. Every member is an InternalCall stub on a ComImport interface, so the runtime forwards
 * each call to the underlying COM object and nothing is stored or cached on the managed side. Dual
 * interfaces can be reached through their vtable or late-bound through IDispatch by DispId, so
 * each Guid and DispId must match the component's type library exactly. Iterators come from
 * LNObjectCollection.NewIterator or Duplicate, and GetCollection leads back to a collection.
 */
namespace Interop.i2NotebookImporter
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Collections;
    using Interop.cyriRo;

    /// <summary>
    /// Dual interface extending LNLinkType, flagged FHidden so type-library browsers hide it; the
    /// Guid is how the runtime asks the COM object for this interface, so changing it makes the
    /// cast fail.
    /// </summary>
    [Guid("29C44FCA-28D6-4C95-8DEF-A666763F5B70")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [ComImport()]
    [TypeLibType(((short)(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)))]
    public interface LNLinkType2 : LNLinkType
    {

        /// <summary>
        /// TypeLibFunc value 65 combines the restricted and hidden function flags, keeping this
        /// getter out of scripting and browsing views while early-bound callers can still read it.
        /// </summary>
        [DispId(0x60020000)]
        int GetpThis
        {
            [DispId(0x60020000)]
            [TypeLibFunc(((short)(65)))]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Getter and setter share one DispId; IDispatch tells them apart by invoke kind (property
        /// get versus property put), so both accessors must keep the same id.
        /// </summary>
        [DispId(0x60030000)]
        int Colour
        {
            [DispId(0x60030000)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(0x60030000)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Read-only here: with no setter declared, assigning it from managed code will not
        /// compile.
        /// </summary>
        [DispId(0x60030002)]
        int InstanceCount
        {
            [DispId(0x60030002)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Marshaled as a BSTR both ways, so the interop layer converts between managed strings and
        /// COM BSTRs on every get and set.
        /// </summary>
        [DispId(0x60030003)]
        string Name
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(0x60030003)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(0x60030003)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Passed as a raw interface pointer of type LNLinkSemanticType; a null reference crosses
        /// as a null pointer, and how the component treats that is decided on its side.
        /// </summary>
        [DispId(0x60030005)]
        LNLinkSemanticType SemanticType
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(0x60030005)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(0x60030005)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Any failing HRESULT from the component comes back as a COMException, because PreserveSig
        /// is not set.
        /// </summary>
        [DispId(0x60030007)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Delete();
    }

    /// <summary>
    /// Collection interface whose members return LNLinkType, reachable both through dual binding
    /// and through enumeration.
    /// </summary>
    [Guid("29C44E55-28D6-4C95-8DEF-A666763F5B70")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [ComImport()]
    [TypeLibType(((short)(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)))]
    public interface LNLinkTypeCollection : II2_Dispatch, IEnumerable
    {

        [DispId(0x60020000)]
        int GetpThis
        {
            [DispId(0x60020000)]
            [TypeLibFunc(((short)(65)))]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(0x60030000)]
        int Count
        {
            [DispId(0x60030000)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// DispId 0 is the standard DISPID_VALUE default member, so late-bound callers that index
        /// the object directly land here with an integer position.
        /// </summary>
        [DispId(0x00000000)]
        LNLinkType this[[In()] int Index]
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(0x00000000)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// DispId -4 is the standard DISPID_NEWENUM; the custom marshaler wraps the returned
        /// IEnumVARIANT as a managed IEnumerator, and the new modifier hides
        /// IEnumerable.GetEnumerator so foreach over this interface goes through this member.
        /// </summary>
        [DispId(-4)]
        [TypeLibFunc(((short)(1)))]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, Cus" +
            "tomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        new IEnumerator GetEnumerator();

        /// <summary>
        /// Declared as a method because C# cannot express a named property with a parameter; it
        /// takes a name as a BSTR and returns an int.
        /// </summary>
        [DispId(0x60030003)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int get_Index([In()] [MarshalAs(UnmanagedType.BStr)] string Name);

        /// <summary>
        /// Returns the LNLinkType the component hands back for the given name and integer colour.
        /// </summary>
        [DispId(0x60030004)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        LNLinkType Add([In()] [MarshalAs(UnmanagedType.BStr)] string Name, [In()] int Colour);

        [DispId(0x60030005)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        LNLinkType Find([In()] [MarshalAs(UnmanagedType.BStr)] string Name);

        /// <summary>
        /// Both positions cross as plain ints; their base and range checks live in the component,
        /// and an out-of-range value surfaces as a COMException.
        /// </summary>
        [DispId(0x60030006)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MoveItem([In()] int FromPosition, [In()] int ToPosition);
    }

    /// <summary>
    /// Single-member wrapper that exposes one LNLinkType through a read-only property.
    /// </summary>
    [Guid("29C44F2D-28D6-4C95-8DEF-A666763F5B70")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(((short)(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)))]
    [ComImport()]
    public interface LNLinkTypeEntry : II2_Dispatch
    {

        [DispId(0x60020000)]
        int GetpThis
        {
            [DispId(0x60020000)]
            [TypeLibFunc(((short)(65)))]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(0x60030000)]
        LNLinkType LinkType
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(0x60030000)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
    }

    /// <summary>
    /// IUnknown-only interface with no DispIds, so calls bind purely by vtable slot and member
    /// order must match the component's layout; FOleAutomation marks it as using
    /// automation-compatible types.
    /// </summary>
    [Guid("29C44FD8-28D6-4C95-8DEF-A666763F5B70")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport()]
    [TypeLibType(((short)(TypeLibTypeFlags.FOleAutomation)))]
    public interface LNMenuPositions
    {

        [MethodImpl(MethodImplOptions.InternalCall)]
        bool PositionAvailable([In()] MenuPosition Position);
    }

    /// <summary>
    /// No InterfaceType attribute is given, so the runtime applies its default, which is dual.
    /// </summary>
    [Guid("29C44FE8-28D6-4C95-8DEF-A666763F5B70")]
    [ComImport()]
    [TypeLibType(((short)(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)))]
    public interface LNNotebookImporter
    {

        /// <summary>
        /// Chart and Message cross as interface pointers and the three paths as BSTRs; the method
        /// returns nothing, so success is only signalled by the absence of a COMException.
        /// </summary>
        [DispId(0x60020000)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Run([In()] [MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In()] [MarshalAs(UnmanagedType.BStr)] string SpecificationFile, [In()] [MarshalAs(UnmanagedType.BStr)] string SourceFile, [In()] [MarshalAs(UnmanagedType.BStr)] string LogFile, [In()] [MarshalAs(UnmanagedType.Interface)] Ii2NotebookImporterMessage Message);
    }

    /// <summary>
    /// Hidden dual collection of arbitrary objects, combining indexed access, enumeration, lookup,
    /// iterator creation and head/tail editing.
    /// </summary>
    [Guid("29C44DDE-28D6-4C95-8DEF-A666763F5B70")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [ComImport()]
    [TypeLibType(((short)(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)))]
    public interface LNObjectCollection : II2_Dispatch, IEnumerable
    {

        [DispId(0x60020000)]
        int GetpThis
        {
            [DispId(0x60020000)]
            [TypeLibFunc(((short)(65)))]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(0x60030000)]
        int Count
        {
            [DispId(0x60030000)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// The index is typed object and marshaled as a VARIANT, so its runtime type (for example
        /// int or string) decides the variant type the component receives; the result comes back as
        /// IDispatch.
        /// </summary>
        [DispId(0x00000000)]
        object this[[In()] [MarshalAs(UnmanagedType.Struct)] object Index]
        {
            [return: MarshalAs(UnmanagedType.IDispatch)]
            [DispId(0x00000000)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(-4)]
        [TypeLibFunc(((short)(1)))]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, Cus" +
            "tomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        new IEnumerator GetEnumerator();

        /// <summary>
        /// Restricted by TypeLibFunc 1 and returning a raw IUnknown, unlike the indexer, which
        /// returns IDispatch.
        /// </summary>
        [DispId(0x60030003)]
        [TypeLibFunc(((short)(1)))]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        object get__GetAt([In()] int Index);

        [DispId(0x60030004)]
        LNObjectCollection Duplicate
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(0x60030004)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Declared as a method for the same reason as get_Index: a named getter with a parameter
        /// cannot be a C# property.
        /// </summary>
        [DispId(0x60030005)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        object get_FindByName([In()] [MarshalAs(UnmanagedType.BStr)] string Name);

        /// <summary>
        /// Each read is a new call into the component; whether it yields a fresh iterator is
        /// decided on the COM side.
        /// </summary>
        [DispId(0x60030006)]
        LNObjectIterator NewIterator
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(0x60030006)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Objects cross as IUnknown, so any COM-visible object can be passed; adding a managed
        /// object makes the runtime expose it through a COM callable wrapper.
        /// </summary>
        [DispId(0x60030007)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Add([In()] [MarshalAs(UnmanagedType.IUnknown)] object NewObject);

        [DispId(0x60030008)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddTailCollection([In()] [MarshalAs(UnmanagedType.Interface)] LNObjectCollection Collection);

        [DispId(0x60030009)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddTailCollectionNew([In()] [MarshalAs(UnmanagedType.Interface)] LNObjectCollection Collection);

        [DispId(0x6003000A)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool AddTailNew([In()] [MarshalAs(UnmanagedType.IUnknown)] object NewObject);

        /// <summary>
        /// Index is passed in and out by reference, so the caller's variable holds whatever value
        /// the component writes back after the call.
        /// </summary>
        [DispId(0x6003000B)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void FindFrom([In()] [MarshalAs(UnmanagedType.IUnknown)] object Object, [In()] [Out()] ref int Index);

        /// <summary>
        /// The bool result is returned directly from the call, not as an out parameter, because
        /// PreserveSig is off.
        /// </summary>
        [DispId(0x6003000C)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Remove([In()] [MarshalAs(UnmanagedType.IUnknown)] object Object);

        /// <summary>
        /// These three removal calls take no arguments; behaviour on an empty collection is decided
        /// by the component and any failure arrives as a COMException.
        /// </summary>
        [DispId(0x6003000D)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveAll();

        [DispId(0x6003000E)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveHead();

        [DispId(0x6003000F)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveTail();
    }

    /// <summary>
    /// Hidden dual iterator that also enumerates and indexes like the collection, and can report
    /// its source collection through GetCollection.
    /// </summary>
    [Guid("29C44DDF-28D6-4C95-8DEF-A666763F5B70")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(((short)(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)))]
    [ComImport()]
    public interface LNObjectIterator : II2_Dispatch, IEnumerable
    {

        [DispId(0x60020000)]
        int GetpThis
        {
            [DispId(0x60020000)]
            [TypeLibFunc(((short)(65)))]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(0x60030000)]
        int Count
        {
            [DispId(0x60030000)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(0x00000000)]
        object this[[In()] [MarshalAs(UnmanagedType.Struct)] object Index]
        {
            [return: MarshalAs(UnmanagedType.IDispatch)]
            [DispId(0x00000000)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(-4)]
        [TypeLibFunc(((short)(1)))]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, Cus" +
            "tomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        new IEnumerator GetEnumerator();

        [DispId(0x60030003)]
        LNObjectIterator Duplicate
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(0x60030003)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(0x60030004)]
        LNObjectCollection GetCollection
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(0x60030004)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// GetCurrent, GetNext and GetPrev are property getters, so every read, including one made
        /// by a debugger evaluating the property, is a live call into the component.
        /// </summary>
        [DispId(0x60030005)]
        object GetCurrent
        {
            [return: MarshalAs(UnmanagedType.IUnknown)]
            [DispId(0x60030005)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Reported as a plain int, not a bool, so callers compare the raw value themselves.
        /// </summary>
        [DispId(0x60030006)]
        int GetIsAtEnd
        {
            [DispId(0x60030006)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(0x60030007)]
        object GetNext
        {
            [return: MarshalAs(UnmanagedType.IUnknown)]
            [DispId(0x60030007)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(0x60030008)]
        object GetPrev
        {
            [return: MarshalAs(UnmanagedType.IUnknown)]
            [DispId(0x60030008)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// MoveToHead, MoveToTail and RemoveCurrent take no arguments and act on the iterator
        /// object itself, so their effects are visible to later reads of GetCurrent on the same
        /// instance.
        /// </summary>
        [DispId(0x60030009)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MoveToHead();

        [DispId(0x6003000A)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MoveToTail();

        [DispId(0x6003000B)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveCurrent();
    }
}

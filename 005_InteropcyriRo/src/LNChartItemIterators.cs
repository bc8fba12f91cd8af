/*
 * Declares the COM dual interfaces that walk chart items one at a time, each returning its own
 * item type from Current. The end, link, theme and connection iterators also derive from
 * IEnumerable and so work in foreach. The junction iterator offers only the AtLast and MoveNext
 * loop, and the connection iterator has no MoveFirst. The circle and label iterators declare no
 * members beyond II2_Dispatch. Each member keeps the same DispId across the iterators (AtLast
 * 0x60030001, Current 0x60030002, MoveFirst 0x60030005, MoveNext 0x60030006), and these must match
 * the server's, since dispatch calls are routed by ID.
 */
namespace Interop.cyriRo
{
    using System.Collections;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The iterators step through a set of items: MoveFirst, then Current and MoveNext until
    /// AtLast. DispId -4 (new enum) lets For Each walk them; the marshaler wraps the IEnumVARIANT
    /// as an IEnumerator.
    /// </summary>
    [ComImport, Guid("43C0B848-2D13-4573-B8AB-40FB369F8D4C"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNEndIterator : II2_Dispatch, IEnumerable
    {
        /// <summary>
        /// new hides IEnumerable.GetEnumerator, so foreach on this interface calls the COM member
        /// at DispId -4 rather than a managed one; FRestricted keeps it out of the member list that
        /// macro languages see.
        /// </summary>
        [DispId(-4), TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        [DispId(0x60030001)]
        bool AtLast { get; }
        [DispId(0x60030002)]
        LNEnd Current { get; }
        [DispId(0x60030005)]
        void MoveFirst();
        [DispId(0x60030006)]
        void MoveNext();
    }

    [ComImport, Guid("B817631A-1ACA-411E-B204-D1AB8B5C567D"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNLinkIterator : II2_Dispatch, IEnumerable
    {
        [DispId(-4), TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        [DispId(0x60030001)]
        bool AtLast { get; }
        [DispId(0x60030002)]
        LNLink Current { get; }
        [DispId(0x60030005)]
        void MoveFirst();
        [DispId(0x60030006)]
        void MoveNext();
    }

    [ComImport, Guid("49D38743-F2CE-4657-B4EA-0DEB73DCCD76"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNThemeIterator : II2_Dispatch, IEnumerable
    {
        [DispId(-4), TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        [DispId(0x60030001)]
        bool AtLast { get; }
        [DispId(0x60030002)]
        LNTheme Current { get; }
        [DispId(0x60030005)]
        void MoveFirst();
        [DispId(0x60030006)]
        void MoveNext();
    }

    [ComImport, Guid("75B62D00-0098-4A69-A4F4-44BA28C91937"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNConnectionIterator : II2_Dispatch, IEnumerable
    {
        [DispId(-4), TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        [DispId(0x60030001)]
        bool AtLast { get; }
        [DispId(0x60030002)]
        LNConnection Current { get; }
        /// <summary>
        /// There is no MoveFirst here, so unlike the end, link and theme iterators, this walk can't
        /// be restarted through this interface.
        /// </summary>
        [DispId(0x60030006)]
        void MoveNext();
    }

    /// <summary>
    /// This interface is not IEnumerable, so foreach over it does not compile; loop on AtLast,
    /// Current and MoveNext instead.
    /// </summary>
    [ComImport, Guid("FFF163D5-9D49-4108-B105-2387637B0576"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNJunctionIterator : II2_Dispatch
    {
        [DispId(0x60030001)]
        bool AtLast { get; }
        [DispId(0x60030002)]
        LNJunction Current { get; }
        [DispId(0x60030005)]
        void MoveFirst();
        [DispId(0x60030006)]
        void MoveNext();
    }

    /// <summary>
    /// Declares nothing of its own, so only II2_Dispatch members are reachable, and it can't be
    /// stepped through this interface.
    /// </summary>
    [ComImport, Guid("8C36BC12-AB0E-42B5-921C-8C7C693E53D9"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNCircleIterator : II2_Dispatch
    {
    }

    /// <summary>
    /// Like LNCircleIterator, it adds no members to II2_Dispatch.
    /// </summary>
    [ComImport, Guid("FF7EAF88-2FE6-4B6F-BDFA-08775B7FDCFE"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNLabelIterator : II2_Dispatch
    {
    }
}

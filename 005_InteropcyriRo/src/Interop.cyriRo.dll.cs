/*
 * Declares managed views of COM interfaces from one type library: an iterator that hands out box
 * objects, two style interfaces that hold display settings, and a card that holds text and date
 * fields. Every interface is ComImport with a fixed GUID. Every member is an InternalCall accessor
 * or method with no managed body, so the runtime forwards each call to the underlying COM object.
 * Values cross the boundary as primitives, DateTime, BSTR strings or further COM interfaces
 * marshaled as interface pointers. Callers reach these objects only through the interfaces below.
 */
namespace Interop.cyriRo
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Collections;

    /// <summary>
    /// Dual, non-extensible dispatch interface, so calls can go through the vtable or through
    /// IDispatch, and the dispatch side accepts only the listed members. Declaration order fixes
    /// vtable slots, so members here must not be reordered, added or removed.
    /// </summary>
    [ComImport, Guid("29c44e1c-28d6-4c95-8def-a666763f5b70"), TypeLibType(TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface LNBoxIterator : II2_Dispatch, IEnumerable
    {
        /// <summary>
        /// TypeLibFunc 0x41 combines the restricted and hidden flags, so typed-library browsers and
        /// scripting clients do not offer this getter.
        /// </summary>
        [DispId(1610743808)]
        int GetpThis { [MethodImpl(MethodImplOptions.InternalCall), DispId(1610743808), TypeLibFunc((short) 0x41)] get; }

        /// <summary>
        /// DispId -4 is the standard id for a new enumerator. The custom marshaler wraps the COM
        /// enumerator as a managed IEnumerator so foreach works. The new modifier replaces
        /// IEnumerable.GetEnumerator so callers get this marshaled version.
        /// </summary>
        [TypeLibFunc((short) 1), DispId(-4), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();

        /// <summary>
        /// Together with MoveFirst, MoveNext and Current, this gives a cursor-style way to walk the
        /// items that is separate from GetEnumerator.
        /// </summary>
        [DispId(1610809345)]
        bool AtLast { [DispId(1610809345), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Marshaled as an interface pointer, so each read yields an LNBox runtime callable wrapper
        /// rather than a copied value.
        /// </summary>
        [DispId(1610809346)]
        LNBox Current { [DispId(1610809346), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(1610809347)]
        Interop.cyriRo.ChartItemTypeMask ItemType { [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809347)] get; }

        /// <summary>
        /// Returns a separate LNBoxIterator object, marshaled as an interface pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809348)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Interop.cyriRo.LNBoxIterator Duplicate();

        [DispId(1610809349), MethodImpl(MethodImplOptions.InternalCall)]
        void MoveFirst();

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809350)]
        void MoveNext();
    }

    /// <summary>
    /// Redeclares every member it exposes, including ones that belong to the LNEntityStyle chain,
    /// because a ComImport interface lays out its vtable only from its own declarations. Member
    /// order therefore matches the server's slot order.
    /// </summary>
    [Guid("29c44e1d-28d6-4c95-8def-a666763f5b70"), TypeLibType(TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), ComImport]
    public interface LNBoxStyle : Interop.cyriRo.LNEntityStyle
    {
        [DispId(1610743808)]
        int GetpThis { [DispId(1610743808), TypeLibFunc((short) 0x41), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// A getter and setter pair shares one DispId. Ids step by two after a read-write property
        /// and by one after a read-only one. For example, ItemType at 1610809350 is followed by
        /// ShowDateTimeDescription at 1610809351. Late-bound callers use these ids, so they must
        /// match the server.
        /// </summary>
        [DispId(1610809344)]
        bool Background { [DispId(1610809344), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(1610809344), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Getting and setting both pass an LNDateTimeFormat interface pointer, so assigning shares
        /// the caller's COM object with the style instead of copying values.
        /// </summary>
        [DispId(1610809346)]
        Interop.cyriRo.LNDateTimeFormat DateTimeFormat { [DispId(1610809346), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [DispId(1610809346), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(1610809348)]
        Interop.cyriRo.LNFont Font { [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809348)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [DispId(1610809348), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(1610809350)]
        Interop.cyriRo.ChartItemTypeMask ItemType { [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809350)] get; }

        [DispId(1610809351)]
        bool ShowDateTimeDescription { [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809351)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809351)] set; }

        /// <summary>
        /// A parameterized property keyed by SubItem that reads or writes one visibility flag per
        /// sub-item. IndexerName exposes it as SubItemVisible to languages that do not use C#
        /// indexers.
        /// </summary>
        [IndexerName("SubItemVisible"), DispId(1610809353)]
        bool this[[In] Interop.cyriRo.SubItem SubItem] { [DispId(1610809353), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(1610809353), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Paired with UseSubTextWidth below; the shown code does not link the two, so each must be
        /// set on its own.
        /// </summary>
        [DispId(1610809355)]
        double SubTextWidth { [DispId(1610809355), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(1610809355), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(1610809357)]
        bool UseSubTextWidth { [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809357)] get; [param: In] [DispId(1610809357), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Type, BackColour, Filled, LineWidth and Strength carry DispIds with different high-order
        /// prefixes from the group above, so they come from a different interface level in the type
        /// library. Keep their ids unchanged when editing.
        /// </summary>
        [DispId(1610874880)]
        Interop.cyriRo.LNEntityType Type { [MethodImpl(MethodImplOptions.InternalCall), DispId(1610874880)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(1610874880)] set; }

        [DispId(1610940416)]
        int BackColour { [DispId(1610940416), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(1610940416)] set; }

        [DispId(1610940418)]
        bool Filled { [MethodImpl(MethodImplOptions.InternalCall), DispId(1610940418)] get; [param: In] [DispId(1610940418), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(1610940420)]
        int LineWidth { [DispId(1610940420), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(1610940420)] set; }

        [DispId(1610940422)]
        Interop.cyriRo.LNStrength Strength { [MethodImpl(MethodImplOptions.InternalCall), DispId(1610940422)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [DispId(1610940422), MethodImpl(MethodImplOptions.InternalCall)] set; }
    }

    /// <summary>
    /// Carries the same members with the same DispIds as the first groups of LNBoxStyle, up to
    /// UseSubTextWidth, but derives directly from II2_Dispatch. It therefore has no Type, colour,
    /// fill, line or strength properties.
    /// </summary>
    [Guid("29c44e29-28d6-4c95-8def-a666763f5b70"), TypeLibType(TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), ComImport]
    public interface LNCIStyle : II2_Dispatch
    {
        [DispId(1610743808)]
        int GetpThis { [DispId(1610743808), TypeLibFunc((short) 0x41), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Same DispId as LNBoxStyle.Background, so late-bound code that uses this id works on
        /// either interface.
        /// </summary>
        [DispId(1610809344)]
        bool Background { [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809344)] get; [param: In] [DispId(1610809344), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(1610809346)]
        Interop.cyriRo.LNDateTimeFormat DateTimeFormat { [DispId(1610809346), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809346)] set; }

        [DispId(1610809348)]
        Interop.cyriRo.LNFont Font { [DispId(1610809348), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [DispId(1610809348), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(1610809350)]
        Interop.cyriRo.ChartItemTypeMask ItemType { [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809350)] get; }

        [DispId(1610809351)]
        bool ShowDateTimeDescription { [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809351)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809351)] set; }

        [DispId(1610809353), IndexerName("SubItemVisible")]
        bool this[[In] Interop.cyriRo.SubItem SubItem] { [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809353)] get; [param: In] [DispId(1610809353), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(1610809355)]
        double SubTextWidth { [DispId(1610809355), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(1610809355), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(1610809357)]
        bool UseSubTextWidth { [DispId(1610809357), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(1610809357), MethodImpl(MethodImplOptions.InternalCall)] set; }
    }

    /// <summary>
    /// Holds a card's text, source, summary, grade indexes and date details. Every string property
    /// is marshaled as a BSTR.
    /// </summary>
    [ComImport, Guid("29c44e1e-28d6-4c95-8def-a666763f5b70"), TypeLibType(TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface LNCard : II2_Dispatch
    {
        [DispId(1610743808)]
        int GetpThis { [DispId(1610743808), TypeLibFunc((short) 0x41), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// DateSet and TimeSet are separate flags from the DateTime value. Setting DateTime here
        /// does not change them through any managed code.
        /// </summary>
        [DispId(1610809344)]
        bool DateSet { [DispId(1610809344), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809344)] set; }

        [DispId(1610809346)]
        DateTime DateTime { [DispId(1610809346), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(1610809346), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// BSTR marshaling allocates a new managed string on each get, and passes a COM-owned copy
        /// to the server on each set.
        /// </summary>
        [DispId(1610809348)]
        string DateTimeDescription { [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809348)] [return: MarshalAs(UnmanagedType.BStr)] get; [param: In, MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809348)] set; }

        /// <summary>
        /// Read-only, with no setter declared, so only the COM object produces this text.
        /// </summary>
        [DispId(1610809350)]
        string FormattedDateTime { [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809350)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// The three grade indexes are declared in the order One, Three, Two, and their DispIds
        /// follow that order. Sorting them would shift the vtable slots and call the wrong
        /// accessor.
        /// </summary>
        [DispId(1610809351)]
        int GradeOneIndex { [DispId(1610809351), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(1610809351), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(1610809353)]
        int GradeThreeIndex { [DispId(1610809353), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(1610809353), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(1610809355)]
        int GradeTwoIndex { [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809355)] get; [param: In] [DispId(1610809355), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(1610809357)]
        string SourceReference { [DispId(1610809357), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [param: In, MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809357)] set; }

        /// <summary>
        /// SourceType and SourceReference are independent BSTR properties. The interface places no
        /// constraint between them.
        /// </summary>
        [DispId(1610809359)]
        string SourceType { [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809359)] [return: MarshalAs(UnmanagedType.BStr)] get; [param: In, MarshalAs(UnmanagedType.BStr)] [DispId(1610809359), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(1610809361)]
        string Summary { [DispId(1610809361), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [param: In, MarshalAs(UnmanagedType.BStr)] [DispId(1610809361), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(1610809363)]
        string Text { [DispId(1610809363), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [param: In, MarshalAs(UnmanagedType.BStr)] [DispId(1610809363), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(1610809365)]
        bool TimeSet { [DispId(1610809365), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(1610809365), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Passes an LNTimeZone interface pointer in both directions, so the card and the caller
        /// hold the same COM object after an assignment.
        /// </summary>
        [DispId(1610809367)]
        Interop.cyriRo.LNTimeZone TimeZone { [DispId(1610809367), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809367)] set; }
    }
}

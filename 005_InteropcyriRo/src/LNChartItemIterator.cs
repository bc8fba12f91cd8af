/*
 * Declares a COM dual interface for stepping through chart items, either with explicit cursor
 * calls (MoveFirst, MoveNext, AtLast, Current) or with foreach through GetEnumerator. Calls go to
 * the native object by vtable slot or DispId, so the declared member order and the DispIds must
 * stay as they are.
 */
namespace Interop.cyriRo
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

[ComImport, Guid("29C44E25-28D6-4C95-8DEF-A666763F5B70"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
public interface LNChartItemIterator : II2_Dispatch, System.Collections.IEnumerable
{
    /// <summary>
    /// TypeLibFunc 0x41 combines FRestricted (0x1) and FHidden (0x40), which keeps this property
    /// out of scripting and object browsers.
    /// </summary>
    [DispId(1610743808)]
    int GetpThis { [MethodImpl(MethodImplOptions.InternalCall), DispId(1610743808), TypeLibFunc((short) 0x41)] get; }

    /// <summary>
    /// DispId -4 is DISPID_NEWENUM; the custom marshaler wraps the returned IEnumVARIANT as a .NET
    /// IEnumerator so foreach works.
    /// </summary>
    [DispId(-4), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short) 1)]
    [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    System.Collections.IEnumerator GetEnumerator();

    [DispId(1610809345)]
    bool AtLast { [DispId(1610809345), MethodImpl(MethodImplOptions.InternalCall)] get; }

    [DispId(1610809346)]
    LNChartItem Current { [DispId(1610809346), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

    [DispId(1610809347)]
    ChartItemTypeMask ItemType { [DispId(1610809347), MethodImpl(MethodImplOptions.InternalCall)] get; }

    /// <summary>
    /// Returns a separate iterator object, marshalled as an interface pointer.
    /// </summary>
    [DispId(1610809348), MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Interface)]
    LNChartItemIterator Duplicate();

    [DispId(1610809349), MethodImpl(MethodImplOptions.InternalCall)]
    void MoveFirst();

    [DispId(1610809350), MethodImpl(MethodImplOptions.InternalCall)]
    void MoveNext();
}
}

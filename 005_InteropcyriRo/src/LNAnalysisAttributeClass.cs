/*
 * Declares a COM-imported dual interface through which managed code reads one analysis attribute
 * from a COM object: its flags, name, description, type and enumeration values. Every member is a
 * read-only getter marked InternalCall, so the runtime forwards each call to the underlying COM
 * object and not to managed code. Members bind to COM vtable slots in declaration order, so they
 * must not be reordered or inserted between.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace Interop.cyriRo
{
    [ComImport, Guid("29C44F27-28D6-4C95-8DEF-A666763F5B70"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface LNAnalysisAttributeClass : II2_Dispatch
    {
        [DispId(1610743808)]
        int GetpThis
        {
            // Hidden and restricted, so type-library browsers and late-bound scripting callers do
            // not see it; it returns a plain int and not an object.
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610743808), TypeLibFunc(TypeLibFuncFlags.FHidden | TypeLibFuncFlags.FRestricted)]
            get;
        }
        [DispId(1610809344)]
        bool AlwaysPresent
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809344)]
            get;
        }
        /// <summary>
        /// IndexerName gives this indexer the property name that other COM clients see; in C# it is
        /// read as attr[mask] and returns a bool for the given ChartItemTypeMask.
        /// </summary>
        [IndexerName("AppliesToRepresentation")]
        [DispId(1610809345)]
        bool this[[In] ChartItemTypeMask Mask]
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809345)]
            get;
        }
        [DispId(1610809346)]
        bool CanTranslateValue
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809346)]
            get;
        }
        [DispId(1610809347)]
        ValidDateTimeFields DateTimeValid
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809347)]
            get;
        }
        [DispId(1610809348)]
        string Description
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809348)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        [DispId(1610809349)]
        AnalysisAttributeType EnumerationValue
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809349)]
            get;
        }
        [DispId(1610809350)]
        string Name
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809350)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        [DispId(1610809351)]
        AttributeType Type
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809351)]
            get;
        }
    }
}

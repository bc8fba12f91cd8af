/*
 * Declares a COM-imported collection of analysis attribute objects that managed code can count,
 * index by integer, search by name, or walk with foreach. The interface extends IEnumerable and
 * maps GetEnumerator to the COM enumerator, so foreach asks the COM object for its enumerator
 * instead of looping over Count and the indexer.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace Interop.cyriRo
{
    [ComImport, Guid("29C44F28-28D6-4C95-8DEF-A666763F5B70"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface LNAnalysisAttributeClassCollection : II2_Dispatch, IEnumerable
    {
        [DispId(1610743808)]
        int GetpThis
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610743808), TypeLibFunc(TypeLibFuncFlags.FHidden | TypeLibFuncFlags.FRestricted)]
            get;
        }
        [DispId(1610809344)]
        int Count
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809344)]
            get;
        }
        /// <summary>
        /// Dispatch id 0 makes this the default member, so late-bound callers reach it without
        /// naming it.
        /// </summary>
        [DispId(0)]
        LNAnalysisAttributeClass this[[In] int Index]
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        /// <summary>
        /// Dispatch id -4 is the standard new-enum id; the custom marshaler wraps the returned COM
        /// IEnumVARIANT as an IEnumerator.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(-4), TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809347)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNAnalysisAttributeClass Find([In, MarshalAs(UnmanagedType.BStr)] string Name);
    }
}

/*
 * Declares the dispatch interface that every chart COM interface derives from; its one member is
 * the read-only integer GetpThis.
 */
namespace Interop.cyriRo
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("29C44F0E-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(((System.Int16)(4304)))]
    public interface II2_Dispatch
    {
        [DispId(1610743808)]
        int GetpThis { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1610743808)] [TypeLibFunc(((System.Int16)(65)))] get; }
    }
}

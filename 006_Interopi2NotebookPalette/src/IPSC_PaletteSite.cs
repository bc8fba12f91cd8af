/*
 * Declares a dual COM interface, identified by its Guid, that extends II2_Dispatch with one
 * read-only int property.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Interop.i2NotebookPalette {
    [ComImport]
    [Guid("29C44E88-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IPSC_PaletteSite : Interop.cyriRo.II2_Dispatch {
        /// <summary>
        /// Restricted and hidden, so type-library browsers leave it out; it has only a getter.
        /// </summary>
        [DispId(1610743808)]
        int GetpThis {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)]
            [DispId(1610743808)]
            get;
        }
    }
}

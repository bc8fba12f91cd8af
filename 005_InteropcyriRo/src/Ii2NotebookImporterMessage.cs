/*
 * Declares a dual COM interface for importer messages: Error takes only a message, while Warning
 * also takes a row index, and both strings are marshalled as BSTR.
 */
namespace Interop.cyriRo {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("29C44FE9-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
    public interface Ii2NotebookImporterMessage {
        /// <summary>
        /// Late-bound callers find these methods by DispId, so the values must match the type
        /// library.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743808)]
        void Error([In, MarshalAs(UnmanagedType.BStr)] string Message);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743809)]
        void Warning([In] int RowIndex, [In, MarshalAs(UnmanagedType.BStr)] string Message);
    }
}

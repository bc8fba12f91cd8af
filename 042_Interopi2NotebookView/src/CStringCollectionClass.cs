/*
 * Wraps a native COM list of strings that is addressed by int index. Every value crosses the
 * boundary as a BSTR. Unlike the object wrappers, it does not implement IEnumerable, so callers
 * walk it by index with get_GetItem and Count. Here Count is a property, not a get_Count method.
 */
namespace Interop.i2NotebookView
{
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("29C44FDE-28D6-4C95-8DEF-A666763F5B70")]
    [ClassInterface(((System.Int16)(0)))]
    [TypeLibType(((System.Int16)(18)))]
    public class CStringCollectionClass : Interop.cyriRo.LNStringCollection, Interop.cyriRo.CStringCollection
    {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809345)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string get_GetItem([In] int Index);

        /// <summary>
        /// AddAt takes the value first and the index second.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809347)]
        public virtual extern void AddAt([In] [MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Value, [In] int Index);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809348)]
        public virtual extern void Append([In] [MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Value);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809349)]
        public virtual extern void Delete([In] int Index);

        /// <summary>
        /// Index comes first and the new value second, which is the reverse of AddAt. Swapping them
        /// would not compile, because the types differ.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809346)]
        public virtual extern void set_SetItem([In] int Index, [In] [MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string p1);

        /// <summary>
        /// Count is a read-only property whose getter is the extern stub, so each read crosses into
        /// the native object.
        /// </summary>
        [DispId(1610809344)]
        public virtual extern int Count { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }

        [DispId(1610743808)]
        public virtual extern int GetpThis { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [TypeLibFunc(((System.Int16)(65)))] get; }
    }
}

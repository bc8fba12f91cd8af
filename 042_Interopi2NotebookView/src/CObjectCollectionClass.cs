/*
 * Gives managed code a typed handle on a native COM collection of objects. Each extern member is
 * an InternalCall stub: the runtime sends the call to the member of the COM object named by its
 * DispId and converts arguments as the MarshalAs attributes say. No managed state is kept, so the
 * element list lives only in the native object. The Add and Remove members change that list in
 * place, and get_Count reads its size back. get_NewIterator returns a CObjects cursor, whose
 * get_GetCollection leads back to a CObjectCollection, and foreach works through GetEnumerator.
 */
namespace Interop.i2NotebookView
{
    using System.Runtime.InteropServices;
    using System.Collections;

    /// <summary>
    /// ComImport with this Guid means that constructing the class with new asks COM to create the
    /// registered native object, not a managed one, and ClassInterface 0 (ClassInterfaceType.None)
    /// stops a class interface being generated for it.
    /// </summary>
    [ComImport]
    [Guid("29C44FDD-28D6-4C95-8DEF-A666763F5B70")]
    [ClassInterface(((System.Int16)(0)))]
    [TypeLibType(((System.Int16)(18)))]
    public class CObjectCollectionClass : Interop.cyriRo.LNObjectCollection, Interop.cyriRo.CObjectCollection, System.Collections.IEnumerable
    {
        /// <summary>
        /// DispId 0 makes this the default member for late-bound callers. The index crosses as a
        /// VARIANT (UnmanagedType.Struct), so any variant-compatible value can be passed, and the
        /// element comes back as an IDispatch object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
        [DispId(0)]
        public virtual extern object get_Item([In] [MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index);

        /// <summary>
        /// DispId -4 is the standard enumerator member. The custom marshaler wraps the IEnumVARIANT
        /// that the native object returns in a managed IEnumerator, which lets foreach walk the
        /// collection.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [TypeLibFunc(((System.Int16)(1)))]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();

        /// <summary>
        /// Unlike get_Item, this takes a plain int index and returns the element as a raw IUnknown
        /// rather than IDispatch, so callers must cast the result to the interface they expect.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809347)]
        [TypeLibFunc(((System.Int16)(1)))]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
        public virtual extern object get__GetAt([In] int Index);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809348)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern Interop.cyriRo.CObjectCollection get_Duplicate();

        /// <summary>
        /// The name crosses as a BSTR, and the result is an IUnknown that callers cast themselves.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809349)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
        public virtual extern object get_FindByName([In] [MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809350)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern Interop.cyriRo.CObjects get_NewIterator();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809351)]
        public virtual extern void Add([In] [MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object NewObject);

        /// <summary>
        /// Both tail members take another collection marshalled as its CObjectCollection interface,
        /// so a CObjectCollectionClass or any other object exposing that interface can be passed.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809352)]
        public virtual extern void AddTailCollection([In] [MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Interop.cyriRo.CObjectCollection Collection);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809353)]
        public virtual extern void AddTailCollectionNew([In] [MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Interop.cyriRo.CObjectCollection Collection);

        /// <summary>
        /// AddTailNew and Remove report a bool outcome, while Add and the other void members return
        /// nothing. A failing HRESULT from any of them reaches the caller as an exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809354)]
        public virtual extern bool AddTailNew([In] [MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object NewObject);

        /// <summary>
        /// Index is passed by reference in both directions, so the native side can write a new
        /// value into the caller's variable. Read it again after the call instead of assuming it is
        /// unchanged.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809355)]
        public virtual extern void FindFrom([In] [MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object Object, [In] [Out] ref int Index);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809356)]
        public virtual extern bool Remove([In] [MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object Object);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809357)]
        public virtual extern void RemoveAll();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809358)]
        public virtual extern void RemoveHead();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809359)]
        public virtual extern void RemoveTail();

        /// <summary>
        /// The count is read through a method here, not a property, so each call crosses into the
        /// native object again.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809344)]
        public virtual extern int get_Count();

        /// <summary>
        /// This has the same DispId and shape as the GetpThis property declared on II2_Dispatch.
        /// </summary>
        [DispId(1610743808)]
        public virtual extern int GetpThis { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [TypeLibFunc(((System.Int16)(65)))] get; }
    }
}

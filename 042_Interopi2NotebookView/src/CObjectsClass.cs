/*
 * Wraps a native COM cursor over an object collection and lets foreach enumerate it. The members
 * are named for moving to the head or tail, stepping forward and back, reading and removing the
 * current item, and testing for the end. All of them are extern stubs forwarded to the native
 * object, so any position they use is held there and not in managed fields. get_GetCollection
 * returns the CObjectCollection behind the cursor, and get_Duplicate returns another CObjects.
 */
namespace Interop.i2NotebookView
{
    using System.Runtime.InteropServices;
    using System.Collections;

    [ComImport]
    [Guid("29C44FDC-28D6-4C95-8DEF-A666763F5B70")]
    [ClassInterface(((System.Int16)(0)))]
    [TypeLibType(((System.Int16)(18)))]
    public class CObjectsClass : Interop.cyriRo.LNObjectIterator, Interop.cyriRo.CObjects, System.Collections.IEnumerable
    {
        /// <summary>
        /// Uses the same default-member and VARIANT index conventions as get_Item on the collection
        /// wrapper.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
        [DispId(0)]
        public virtual extern object get_Item([In] [MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index);

        /// <summary>
        /// foreach over this cursor goes through GetEnumerator and the custom marshaler that wraps
        /// the native IEnumVARIANT. The managed side does not call get_GetNext or get_GetIsAtEnd
        /// for it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [TypeLibFunc(((System.Int16)(1)))]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809347)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern Interop.cyriRo.CObjects get_Duplicate();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809348)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern Interop.cyriRo.CObjectCollection get_GetCollection();

        /// <summary>
        /// The current, next and previous items all come back as IUnknown, so callers cast them to
        /// the interface they need.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809349)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
        public virtual extern object get_GetCurrent();

        /// <summary>
        /// This returns an int rather than a bool, so C# callers must compare the number themselves
        /// before using it as a loop condition.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809350)]
        public virtual extern int get_GetIsAtEnd();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809351)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
        public virtual extern object get_GetNext();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809352)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
        public virtual extern object get_GetPrev();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809353)]
        public virtual extern void MoveToHead();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809354)]
        public virtual extern void MoveToTail();

        /// <summary>
        /// Like the other void members, this returns nothing, and a failing HRESULT surfaces as an
        /// exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809355)]
        public virtual extern void RemoveCurrent();

        /// <summary>
        /// The count is read through a method here, so each call crosses into the native object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809344)]
        public virtual extern int get_Count();

        [DispId(1610743808)]
        public virtual extern int GetpThis { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [TypeLibFunc(((System.Int16)(65)))] get; }
    }
}

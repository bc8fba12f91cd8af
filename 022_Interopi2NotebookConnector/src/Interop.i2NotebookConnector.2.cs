/*
 * Declares managed views of COM interfaces from a type library: an object collection, an iterator
 * over such a collection, a sink with item added and removed callbacks, and a group of option
 * properties. No member has a managed body; every accessor and method is marked InternalCall, so
 * each call is forwarded by the runtime to the COM object behind the wrapper. The collection and
 * iterator link to each other through NewIterator and GetCollection, so code can move from one to
 * the other. For ComImport interfaces the declaration order sets the vtable slots, so members must
 * not be reordered, added or removed unless the COM side matches.
 */
namespace Interop.i2NotebookConnector
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using Interop.cyriRo;
    
    
    /// <summary>
    /// TypeLibType 4288 combines the dispatchable, non-extensible and dual flags, so the object can
    /// be called through its vtable or late-bound through IDispatch by DispId. Deriving from
    /// IEnumerable lets foreach walk the collection through the GetEnumerator declared below.
    /// </summary>
    [ComImport()]
    [Guid("29C44DDE-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(4288)]
    public interface LNObjectCollection : II2_Dispatch, System.Collections.IEnumerable
    {
        /// <summary>
        /// Each read makes a COM call and the runtime keeps no copy, so the count can differ
        /// between two reads if the collection changes in between.
        /// </summary>
        [DispId(1610809344)]
        int Count { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// DispId 0 makes this the default member, which the C# indexer and late-bound callers both
        /// use. The index is marshaled as a VARIANT, so the boxed type of the argument decides the
        /// VARIANT type sent. The result comes back as an IDispatch pointer wrapped in an object.
        /// </summary>
        [DispId(0)]
        object this[[In()] [MarshalAs(UnmanagedType.Struct)] object Index] { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }

        /// <summary>
        /// DispId -4 is the standard enumerator id, and the custom marshaler turns the IEnumVARIANT
        /// from the COM object into a managed IEnumerator. The marshaler type name is one
        /// assembly-qualified string split over three literals, so edits must keep the joined text
        /// exact. The new modifier hides the inherited IEnumerable.GetEnumerator with this
        /// marshaled signature.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [TypeLibFunc(1)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3" +
            "a")]
        new System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Positional access by a plain int rather than a VARIANT, returning IUnknown instead of
        /// IDispatch. TypeLibFunc 1 marks it restricted in the type library. The caller must cast
        /// the result to the interface it expects.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809347)]
        [TypeLibFunc(1)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        object get__GetAt([In()] int Index);
        
        /// <summary>
        /// Returns another LNObjectCollection as an interface pointer. The COM object decides
        /// whether its items are shared with this one.
        /// </summary>
        [DispId(1610809348)]
        LNObjectCollection Duplicate { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// The name crosses as a BSTR and the match returns as IUnknown, so the caller casts it.
        /// That cast queries the COM object for the interface and throws InvalidCastException if
        /// the interface is not supported.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809349)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        object get_FindByName([In()] [MarshalAs(UnmanagedType.BStr)] string Name);
        
        /// <summary>
        /// Each read of this property is a separate COM call that may yield a different iterator,
        /// so keep the result in a variable instead of reading the property inside a loop.
        /// </summary>
        [DispId(1610809350)]
        LNObjectIterator NewIterator { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// The new item is passed as IUnknown, so any COM-visible object or runtime callable
        /// wrapper can be given. Unlike AddTailNew, this method reports no result.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809351)]
        void Add([In()] [MarshalAs(UnmanagedType.IUnknown)] object NewObject);
        
        /// <summary>
        /// The argument type is CObjectCollection from the Interop.cyriRo namespace, not
        /// LNObjectCollection. A value held as LNObjectCollection needs a cast first, which queries
        /// the COM object for that interface and throws if it is missing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809352)]
        void AddTailCollection([In()] [MarshalAs(UnmanagedType.Interface)] CObjectCollection Collection);
        
        /// <summary>
        /// Takes the same argument as AddTailCollection but has its own DispId and vtable slot, so
        /// the two are distinct COM methods and cannot be swapped.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809353)]
        void AddTailCollectionNew([In()] [MarshalAs(UnmanagedType.Interface)] CObjectCollection Collection);
        
        /// <summary>
        /// The bool result is marshaled from a VARIANT_BOOL, the default for bool in COM
        /// interfaces.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809354)]
        bool AddTailNew([In()] [MarshalAs(UnmanagedType.IUnknown)] object NewObject);
        
        /// <summary>
        /// Index is passed by reference with In and Out, so the caller's value is sent to the COM
        /// method and the value it writes is copied back into the same variable. Set it before the
        /// call and read it afterwards.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809355)]
        void FindFrom([In()] [MarshalAs(UnmanagedType.IUnknown)] object Object, [In()] [Out()] ref int Index);
        
        /// <summary>
        /// The object to remove goes across as IUnknown, and the bool result is whatever the COM
        /// method returns.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809356)]
        bool Remove([In()] [MarshalAs(UnmanagedType.IUnknown)] object Object);
        
        /// <summary>
        /// A failing HRESULT from any of these void methods surfaces only as a COMException,
        /// because no member here uses PreserveSig.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809357)]
        void RemoveAll();
        
        /// <summary>
        /// Takes no argument and returns nothing, so its effect is seen only by reading Count or
        /// the items afterwards.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809358)]
        void RemoveHead();
        
        /// <summary>
        /// Like RemoveHead, this returns nothing and takes no position argument.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809359)]
        void RemoveTail();
    }
    
    /// <summary>
    /// TypeLibType 4304 adds the hidden flag to the 4288 set used by the collection. Each callback
    /// below has TypeLibFunc 1, which marks it restricted. Both Pre methods return bool, while both
    /// Post methods return nothing.
    /// </summary>
    [ComImport()]
    [Guid("29C44FA7-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(4304)]
    public interface LNObjectCollectionSink : II2_Dispatch
    {
        /// <summary>
        /// The getter has TypeLibFunc 65, which is restricted plus hidden. The property and its
        /// getter carry the same DispId.
        /// </summary>
        [DispId(1610743808)]
        int GetpThis
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [TypeLibFunc(65)]
            [DispId(1610743808)]
            get;
        }
        
        /// <summary>
        /// The added item is passed as IUnknown, the same form in which Add receives new items.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809344)]
        [TypeLibFunc(1)]
        void PostItemAdded([In()] [MarshalAs(UnmanagedType.IUnknown)] object AddedItem);
        
        /// <summary>
        /// Mirrors PostItemAdded for the removed item and likewise returns nothing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809345)]
        [TypeLibFunc(1)]
        void PostItemRemoved([In()] [MarshalAs(UnmanagedType.IUnknown)] object RemovedItem);
        
        /// <summary>
        /// Unlike the Post callbacks, this returns a bool, marshaled from a VARIANT_BOOL.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809346)]
        [TypeLibFunc(1)]
        bool PreItemAdded([In()] [MarshalAs(UnmanagedType.IUnknown)] object Item);
        
        /// <summary>
        /// Takes an item in the same IUnknown form as PreItemAdded and also returns a bool.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809347)]
        [TypeLibFunc(1)]
        bool PreItemRemoved([In()] [MarshalAs(UnmanagedType.IUnknown)] object Item);
    }
    
    /// <summary>
    /// Count, the default indexer and GetEnumerator repeat the collection's declarations with the
    /// same DispIds, so code written against those three members works the same on either
    /// interface. Cursor members follow them.
    /// </summary>
    [ComImport()]
    [Guid("29C44DDF-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(4288)]
    public interface LNObjectIterator : II2_Dispatch, System.Collections.IEnumerable
    {
        [DispId(1610809344)]
        int Count { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }

        [DispId(0)]
        object this[[In()] [MarshalAs(UnmanagedType.Struct)] object Index] { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [TypeLibFunc(1)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3" +
            "a")]
        new System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Here Duplicate returns an LNObjectIterator rather than a collection, and its DispId
        /// differs from the collection's Duplicate.
        /// </summary>
        [DispId(1610809347)]
        LNObjectIterator Duplicate { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Leads back to the collection type, the reverse of the collection's NewIterator.
        /// </summary>
        [DispId(1610809348)]
        LNObjectCollection GetCollection { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// GetCurrent, GetNext and GetPrev are properties, so every read is a COM call. A repeated
        /// read, or a debugger watch that evaluates one of them, makes the call again.
        /// </summary>
        [DispId(1610809349)]
        object GetCurrent { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IUnknown)] get; }

        /// <summary>
        /// Declared as int rather than bool, so no conversion to bool is applied, and callers
        /// receive the raw integer the COM method returns.
        /// </summary>
        [DispId(1610809350)]
        int GetIsAtEnd { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }

        [DispId(1610809351)]
        object GetNext { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IUnknown)] get; }

        [DispId(1610809352)]
        object GetPrev { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IUnknown)] get; }

        /// <summary>
        /// Both Move methods return nothing, so the new position is visible only through the Get
        /// properties.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809353)]
        void MoveToHead();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809354)]
        void MoveToTail();
        
        /// <summary>
        /// Takes no argument and acts on the iterator's own position, and it returns nothing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809355)]
        void RemoveCurrent();
    }
    
    /// <summary>
    /// TypeLibType 4288 matches the collection. Each option is a read/write property whose getter
    /// and setter carry the property's DispId, so a late-bound caller uses one id for both get and
    /// put.
    /// </summary>
    [ComImport()]
    [Guid("29C44F2A-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(4288)]
    public interface LNOptions : II2_Dispatch
    {
        [DispId(1610743808)]
        int GetpThis
        {
            // Same restricted and hidden flags and DispId as GetpThis on the sink interface.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [TypeLibFunc(65)]
            [DispId(1610743808)]
            get;
        }
        
        [DispId(1610809344)]
        bool AnimatedZoom
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809344)]
            get;
            // The In attribute on the value marshals it only from caller to COM object; nothing is
            // copied back.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809344)]
            [param: In()]
            set;
        }
        
        [DispId(1610809346)]
        bool AutoSave
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809346)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809346)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Folder and file paths are marshaled as BSTR in both directions, and a null string is
        /// sent as a null BSTR.
        /// </summary>
        [DispId(1610809348)]
        string AutoSaveFolder
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809348)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809348)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// No range check exists on the managed side, so any int reaches the COM object, which
        /// decides what it accepts.
        /// </summary>
        [DispId(1610809350)]
        int AutoSaveMinutes
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809350)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809350)]
            [param: In()]
            set;
        }
        
        [DispId(1610809352)]
        bool CopyAsBitmap
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809352)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809352)]
            [param: In()]
            set;
        }
        
        [DispId(1610809354)]
        bool CopyAsChart
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809354)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809354)]
            [param: In()]
            set;
        }
        
        [DispId(1610809356)]
        bool CopyAsMetafile
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809356)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809356)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Exposed as a plain int, so any value the COM object returns is passed through unchanged.
        /// </summary>
        [DispId(1610809358)]
        int CoverSheet
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809358)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809358)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Colours are plain ints. This interface defines no encoding for them, so values pass
        /// through unchanged.
        /// </summary>
        [DispId(1610809360)]
        int ErrorColour
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809360)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809360)]
            [param: In()]
            set;
        }
        
        [DispId(1610809362)]
        int HyperlinkColour
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809362)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809362)]
            [param: In()]
            set;
        }
        
        [DispId(1610809364)]
        string ImportSpecificationsFile
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809364)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809364)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(1610809366)]
        bool IsHyperlinkEnabled
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809366)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809366)]
            [param: In()]
            set;
        }
        
        [DispId(1610809368)]
        string LocalTemplateFolder
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809368)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809368)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(1610809370)]
        bool MetafileOptimisedForPrinter
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809370)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809370)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Marshaled as a BSTR like the other string options, with no check on the managed side.
        /// </summary>
        [DispId(1610809372)]
        string RegistryKey
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809372)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809372)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(1610809374)]
        string ReportSpecificationsFile
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809374)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809374)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(1610809376)]
        string StandardTemplateFile
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809376)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809376)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(1610809378)]
        bool ToolbarFlatLook
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809378)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809378)]
            [param: In()]
            set;
        }
        
        [DispId(1610809380)]
        bool ToolbarTooltips
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809380)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809380)]
            [param: In()]
            set;
        }
        
        [DispId(1610809382)]
        bool UserProfileAdvancedAnalysis
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809382)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809382)]
            [param: In()]
            set;
        }
        
        [DispId(1610809384)]
        bool UserProfileEditImportSpecifications
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809384)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809384)]
            [param: In()]
            set;
        }
        
        [DispId(1610809386)]
        string WorkgroupTemplateFolder
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809386)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809386)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// The result is a VARIANT unpacked into a boxed object, so its runtime type depends on the
        /// VARIANT type the COM object returns, and VT_EMPTY becomes null. Check the type before
        /// casting.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809388)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ReadOption([In()] [MarshalAs(UnmanagedType.BStr)] string Name);
        
        /// <summary>
        /// The boxed type of Value decides the VARIANT type sent: for example an int becomes VT_I4,
        /// a bool VT_BOOL, a string VT_BSTR and null VT_EMPTY. Write the type that ReadOption
        /// should later hand back.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809389)]
        void WriteOption([In()] [MarshalAs(UnmanagedType.BStr)] string Name, [In()] [MarshalAs(UnmanagedType.Struct)] object Value);
    }
}

#pragma warning disable 108
#pragma warning disable 114
namespace Interop.cyriRo
{
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// LNTextBlockIterator Interface
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((System.Int16)(4288)))]
    [System.Runtime.InteropServices.GuidAttribute("29C44E6C-28D6-4C95-8DEF-A666763F5B70")]
    public interface LNTextBlockIterator : II2_Dispatch, System.Collections.IEnumerable
    {
        
        /// <summary>
        /// For a COM-imported interface, the runtime maps members to native vtable slots in the
        /// order they are declared, so inserting, removing or reordering members in any interface
        /// here makes calls land on the wrong native function. GetpThis has only a getter, so
        /// assigning it does not compile.
        /// </summary>
        [DispId(1610743808)]
        int GetpThis
        {
            // TypeLibFunc 65 is the restricted flag (1) plus the hidden flag (64), so type-library
            // browsers and scripting clients are meant not to list or call this getter, though
            // managed code still can.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [TypeLibFunc(((short)(65)))]
            [DispId(1610743808)]
            get;
        }
        
        /// <summary>
        /// DispId -4 is the standard id of the _NewEnum member, which is how COM clients find an
        /// enumerator. The custom marshaler wraps the component's IEnumVARIANT as a .NET
        /// IEnumerator so that foreach works. The member is declared new because IEnumerable
        /// already defines a GetEnumerator with this signature, and TypeLibFunc 1 marks it
        /// restricted.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler," +
            " CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11" +
            "d50a3a")]
        [TypeLibFunc(((short)(1)))]
        new System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Neither MoveFirst nor MoveNext returns a value, so a loop that steps by hand has to test
        /// this read-only flag to decide when to stop.
        /// </summary>
        [DispId(1610809345)]
        bool AtLast
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809345)]
            get;
        }
        
        /// <summary>
        /// The block is returned as a COM interface pointer and is wrapped for managed use; there
        /// is no setter, so Current can only be read.
        /// </summary>
        [DispId(1610809346)]
        Interop.cyriRo.LNTextBlock Current
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809346)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// ItemType is read-only and is typed as the ChartItemTypeMask enum; LNTextBlockStyle
        /// declares a property with the same name and type but a different DispId.
        /// </summary>
        [DispId(1610809347)]
        Interop.cyriRo.ChartItemTypeMask ItemType
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809347)]
            get;
        }

        /// <summary>
        /// Duplicate returns a separate LNTextBlockIterator reference marshalled as an interface
        /// pointer; how its position relates to this iterator's is decided by the COM component.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809348)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        Interop.cyriRo.LNTextBlockIterator Duplicate();
        
        /// <summary>
        /// Because these methods return void rather than an HRESULT, the runtime turns any failing
        /// HRESULT from the component into a COMException instead of a return code.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809349)]
        void MoveFirst();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809350)]
        void MoveNext();
    }
    
    /// <summary>
    /// LNTextBlockStyle Interface
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((System.Int16)(4288)))]
    [System.Runtime.InteropServices.GuidAttribute("29C44E6D-28D6-4C95-8DEF-A666763F5B70")]
    public interface LNTextBlockStyle : Interop.cyriRo.LNEntityStyle
    {
        
        /// <summary>
        /// This is the same GetpThis declaration as on the iterator; re-declaring a member that an
        /// inherited interface already has is what the disabled warnings 108 and 114 would
        /// otherwise report.
        /// </summary>
        [DispId(1610743808)]
        int GetpThis
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610743808)]
            [TypeLibFunc(((short)(65)))]
            get;
        }
        
        /// <summary>
        /// Read-write properties give the getter and the setter one shared DispId; IDispatch tells
        /// them apart by invoke kind, property-get versus property-put.
        /// </summary>
        [DispId(1610809344)]
        bool Background
        {
            [DispId(1610809344)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            // [In] marks the new value as marshalled only toward the component; nothing is copied
            // back into the argument after the call.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809344)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Both directions carry an LNDateTimeFormat object reference, so the value assigned must
        /// be something the marshaller can hand over as a COM interface pointer.
        /// </summary>
        [DispId(1610809346)]
        Interop.cyriRo.LNDateTimeFormat DateTimeFormat
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809346)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809346)]
            [param: In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        [DispId(1610809348)]
        Interop.cyriRo.LNFont Font
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809348)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809348)]
            [param: In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// ItemType has only a getter, so unlike Type below it cannot be assigned from managed
        /// code.
        /// </summary>
        [DispId(1610809350)]
        Interop.cyriRo.ChartItemTypeMask ItemType
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809350)]
            get;
        }
        
        [DispId(1610809351)]
        bool ShowDateTimeDescription
        {
            [DispId(1610809351)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809351)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// IndexerName gives this indexer the metadata name SubItemVisible instead of the default
        /// Item. C# code therefore writes style[subItem], while COM and other languages see a
        /// parameterized property named SubItemVisible that takes a SubItem.
        /// </summary>
        [DispId(1610809353)]
        [System.Runtime.CompilerServices.IndexerName("SubItemVisible")]
        bool this[[In()] Interop.cyriRo.SubItem SubItem]
        {
            // Both accessors take the SubItem argument and share one DispId; the setter also
            // receives the bool value as its final parameter.
            [DispId(1610809353)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [DispId(1610809353)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(1610809355)]
        double SubTextWidth
        {
            [DispId(1610809355)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809355)]
            [param: In()]
            set;
        }
        
        [DispId(1610809357)]
        bool UseSubTextWidth
        {
            [DispId(1610809357)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809357)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Type carries an LNEntityType object rather than an enum, so both accessors marshal an
        /// interface pointer. Its DispId, like those of the members that follow, falls in a
        /// different numeric range from the ones above.
        /// </summary>
        [DispId(1610874880)]
        Interop.cyriRo.LNEntityType Type
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610874880)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610874880)]
            [param: In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Alignment and AutoSizeOption are enum-valued, so they cross the boundary as their
        /// underlying integers without any MarshalAs attribute.
        /// </summary>
        [DispId(1610940416)]
        Interop.cyriRo.TextAlignment Alignment
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610940416)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610940416)]
            [param: In()]
            set;
        }
        
        [DispId(1610940418)]
        Interop.cyriRo.AutoSizeOption AutoSizeOption
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610940418)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610940418)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// BackColour is a bare int; no colour type or conversion is declared, so whatever integer
        /// is assigned is passed to the component as it is.
        /// </summary>
        [DispId(1610940420)]
        int BackColour
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610940420)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610940420)]
            [param: In()]
            set;
        }
        
        [DispId(1610940422)]
        bool Filled
        {
            [DispId(1610940422)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [DispId(1610940422)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Height and Width are doubles while LineWidth is an int, so assigning a fractional width
        /// to LineWidth needs an explicit cast, which truncates; for example, 2.7 becomes 2.
        /// </summary>
        [DispId(1610940424)]
        double Height
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610940424)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610940424)]
            [param: In()]
            set;
        }
        
        [DispId(1610940426)]
        int LineWidth
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610940426)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610940426)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Strength, like Type and Font, carries an object reference rather than a number, and both
        /// accessors marshal it as an interface pointer.
        /// </summary>
        [DispId(1610940428)]
        Interop.cyriRo.LNStrength Strength
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610940428)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610940428)]
            [param: In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        [DispId(1610940430)]
        double Width
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610940430)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610940430)]
            [param: In()]
            set;
        }
    }
    
    /// <summary>
    /// LNTextCursor Interface
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((System.Int16)(4288)))]
    [System.Runtime.InteropServices.GuidAttribute("29C44E6E-28D6-4C95-8DEF-A666763F5B70")]
    public interface LNTextCursor : II2_Dispatch
    {
        
        /// <summary>
        /// LNTextCursor derives only from II2_Dispatch, not from IEnumerable, so its records cannot
        /// be walked with foreach; reading goes through ReadNextRecord and the field getters
        /// instead.
        /// </summary>
        [DispId(1610743808)]
        int GetpThis
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [TypeLibFunc(((short)(65)))]
            [DispId(1610743808)]
            get;
        }
        
        /// <summary>
        /// SeparatorString crosses the boundary as a BSTR in both directions; a null managed string
        /// is marshalled as a null BSTR.
        /// </summary>
        [DispId(1610809344)]
        string SeparatorString
        {
            [DispId(1610809344)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809344)]
            [param: In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// GetField takes an LNFieldDefinition object and returns the matching text as a BSTR, so
        /// every field comes back as a string whatever it holds.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809346)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string GetField([In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Interop.cyriRo.LNFieldDefinition FieldDefinition);
        
        /// <summary>
        /// GetFieldCount returns a plain int, which can bound a loop of GetField calls.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809347)]
        int GetFieldCount();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809348)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string GetRawRecord();
        
        /// <summary>
        /// Unlike the iterator's MoveNext, ReadNextRecord returns an int, so a read loop can test
        /// its result directly; what each value means is set by the component.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809349)]
        int ReadNextRecord();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809350)]
        void Reset();
    }
    
    /// <summary>
    /// LNTextSource Interface
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((System.Int16)(4288)))]
    [System.Runtime.InteropServices.GuidAttribute("29C44E70-28D6-4C95-8DEF-A666763F5B70")]
    public interface LNTextSource : II2_Dispatch
    {
        
        /// <summary>
        /// LNTextSource starts the reading path: it hands out LNTextCursor objects rather than
        /// exposing records itself.
        /// </summary>
        [DispId(1610743808)]
        int GetpThis
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610743808)]
            [TypeLibFunc(((short)(65)))]
            get;
        }
        
        /// <summary>
        /// Encoding is a bare int with a getter and a setter, and the value is passed through
        /// without conversion.
        /// </summary>
        [DispId(1610809344)]
        int Encoding
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809344)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [DispId(1610809344)]
            [param: In()]
            set;
        }

        /// <summary>
        /// OpenFile passes the file name as a BSTR and returns a new LNTextCursor interface; any
        /// failing HRESULT from the component reaches managed code as a COMException.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809346)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        Interop.cyriRo.LNTextCursor OpenFile([In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Filename);

        /// <summary>
        /// OpenString takes the text itself instead of a file name and returns the same cursor
        /// type, so one reading loop can serve both text in memory and files.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1610809347)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        Interop.cyriRo.LNTextCursor OpenString([In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Text);
    }
}
#pragma warning restore 1591

/*
 * Declares three dual COM interfaces imported from a type library, so managed code can call an
 * unmanaged object model: a style object for OLE items, an iterator over OLE items, and an options
 * object of application settings. No member has a managed body. Each accessor and method is marked
 * InternalCall, and the runtime forwards the call across the COM boundary. Strings travel as
 * BSTRs, object references as interface pointers, and untyped values as VARIANTs. TypeLibType 4288
 * combines the dual, dispatchable and nonextensible flags, so a member can be reached through its
 * vtable slot or through IDispatch by its DispId.
 */
namespace Interop.cyriRo
{
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using System.Collections;

    /// <summary>
    /// A ComImport interface gets no vtable slots from the interfaces it extends, so every member
    /// that callers reach through this interface is declared here directly. Slots follow
    /// declaration order, so members must not be reordered or removed, and new ones must not be
    /// inserted between them. The GUID must equal the unmanaged IID, or the cast through
    /// QueryInterface fails.
    /// </summary>
    [ComImport]
    [Guid("29C44E5A-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType((short)4288)]
    public interface LNOleItemStyle : LNEntityStyle
    {
        /// <summary>
        /// TypeLibFunc 65 sets the restricted and hidden flags, so browsers and late-bound scripts
        /// don't list this read-only int. The same DispId 1610743808 appears on this member in all
        /// three interfaces here.
        /// </summary>
        [DispId(1610743808)]
        int GetpThis
        {
            [TypeLibFunc((short)65)]
            [DispId(1610743808)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// The getter and setter share one DispId, and IDispatch tells them apart by the
        /// property-get or property-put flag. A read-write property uses two consecutive ids and a
        /// read-only one uses a single id. For example, Background is 1610809344 and DateTimeFormat
        /// is 1610809346, while the read-only ItemType at 1610809350 is followed by
        /// ShowDateTimeDescription at 1610809351. In COM interfaces, bool marshals by default as a
        /// VARIANT_BOOL.
        /// </summary>
        [DispId(1610809344)]
        bool Background
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809344)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809344)]
            [param: In]
            set;
        }

        /// <summary>
        /// Crosses as a COM interface pointer both ways. The returned pointer is wrapped in a
        /// runtime callable wrapper, and the setter hands the unmanaged side the pointer behind the
        /// wrapper passed in.
        /// </summary>
        [DispId(1610809346)]
        LNDateTimeFormat DateTimeFormat
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809346)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809346)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// Same interface-pointer marshaling as DateTimeFormat, under its own pair of ids,
        /// 1610809348 and 1610809349.
        /// </summary>
        [DispId(1610809348)]
        LNFont Font
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809348)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809348)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// Read-only, so this interface offers no way to change it. The ChartItemTypeMask enum
        /// travels as its underlying integer.
        /// </summary>
        [DispId(1610809350)]
        ChartItemTypeMask ItemType
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809350)]
            get;
        }

        [DispId(1610809351)]
        bool ShowDateTimeDescription
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809351)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809351)]
            [param: In]
            set;
        }

        /// <summary>
        /// An indexed property keyed by a SubItem value. IndexerName stores it in metadata as
        /// SubItemVisible, which is the name other languages see, while C# callers write
        /// style[subItem]. The getter and setter both take the SubItem and share DispId 1610809353,
        /// so the next property, SubTextWidth, starts at 1610809355.
        /// </summary>
        [IndexerName("SubItemVisible")]
        [DispId(1610809353)]
        bool this[[In] SubItem SubItem]
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809353)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809353)]
            [param: In]
            set;
        }

        /// <summary>
        /// Passed by value as a double. Nothing on the managed side limits the range, so any check
        /// belongs to the unmanaged implementation.
        /// </summary>
        [DispId(1610809355)]
        double SubTextWidth
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809355)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809355)]
            [param: In]
            set;
        }

        [DispId(1610809357)]
        bool UseSubTextWidth
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809357)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809357)]
            [param: In]
            set;
        }

        /// <summary>
        /// Starts a second DispId range at 1610874880, apart from the 16108093xx block above. The
        /// setter passes an LNEntityType interface pointer.
        /// </summary>
        [DispId(1610874880)]
        LNEntityType Type
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610874880)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610874880)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// Starts a third DispId range. The members from here through Strength use ids 1610940416
        /// to 1610940423, two per property.
        /// </summary>
        [DispId(1610940416)]
        int LineWidth
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610940416)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610940416)]
            [param: In]
            set;
        }

        [DispId(1610940418)]
        bool ShowAsIcon
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610940418)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610940418)]
            [param: In]
            set;
        }

        [DispId(1610940420)]
        bool ShowFrame
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610940420)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610940420)]
            [param: In]
            set;
        }

        /// <summary>
        /// The last slot in this interface. Any member added later would go after it to keep the
        /// earlier slots in place.
        /// </summary>
        [DispId(1610940422)]
        LNStrength Strength
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610940422)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610940422)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
    }

    /// <summary>
    /// Offers two ways to walk OLE items: GetEnumerator for foreach, and the members MoveFirst,
    /// MoveNext, AtLast and Current. IEnumerable adds no COM slot here, which is why GetEnumerator
    /// is declared again below.
    /// </summary>
    [ComImport]
    [Guid("29C44E59-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType((short)4288)]
    public interface LNOleItemIterator : II2_Dispatch, IEnumerable
    {
        /// <summary>
        /// Hidden and restricted like the matching member of the style interface, with the same id.
        /// </summary>
        [DispId(1610743808)]
        int GetpThis
        {
            [TypeLibFunc((short)65)]
            [DispId(1610743808)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// DispId -4 is the standard DISPID_NEWENUM, and TypeLibFunc 1 marks the member restricted.
        /// The custom marshaler turns the IEnumVARIANT returned by COM into a managed IEnumerator,
        /// so its items come back typed as object. The new modifier hides IEnumerable.GetEnumerator
        /// so calls through this interface reach the COM slot. The marshaler's assembly name is
        /// fully qualified, so the call throws if that assembly can't be loaded.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [TypeLibFunc((short)1)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();

        /// <summary>
        /// Read-only. MoveFirst and MoveNext take no arguments and return nothing, so AtLast and
        /// Current are the only members here that report their effect.
        /// </summary>
        [DispId(1610809345)]
        bool AtLast
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809345)]
            get;
        }

        /// <summary>
        /// Each read crosses the COM boundary and returns an LNOleItem interface pointer wrapped
        /// for managed use.
        /// </summary>
        [DispId(1610809346)]
        LNOleItem Current
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809346)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Uses the same enum as the style's ItemType but a different id (1610809347 against
        /// 1610809350), because DispIds are scoped to each interface.
        /// </summary>
        [DispId(1610809347)]
        ChartItemTypeMask ItemType
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809347)]
            get;
        }

        /// <summary>
        /// Returns another LNOleItemIterator, marshaled as an interface pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809348)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNOleItemIterator Duplicate();

        /// <summary>
        /// MoveFirst (1610809349) and MoveNext (1610809350) are void calls without PreserveSig. A
        /// failure HRESULT from the COM side is therefore thrown as an exception rather than
        /// returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809349)]
        void MoveFirst();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809350)]
        void MoveNext();
    }

    /// <summary>
    /// Holds application settings as typed properties, plus a name-keyed ReadOption and WriteOption
    /// pair for other values. The ids run in one range from 1610809344, two per read-write
    /// property, up to WorkgroupTemplateFolder at 1610809386. ReadOption and WriteOption then take
    /// the next two ids, 1610809388 and 1610809389.
    /// </summary>
    [ComImport]
    [Guid("29C44F2A-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType((short)4288)]
    public interface LNOptions : II2_Dispatch
    {
        [DispId(1610743808)]
        int GetpThis
        {
            [TypeLibFunc((short)65)]
            [DispId(1610743808)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1610809344)]
        bool AnimatedZoom
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809344)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809344)]
            [param: In]
            set;
        }

        /// <summary>
        /// The AutoSave flag and the AutoSaveFolder and AutoSaveMinutes values are separate
        /// properties with separate ids. Setting one sends nothing for the others.
        /// </summary>
        [DispId(1610809346)]
        bool AutoSave
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809346)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809346)]
            [param: In]
            set;
        }

        /// <summary>
        /// The setter copies the managed string into a BSTR for the call and frees it afterwards.
        /// The getter's BSTR is converted to a managed string and then freed by the marshaler. A
        /// null string crosses as a null BSTR.
        /// </summary>
        [DispId(1610809348)]
        string AutoSaveFolder
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809348)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809348)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// A plain 32-bit int. No range is checked on the managed side.
        /// </summary>
        [DispId(1610809350)]
        int AutoSaveMinutes
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809350)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809350)]
            [param: In]
            set;
        }

        [DispId(1610809352)]
        bool CopyAsBitmap
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809352)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809352)]
            [param: In]
            set;
        }

        [DispId(1610809354)]
        bool CopyAsChart
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809354)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809354)]
            [param: In]
            set;
        }

        [DispId(1610809356)]
        bool CopyAsMetafile
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809356)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809356)]
            [param: In]
            set;
        }

        [DispId(1610809358)]
        int CoverSheet
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809358)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809358)]
            [param: In]
            set;
        }

        /// <summary>
        /// ErrorColour and HyperlinkColour are plain 32-bit ints. How a colour is packed into them
        /// is left to the unmanaged side.
        /// </summary>
        [DispId(1610809360)]
        int ErrorColour
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809360)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809360)]
            [param: In]
            set;
        }

        [DispId(1610809362)]
        int HyperlinkColour
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809362)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809362)]
            [param: In]
            set;
        }

        /// <summary>
        /// ImportSpecificationsFile and the other string settings below use the same BSTR
        /// marshaling as AutoSaveFolder.
        /// </summary>
        [DispId(1610809364)]
        string ImportSpecificationsFile
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809364)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809364)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1610809366)]
        bool IsHyperlinkEnabled
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809366)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809366)]
            [param: In]
            set;
        }

        [DispId(1610809368)]
        string LocalTemplateFolder
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809368)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809368)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1610809370)]
        bool MetafileOptimisedForPrinter
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809370)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809370)]
            [param: In]
            set;
        }

        [DispId(1610809372)]
        string RegistryKey
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809372)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809372)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1610809374)]
        string ReportSpecificationsFile
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809374)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809374)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1610809376)]
        string StandardTemplateFile
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809376)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809376)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1610809378)]
        bool ToolbarFlatLook
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809378)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809378)]
            [param: In]
            set;
        }

        [DispId(1610809380)]
        bool ToolbarTooltips
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809380)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809380)]
            [param: In]
            set;
        }

        [DispId(1610809382)]
        bool UserProfileAdvancedAnalysis
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809382)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809382)]
            [param: In]
            set;
        }

        [DispId(1610809384)]
        bool UserProfileEditImportSpecifications
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809384)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809384)]
            [param: In]
            set;
        }

        [DispId(1610809386)]
        string WorkgroupTemplateFolder
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809386)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809386)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// Returns whatever VARIANT the COM side produces for the named option, converted to a
        /// managed object. Callers must check its runtime type: a VT_BSTR arrives as a string, a
        /// VT_I4 as an int, and VT_EMPTY as null.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809388)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ReadOption([In] [MarshalAs(UnmanagedType.BStr)] string Name);

        /// <summary>
        /// The value is turned into a VARIANT by its runtime type: an int becomes VT_I4, a bool
        /// VT_BOOL, a string VT_BSTR, and null VT_EMPTY. The name and the value are both
        /// input-only.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809389)]
        void WriteOption([In] [MarshalAs(UnmanagedType.BStr)] string Name, [In] [MarshalAs(UnmanagedType.Struct)] object Value);
    }
}

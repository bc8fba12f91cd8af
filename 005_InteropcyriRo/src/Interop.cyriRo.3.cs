/*
 * Declares the managed view of a COM dual interface for a chart object, so C# code can read and
 * set chart settings, walk chart items through iterator objects, create items and styles, and
 * drive file, selection, undo and redraw operations on the COM server. Every member is
 * InternalCall, so the runtime forwards each call straight to the COM object behind the runtime
 * callable wrapper and no managed code runs in between. The interop marshaler converts each value
 * on the way: string to BSTR, bool to VARIANT_BOOL, DateTime to an OLE Automation date, object to
 * VARIANT, and interface pointers to wrappers. None of the members uses PreserveSig, so a failing
 * HRESULT from the server surfaces as an exception and not as a return value. Member order,
 * signatures and DispIds must match the server's type library, because callers bind to them by
 * vtable slot and by dispatch id.
 */
namespace Interop.cyriRo
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport means no managed class implements this interface; an instance comes from casting a
    /// COM object, which issues QueryInterface for this Guid and throws InvalidCastException if the
    /// object lacks it. With no InterfaceType attribute the CLR treats the interface as dual and
    /// calls through the vtable in declaration order. Inserting, removing or reordering a member,
    /// or splitting a getter from its setter, shifts every later slot and sends calls to the wrong
    /// server method. FNonExtensible tells dispatch clients that the member set is fixed at run
    /// time.
    /// </summary>
    [ComImport]
    [Guid("29C44E1F-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNChart : II2_Dispatch
    {
        /// <summary>
        /// The restricted and hidden TypeLibFunc flags keep this getter out of type browsers and
        /// scripting clients, but C# can still call it; it returns a plain 32-bit int.
        /// </summary>
        [DispId(0x60020000)]
        int GetpThis { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000), TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] get; }

        /// <summary>
        /// Read-only properties like this one have only a getter and take one DispId. The returned
        /// interface pointer is wrapped in a runtime callable wrapper, and a null pointer from the
        /// server arrives as null.
        /// </summary>
        [DispId(0x60030000)]
        LNAnalysisAttributeClassCollection AnalysisAttributeClasses { [DispId(0x60030000), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// The getter returns a collection object, not a snapshot array, so each read crosses into
        /// the server again.
        /// </summary>
        [DispId(0x60030001)]
        LNAttributeClassCollection AttributeClasses { [DispId(0x60030001), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// A read-write property uses two DispIds in this listing. It takes 0x60030002 for both
        /// accessors and leaves 0x60030003 unused, so the next member starts at 0x60030004. The
        /// setter's [param: In] sends the interface pointer to the server and copies nothing back.
        /// </summary>
        [DispId(0x60030002)]
        LNFont AttributeStyle { [DispId(0x60030002), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [DispId(0x60030002), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// The int passes through unchanged as a 32-bit value in both directions; the server alone
        /// decides how it reads the bits.
        /// </summary>
        [DispId(0x60030004)]
        int BackColour { [DispId(0x60030004), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x60030004), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// bool crosses COM as VARIANT_BOOL, so true is sent as -1 and false as 0. A reply of any
        /// nonzero value reads back as true.
        /// </summary>
        [DispId(0x60030006)]
        bool BlankLinkLabels { [DispId(0x60030006), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x60030006), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// IndexerName gives this indexer the COM property name Boxes, so C# reads it as
        /// chart[mask, id] and the compiled getter is get_Boxes. Unlike get_ChartItems, both
        /// arguments must be given, because neither has a default.
        /// </summary>
        [IndexerName("Boxes"), DispId(0x60030008)]
        LNBoxIterator this[[In] ChartItemSelectionMask SelMask, [In] int Id] { [DispId(0x60030008), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// ChartMinX, ChartMinY, ChartWidth and ChartHeight are all read-only ints, so callers can
        /// read these values but cannot set them through this interface.
        /// </summary>
        [DispId(0x60030009)]
        int ChartHeight { [DispId(0x60030009), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// SpecialName marks this as the getter of a parameterised COM property that C# cannot
        /// express as a property. Call it as a method, arguments in this order; left out, they
        /// select every item. The build adds the property over it (build/IndexedProperties), so
        /// VB calls it as ChartItems(SelMask, Id).
        /// </summary>
        [DispId(0x6003000A), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNChartItemIterator get_ChartItems([In] ChartItemSelectionMask SelMask = ChartItemSelectionMask.ChartItemsAll, [In] int Id = 0);
        /// <summary>
        /// 0x6003000B directly follows the 0x6003000A of get_ChartItems, because each read-only
        /// member takes only one id.
        /// </summary>
        [DispId(0x6003000B)]
        int ChartMinX { [DispId(0x6003000B), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x6003000C)]
        int ChartMinY { [DispId(0x6003000C), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x6003000D)]
        int ChartWidth { [DispId(0x6003000D), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Neither argument has a default here, so C# callers must pass a mask and an id. That is
        /// unlike get_ChartItems, get_Ends and get_Themes, where both can be left out.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6003000E)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNCircleIterator get_Circles([In] ChartItemSelectionMask SelMask, [In] int Id);
        /// <summary>
        /// Returns the commands object as an interface wrapper; the property has no setter.
        /// </summary>
        [DispId(0x6003000F)]
        LNCommands Commands { [DispId(0x6003000F), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// A read-only int passed straight through from the server.
        /// </summary>
        [DispId(0x60030010)]
        int CommandState { [DispId(0x60030010), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Unlike the get_ iterator methods, this property takes no selection mask or id, so it has
        /// no parameter to filter the iterator it returns.
        /// </summary>
        [DispId(0x60030011)]
        LNConnectionIterator Connections { [DispId(0x60030011), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Stored through a VARIANT_BOOL setter; any bool assigned here goes to the server
        /// unchanged.
        /// </summary>
        [DispId(0x60030012)]
        bool CoverSheetShowOnOpen { [DispId(0x60030012), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x60030012), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// The Current*Style properties from here down to CurrentThemeStyle all follow one pattern.
        /// Each is a read-write interface property with a two-id gap, whose getter returns a
        /// wrapper and whose setter sends an interface pointer in. The same style types are taken
        /// by the matching Create* item methods below.
        /// </summary>
        [DispId(0x60030014)]
        LNBoxStyle CurrentBoxStyle { [DispId(0x60030014), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [DispId(0x60030014), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(0x60030016)]
        LNCircleStyle CurrentCircleStyle { [DispId(0x60030016), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030016)] set; }

        [DispId(0x60030018)]
        LNConnectionStyle CurrentConnectionStyle { [DispId(0x60030018), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030018)] set; }

        /// <summary>
        /// Only the order of attributes on the getter differs from its neighbours; attribute order
        /// has no effect on marshaling.
        /// </summary>
        [DispId(0x6003001A)]
        LNEventStyle CurrentEventStyle { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001A)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [DispId(0x6003001A), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(0x6003001C)]
        LNIconStyle CurrentIconStyle { [DispId(0x6003001C), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [DispId(0x6003001C), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(0x6003001E)]
        LNLabelStyle CurrentLabelStyle { [DispId(0x6003001E), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001E)] set; }

        [DispId(0x60030020)]
        LNLinkStyle CurrentLinkStyle { [DispId(0x60030020), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030020)] set; }

        /// <summary>
        /// Its type matches the Style parameter of both CreateOleItemFromPath and
        /// CreateOleItemFromProgID.
        /// </summary>
        [DispId(0x60030022)]
        LNOleItemStyle CurrentOleItemStyle { [DispId(0x60030022), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [DispId(0x60030022), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(0x60030024)]
        LNTextBlockStyle CurrentTextBlockStyle { [DispId(0x60030024), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [DispId(0x60030024), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// CurrentThemeStyle ends the Current*Style group. Its type matches the Style parameter of
        /// CreateTheme.
        /// </summary>
        [DispId(0x60030026)]
        LNThemeStyle CurrentThemeStyle { [DispId(0x60030026), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [DispId(0x60030026), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// SpecialName marks this and set_CurrentUserPalette as the two halves of one parameterised
        /// property under DispId 0x60030028. The ItemType mask selects which value is read.
        /// </summary>
        [DispId(0x60030028), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        int get_CurrentUserPalette([In] ChartItemTypeMask ItemType);
        /// <summary>
        /// As for a COM propput, the value comes last, after the index argument. Both methods share
        /// DispId 0x60030028, which is why the next member jumps to 0x6003002A.
        /// </summary>
        [DispId(0x60030028), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_CurrentUserPalette([In] ChartItemTypeMask ItemType, [In] int RetVal);
        /// <summary>
        /// Returns a map object; there is no setter, so callers change entries through the returned
        /// object rather than by assigning a new map.
        /// </summary>
        [DispId(0x6003002A)]
        LNCustomPropertyMap CustomProperties { [DispId(0x6003002A), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Looks up a database proxy by an int index. DatabaseCount, AddDatabase and DeleteDatabase
        /// work with the same set, and the index is passed to the server unchanged.
        /// </summary>
        [DispId(0x6003002B), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNDatabaseProxy get_Database([In] int Index);
        /// <summary>
        /// Read-only count that callers can use to bound the Index passed to get_Database and
        /// DeleteDatabase.
        /// </summary>
        [DispId(0x6003002C)]
        int DatabaseCount { [DispId(0x6003002C), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Takes an X position as an int and returns a DateTime, which the marshaler converts from
        /// an OLE Automation date. get_PositionAtDateTime has the reverse signature.
        /// </summary>
        [DispId(0x6003002D), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        DateTime get_DateTimeAtPosition([In] int X);
        /// <summary>
        /// Returns a collection of date-time formats as an interface wrapper.
        /// </summary>
        [DispId(0x6003002E)]
        LNDateTimeFormatCollection DateTimeFormats { [DispId(0x6003002E), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Same LNFont type as AttributeStyle but under its own DispIds, so the two are separate
        /// properties on the server.
        /// </summary>
        [DispId(0x6003002F)]
        LNFont DefaultAttributeFont { [DispId(0x6003002F), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [DispId(0x6003002F), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Enum values marshal as their underlying integer. The ChartPropertyPage type matches the
        /// Pages and FocusPage parameters of EditChartProperties.
        /// </summary>
        [DispId(0x60030031)]
        ChartPropertyPage DefaultChartPropPages { [DispId(0x60030031), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x60030031), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Its type is ChartItemPropertyPage, the type taken by the item and selection editing
        /// methods below.
        /// </summary>
        [DispId(0x60030033)]
        ChartItemPropertyPage DefaultCIPropPages { [DispId(0x60030033), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x60030033), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Typed object and marshaled as a VARIANT, so the value can hold any variant type; callers
        /// must check the runtime type of what they read. DefaultDateTimeForNewChart, by contrast,
        /// is a typed DateTime.
        /// </summary>
        [DispId(0x60030035)]
        object DefaultDate { [DispId(0x60030035), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Struct)] get; [param: In, MarshalAs(UnmanagedType.Struct)] [DispId(0x60030035), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Marshaled as an OLE Automation date in both directions.
        /// </summary>
        [DispId(0x60030037)]
        DateTime DefaultDateTimeForNewChart { [DispId(0x60030037), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x60030037), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// A double passed through as an 8-byte IEEE value.
        /// </summary>
        [DispId(0x60030039)]
        double DefaultLinkSpacing { [DispId(0x60030039), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x60030039), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Same enum type as the Pages and FocusPage arguments of EditDefaultStyles.
        /// </summary>
        [DispId(0x6003003B)]
        ChartItemPropertyPage DefaultStylePropPages { [DispId(0x6003003B), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x6003003B), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// A read-write double; no range is enforced on the managed side, so any double, including
        /// NaN, reaches the server.
        /// </summary>
        [DispId(0x6003003D)]
        double DefaultTickRate { [DispId(0x6003003D), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x6003003D), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Both arguments have defaults, so get_Ends() sends ChartItemsAll and 0. The defaults are
        /// compiled into each caller, so changing them here affects only code rebuilt against this
        /// interface.
        /// </summary>
        [DispId(0x6003003F), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEndIterator get_Ends([In] ChartItemSelectionMask SelMask = ChartItemSelectionMask.ChartItemsAll, [In] int Id = 0);
        /// <summary>
        /// Only Id has a default here, so C# callers must always pass SelMask; C# allows optional
        /// parameters only after required ones.
        /// </summary>
        [DispId(0x60030040), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEntityIterator get_Entities([In] ChartItemSelectionMask SelMask, [In] int Id = 0);
        [DispId(0x60030041)]
        LNEntityTypeCollection EntityTypes { [DispId(0x60030041), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Both arguments are required, as for get_Circles.
        /// </summary>
        [DispId(0x60030042), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEventIterator get_Events([In] ChartItemSelectionMask SelMask, [In] int Id);
        /// <summary>
        /// The returned BSTR is copied into a managed string and freed by the marshaler, so the
        /// caller owns nothing unmanaged. It is read-only, so a new file name can reach the server
        /// only through calls such as SaveChart or LoadChart.
        /// </summary>
        [DispId(0x60030043)]
        string Filename { [DispId(0x60030043), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// Read-only item getter; FirstItem and LastItem share the LNPositionedItem type with the
        /// three position-based lookups below.
        /// </summary>
        [DispId(0x60030044)]
        LNPositionedItem FirstItem { [DispId(0x60030044), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Takes an X position as a plain int and returns one LNPositionedItem wrapper, or null if
        /// the server returns a null pointer.
        /// </summary>
        [DispId(0x60030045), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNPositionedItem get_FirstItemAtPosition([In] int X);
        /// <summary>
        /// Same signature as get_FirstItemAtPosition, under its own DispId.
        /// </summary>
        [DispId(0x60030046), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNPositionedItem get_FirstItemLeftOfPosition([In] int X);
        [DispId(0x60030047), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNPositionedItem get_FirstItemRightOfPosition([In] int X);
        /// <summary>
        /// GradeOne, GradeThree and GradeTwo are declared in that order with DispIds 0x60030048 to
        /// 0x6003004A. Putting them in numeric order would move GradeTwo's vtable slot and break
        /// calls.
        /// </summary>
        [DispId(0x60030048)]
        CStringCollection GradeOne { [DispId(0x60030048), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60030049)]
        CStringCollection GradeThree { [DispId(0x60030049), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x6003004A)]
        CStringCollection GradeTwo { [DispId(0x6003004A), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// GridHeightSize and GridWidthSize are doubles, while the chart extents above are ints.
        /// Code that mixes the two must convert explicitly.
        /// </summary>
        [DispId(0x6003004B)]
        double GridHeightSize { [DispId(0x6003004B), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x6003004B), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(0x6003004D)]
        bool GridVisibleOnAllViews { [DispId(0x6003004D), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x6003004D), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(0x6003004F)]
        double GridWidthSize { [DispId(0x6003004F), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x6003004F), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// A read-only BSTR converted to a managed string; nothing on the managed side parses it as
        /// a Guid.
        /// </summary>
        [DispId(0x60030051)]
        string GuidId { [DispId(0x60030051), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x60030052)]
        bool HideMatchingTimeZoneFormat { [DispId(0x60030052), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x60030052), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Returns the layout object; the property has no setter.
        /// </summary>
        [DispId(0x60030054)]
        LNHorizontalLayout HorizontalLayout { [DispId(0x60030054), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Both arguments are required, as for get_Circles.
        /// </summary>
        [DispId(0x60030055), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNIconIterator get_Icons([In] ChartItemSelectionMask SelMask, [In] int Id);
        /// <summary>
        /// The IconFile string is sent as a BSTR. A null string marshals as a null BSTR, and how
        /// the server treats that is up to the server.
        /// </summary>
        [DispId(0x60030056), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEntitySemanticType get_IconSemanticType([In, MarshalAs(UnmanagedType.BStr)] string IconFile);
        [DispId(0x60030057)]
        bool IsBackColourFilled { [DispId(0x60030057), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x60030057), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// An enum property marshaled as its integer value in both directions.
        /// </summary>
        [DispId(0x60030059)]
        LabelMergeAndPasteRule LabelRule { [DispId(0x60030059), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x60030059), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Both arguments are required, as for get_Circles.
        /// </summary>
        [DispId(0x6003005B), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNLabelIterator get_Labels([In] ChartItemSelectionMask SelMask, [In] int Id);
        [DispId(0x6003005C)]
        bool LabelSumNumericLinks { [DispId(0x6003005C), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x6003005C), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Mirrors FirstItem under its own DispId.
        /// </summary>
        [DispId(0x6003005E)]
        LNPositionedItem LastItem { [DispId(0x6003005E), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Like get_Entities, SelMask is required and Id defaults to 0.
        /// </summary>
        [DispId(0x6003005F), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNLinkIterator get_Links([In] ChartItemSelectionMask SelMask, [In] int Id = 0);
        [DispId(0x60030060)]
        LNLinkTypeCollection LinkTypes { [DispId(0x60030060), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// A settable flag. ClearModified is a separate method under its own DispId, so code can
        /// clear it either way.
        /// </summary>
        [DispId(0x60030061)]
        bool Modified { [DispId(0x60030061), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x60030061), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Both arguments are required, as for get_Circles.
        /// </summary>
        [DispId(0x60030063), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNOleItemIterator get_OleItems([In] ChartItemSelectionMask SelMask, [In] int Id);
        [DispId(0x60030064)]
        LNPaletteCollection Palettes { [DispId(0x60030064), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60030065)]
        string Path { [DispId(0x60030065), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// Takes a DateTime, sent as an OLE Automation date, and returns an int position.
        /// get_DateTimeAtPosition has the reverse signature.
        /// </summary>
        [DispId(0x60030066), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        int get_PositionAtDateTime([In] DateTime Value);
        /// <summary>
        /// Unlike the get_ iterator methods, this iterator property takes no selection arguments.
        /// </summary>
        [DispId(0x60030067)]
        LNPositionedItemIterator PositionedItems { [DispId(0x60030067), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60030068)]
        LNPrintSettings PrintSettings { [DispId(0x60030068), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60030069)]
        LNPropertyBagCollection PropertyBags { [DispId(0x60030069), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Read-only int. It sits with SuspendRedraw and ResumeRedraw under DispIds of its own.
        /// </summary>
        [DispId(0x6003006A)]
        int RedrawSuspendCount { [DispId(0x6003006A), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x6003006B)]
        bool RevealHidden { [DispId(0x6003006B), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x6003006B), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// X is passed by reference, so callers must supply a variable, not a literal. Unlike
        /// ConstrainPoint, the parameter carries only [In].
        /// </summary>
        [DispId(0x6003006D), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        DateTime get_RoundedDateTimeNearPosition([In] ref int X);
        /// <summary>
        /// Returns the manager object; it has no setter.
        /// </summary>
        [DispId(0x6003006E)]
        LNSemanticTypeManager SemanticTypeManager { [DispId(0x6003006E), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x6003006F)]
        bool ShowAllFlag { [DispId(0x6003006F), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x6003006F), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// A VARIANT_BOOL read-write property like SnapToGrid below.
        /// </summary>
        [DispId(0x60030071)]
        bool ShowPages { [DispId(0x60030071), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x60030071), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Returns a collection object; there is no setter.
        /// </summary>
        [DispId(0x60030073)]
        LNSnapshotCollection Snapshots { [DispId(0x60030073), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60030074)]
        bool SnapToGrid { [DispId(0x60030074), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x60030074), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Same CStringCollection type as the GradeOne to GradeThree properties.
        /// </summary>
        [DispId(0x60030076)]
        CStringCollection SourceHints { [DispId(0x60030076), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60030077)]
        LNStrengthCollection Strengths { [DispId(0x60030077), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Returns the summary object; there is no setter.
        /// </summary>
        [DispId(0x60030078)]
        LNSummary Summary { [DispId(0x60030078), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Both arguments are required, as for get_Circles.
        /// </summary>
        [DispId(0x60030079), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNTextBlockIterator get_TextBlocks([In] ChartItemSelectionMask SelMask, [In] int Id);
        /// <summary>
        /// Both arguments have defaults, as for get_Ends.
        /// </summary>
        [DispId(0x6003007A), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNThemeIterator get_Themes([In] ChartItemSelectionMask SelMask = ChartItemSelectionMask.ChartItemsAll, [In] int Id = 0);
        [DispId(0x6003007B)]
        LNTimeBar TimeBar { [DispId(0x6003007B), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// A read-write interface property, so callers can swap the time-zone object.
        /// UseLocalTimeZone and TimeZoneSystem are separate members.
        /// </summary>
        [DispId(0x6003007C)]
        LNTimeZone TimeZone { [DispId(0x6003007C), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [DispId(0x6003007C), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(0x6003007E)]
        LNTimeZoneSystem TimeZoneSystem { [DispId(0x6003007E), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Returns the undo engine object. ClearUndoStack is a separate direct call on the chart.
        /// </summary>
        [DispId(0x6003007F)]
        LNUndoEngine UndoEngine { [DispId(0x6003007F), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60030080)]
        bool UseDefaultLinkSpacingWhenDragging { [DispId(0x60030080), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x60030080), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(0x60030082)]
        bool UseLocalTimeZone { [DispId(0x60030082), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x60030082), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(0x60030084)]
        bool UseWiringHeightForThemeIcon { [DispId(0x60030084), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x60030084), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Returns a collection object; there is no setter.
        /// </summary>
        [DispId(0x60030086)]
        LNViewportCollection Viewports { [DispId(0x60030086), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// WiringDistanceFar, WiringDistanceNear, WiringHeight and WiringSpacing are independent
        /// double properties. Nothing here checks any ordering between them, so any combination
        /// reaches the server.
        /// </summary>
        [DispId(0x60030087)]
        double WiringDistanceFar { [DispId(0x60030087), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x60030087), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(0x60030089)]
        double WiringDistanceNear { [DispId(0x60030089), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x60030089), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(0x6003008B)]
        double WiringHeight { [DispId(0x6003008B), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x6003008B), MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(0x6003008D)]
        double WiringSpacing { [DispId(0x6003008D), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x6003008D), MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// All four strings are sent as BSTRs in this order. Swapping ClassName and ClassID
        /// compiles, since both are strings, but hands the server the wrong values. The returned
        /// proxy is the same type that get_Database yields.
        /// </summary>
        [DispId(0x6003008F), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNDatabaseProxy AddDatabase([In, MarshalAs(UnmanagedType.BStr)] string ClassName, [In, MarshalAs(UnmanagedType.BStr)] string ClassID, [MarshalAs(UnmanagedType.BStr), In] string InstanceName, [MarshalAs(UnmanagedType.BStr), In] string ConnectString);
        /// <summary>
        /// Takes a semantic type interface and returns a property semantic type; no managed logic
        /// is involved in choosing it.
        /// </summary>
        [DispId(0x60030090), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNPropertySemanticType AssumedSemanticTypeForDateTime([In, MarshalAs(UnmanagedType.Interface)] LNSemanticType EffectiveSemanticType);
        /// <summary>
        /// Same signature as AssumedSemanticTypeForDateTime but under DispId 0x60030091.
        /// </summary>
        [DispId(0x60030091), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNPropertySemanticType AssumedSemanticTypeForLabel([MarshalAs(UnmanagedType.Interface), In] LNSemanticType EffectiveSemanticType);
        /// <summary>
        /// Takes the entity, a new identity string and a database key, and returns a merge result
        /// object that callers inspect for the outcome.
        /// </summary>
        [DispId(0x60030092), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEntityMergeResult ChangeEntityKeys([MarshalAs(UnmanagedType.Interface), In] LNEntity EntityToChange, [MarshalAs(UnmanagedType.BStr), In] string NewIdentity, [MarshalAs(UnmanagedType.Interface), In] LNDatabaseKey DbKey);
        /// <summary>
        /// A void call with no arguments; a failure shows up only as an exception from the failing
        /// HRESULT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030093)]
        void ClearModified();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030094)]
        void ClearSelection();
        [DispId(0x60030095), MethodImpl(MethodImplOptions.InternalCall)]
        void ClearUndoStack();
        /// <summary>
        /// Both coordinates are [In, Out] by reference, so the server can rewrite them. Callers
        /// must read X and Y after the call rather than reuse their earlier values.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030096)]
        void ConstrainPoint([In, Out] ref int X, [In, Out] ref int Y);
        /// <summary>
        /// Six arguments in a fixed order, three of them bool. Swapping the UserCanAdd,
        /// UserCanRemove and UserAttribute flags compiles without error, so keep the order when
        /// changing calls.
        /// </summary>
        [DispId(0x60030097), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNAttributeClass CreateAttributeClass([MarshalAs(UnmanagedType.BStr), In] string Name, [In] AttributeType Type, [MarshalAs(UnmanagedType.BStr), In] string IconFile, [In] bool UserCanAdd, [In] bool UserCanRemove, [In] bool UserAttribute);
        /// <summary>
        /// The style must exist before the call, either from CreateBoxStyle or CurrentBoxStyle.
        /// Only box and OLE item creation take Width and Height. Label and Identity are both
        /// strings, so their order matters; GenerateUniqueIdentity returns a string that fits the
        /// Identity slot.
        /// </summary>
        [DispId(0x60030098), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNBox CreateBox([MarshalAs(UnmanagedType.Interface), In] LNBoxStyle Style, [In] int X, [In] int Y, [In, MarshalAs(UnmanagedType.BStr)] string Label, [MarshalAs(UnmanagedType.BStr), In] string Identity, [In] int Width, [In] int Height);
        /// <summary>
        /// Each Create*Style method takes no arguments and returns a new style wrapper. That
        /// wrapper can be passed to the matching Create item method or assigned to the matching
        /// Current*Style property.
        /// </summary>
        [DispId(0x60030099), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNBoxStyle CreateBoxStyle();
        /// <summary>
        /// The same Style, X, Y, Label, Identity shape is shared by CreateEvent, CreateIcon,
        /// CreateTextBlock and CreateTheme.
        /// </summary>
        [DispId(0x6003009A), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNCircle CreateCircle([In, MarshalAs(UnmanagedType.Interface)] LNCircleStyle Style, [In] int X, [In] int Y, [In, MarshalAs(UnmanagedType.BStr)] string Label, [In, MarshalAs(UnmanagedType.BStr)] string Identity);
        [DispId(0x6003009B), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNCircleStyle CreateCircleStyle();
        /// <summary>
        /// Returns a new LNCIStyle wrapper; none of the item-creating methods in this interface
        /// takes that type.
        /// </summary>
        [DispId(0x6003009C), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNCIStyle CreateCIStyle();
        [DispId(0x6003009D), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNConnectionStyle CreateConnectionStyle();
        [DispId(0x6003009E), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEntityStyle CreateEntityStyle();
        /// <summary>
        /// The style comes first, as for CreateCircle, and can be CurrentEventStyle or one from
        /// CreateEventStyle.
        /// </summary>
        [DispId(0x6003009F), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEvent CreateEvent([In, MarshalAs(UnmanagedType.Interface)] LNEventStyle Style, [In] int X, [In] int Y, [In, MarshalAs(UnmanagedType.BStr)] string Label, [In, MarshalAs(UnmanagedType.BStr)] string Identity);
        [DispId(0x600300A0), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEventStyle CreateEventStyle();
        [DispId(0x600300A1), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNIcon CreateIcon([In, MarshalAs(UnmanagedType.Interface)] LNIconStyle Style, [In] int X, [In] int Y, [In, MarshalAs(UnmanagedType.BStr)] string Label, [MarshalAs(UnmanagedType.BStr), In] string Identity);
        [DispId(0x600300A2), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNIconStyle CreateIconStyle();
        /// <summary>
        /// Unlike the other item creators, CreateLabel takes no Identity, only Style, position and
        /// label text.
        /// </summary>
        [DispId(0x600300A3), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNLabel CreateLabel([In, MarshalAs(UnmanagedType.Interface)] LNLabelStyle Style, [In] int X, [In] int Y, [MarshalAs(UnmanagedType.BStr), In] string Label);
        [DispId(0x600300A4), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNLabelStyle CreateLabelStyle();
        /// <summary>
        /// Needs two existing LNEnd objects and a style; both ends must be obtained before the
        /// call. TransferLink later changes ends through the same LNEnd type.
        /// </summary>
        [DispId(0x600300A5), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNLink CreateLink([In, MarshalAs(UnmanagedType.Interface)] LNLinkStyle Style, [MarshalAs(UnmanagedType.Interface), In] LNEnd EndFrom, [In, MarshalAs(UnmanagedType.Interface)] LNEnd EndTo, [MarshalAs(UnmanagedType.BStr), In] string Label);
        [DispId(0x600300A6), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNLinkStyle CreateLinkStyle();
        /// <summary>
        /// Shares the CreateBox arguments and adds PathName and AsLink; the bool is sent as
        /// VARIANT_BOOL.
        /// </summary>
        [DispId(0x600300A7), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNOleItem CreateOleItemFromPath([MarshalAs(UnmanagedType.Interface), In] LNOleItemStyle Style, [In] int X, [In] int Y, [MarshalAs(UnmanagedType.BStr), In] string Label, [In, MarshalAs(UnmanagedType.BStr)] string Identity, [In] int Width, [In] int Height, [MarshalAs(UnmanagedType.BStr), In] string PathName, [In] bool AsLink);
        /// <summary>
        /// Same as CreateOleItemFromPath up to Height, then takes a ProgID string instead of a path
        /// and link flag.
        /// </summary>
        [DispId(0x600300A8), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNOleItem CreateOleItemFromProgID([MarshalAs(UnmanagedType.Interface), In] LNOleItemStyle Style, [In] int X, [In] int Y, [In, MarshalAs(UnmanagedType.BStr)] string Label, [MarshalAs(UnmanagedType.BStr), In] string Identity, [In] int Width, [In] int Height, [MarshalAs(UnmanagedType.BStr), In] string ProgID);
        [DispId(0x600300A9), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNOleItemStyle CreateOleItemStyle();
        /// <summary>
        /// Same shape as CreateCircle with a LNTextBlockStyle style.
        /// </summary>
        [DispId(0x600300AA), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNTextBlock CreateTextBlock([MarshalAs(UnmanagedType.Interface), In] LNTextBlockStyle Style, [In] int X, [In] int Y, [In, MarshalAs(UnmanagedType.BStr)] string Label, [MarshalAs(UnmanagedType.BStr), In] string Identity);
        [DispId(0x600300AB), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNTextBlockStyle CreateTextBlockStyle();
        /// <summary>
        /// The LNTheme it returns is the type CreateTimeableLink takes for both of its ends.
        /// </summary>
        [DispId(0x600300AC), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNTheme CreateTheme([MarshalAs(UnmanagedType.Interface), In] LNThemeStyle Style, [In] int X, [In] int Y, [In, MarshalAs(UnmanagedType.BStr)] string Label, [In, MarshalAs(UnmanagedType.BStr)] string Identity);
        [DispId(0x600300AD), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNThemeStyle CreateThemeStyle();
        /// <summary>
        /// Unlike CreateLink, the ends are two LNTheme objects plus an X position, and there is no
        /// Identity argument.
        /// </summary>
        [DispId(0x600300AE), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNLink CreateTimeableLink([In, MarshalAs(UnmanagedType.Interface)] LNLinkStyle Style, [In, MarshalAs(UnmanagedType.Interface)] LNTheme ThemeFrom, [In, MarshalAs(UnmanagedType.Interface)] LNTheme ThemeTo, [In] int X, [In, MarshalAs(UnmanagedType.BStr)] string Label);
        /// <summary>
        /// Removes by the same int index that get_Database uses. Proxies read earlier are separate
        /// wrappers, and this call does not null them on the managed side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x600300AF)]
        void DeleteDatabase([In] int Index);
        /// <summary>
        /// SubPageIndex and ItemIndex are optional VARIANTs, so callers may leave them out. How the
        /// server reads an omitted argument is up to the server.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x600300B0)]
        void EditChartItemProperties([MarshalAs(UnmanagedType.Interface), In] LNChartItem ChartItem, [In] ChartItemPropertyPage Pages, [In] ChartItemPropertyPage FocusPage, [In, Optional, MarshalAs(UnmanagedType.Struct)] object SubPageIndex, [Optional, In, MarshalAs(UnmanagedType.Struct)] object ItemIndex);
        /// <summary>
        /// Pages and FocusPage are both ChartPropertyPage values, the same enum as
        /// DefaultChartPropPages.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x600300B1)]
        void EditChartProperties([In] ChartPropertyPage Pages, [In] ChartPropertyPage FocusPage);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x600300B2)]
        void EditDefaultStyles([In] ChartItemPropertyPage Pages, [In] ChartItemPropertyPage FocusPage);
        /// <summary>
        /// Same as EditChartItemProperties without the two optional VARIANT indexes, under its own
        /// DispId.
        /// </summary>
        [DispId(0x600300B3), MethodImpl(MethodImplOptions.InternalCall)]
        void EditItemProperties([In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In] ChartItemPropertyPage Pages, [In] ChartItemPropertyPage FocusPage);
        /// <summary>
        /// Takes no item; it works on whatever the server holds as the selection, which
        /// ClearSelection empties.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x600300B4)]
        void EditSelectionProperties([In] ChartItemPropertyPage Pages, [In] ChartItemPropertyPage FocusPage);
        /// <summary>
        /// Looks up by an int id and returns a wrapper, or null if the server returns a null
        /// pointer.
        /// </summary>
        [DispId(0x600300B5), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNChartItem FindChartItemById([In] int Id);
        [DispId(0x600300B6), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEntity FindEntityByIdentity([MarshalAs(UnmanagedType.BStr), In] string Identity);
        /// <summary>
        /// Same return type as FindEntityByIdentity, but keyed by an LNDatabaseKey interface
        /// instead of a string.
        /// </summary>
        [DispId(0x600300B7), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEntity FindEntityByKey([MarshalAs(UnmanagedType.Interface), In] LNDatabaseKey Key);
        /// <summary>
        /// Returns an iterator rather than a single link, since a key lookup here yields a set.
        /// </summary>
        [DispId(0x600300B8), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNLinkIterator FindLinksByKey([MarshalAs(UnmanagedType.Interface), In] LNDatabaseKey Key);
        [DispId(0x600300B9), MethodImpl(MethodImplOptions.InternalCall)]
        void ForceRedraw();
        /// <summary>
        /// Returns a BSTR that the marshaler copies to a managed string and frees.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x600300BA)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GenerateUniqueIdentity();
        /// <summary>
        /// The enum argument chooses which kind of checkpoint is returned, as an interface wrapper.
        /// </summary>
        [DispId(0x600300BB), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNChartCheckpoint GetChartCheckpoint([In] ChartCheckpointType CheckpointType);
        [DispId(0x600300BC), MethodImpl(MethodImplOptions.InternalCall)]
        void Initialise();
        /// <summary>
        /// The path goes to the server as a BSTR; failures reach the caller as exceptions from the
        /// HRESULT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x600300BD)]
        void LoadChart([In, MarshalAs(UnmanagedType.BStr)] string FilePath);
        /// <summary>
        /// MergeOperation is an AttributeBehaviour enum sent as its integer; both classes are
        /// passed as interface pointers.
        /// </summary>
        [DispId(0x600300BE), MethodImpl(MethodImplOptions.InternalCall)]
        void MergeAttributeClasses([MarshalAs(UnmanagedType.Interface), In] LNAttributeClass SourceClass, [MarshalAs(UnmanagedType.Interface), In] LNAttributeClass DestClass, [In] AttributeBehaviour MergeOperation);
        [DispId(0x600300BF), MethodImpl(MethodImplOptions.InternalCall)]
        void RefreshPrinterSettings();
        /// <summary>
        /// A void call with no arguments, forwarded to the server as is.
        /// </summary>
        [DispId(0x600300C0), MethodImpl(MethodImplOptions.InternalCall)]
        void ReleaseFile();
        /// <summary>
        /// ResumeRedraw and SuspendRedraw are separate calls with no arguments. RedrawSuspendCount
        /// can be read at any point to see the server's current count.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x600300C1)]
        void ResumeRedraw();
        /// <summary>
        /// SaveChart and SaveCopyOfChart share one signature under different DispIds, so calling
        /// the wrong one compiles without warning.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x600300C2)]
        void SaveChart([MarshalAs(UnmanagedType.BStr), In] string FilePath);
        [DispId(0x600300C3), MethodImpl(MethodImplOptions.InternalCall)]
        void SaveCopyOfChart([MarshalAs(UnmanagedType.BStr), In] string FilePath);
        /// <summary>
        /// All four values are out parameters that the server writes. Callers need no initial
        /// values, but must pass four variables in the Major, Minor, Point, Build order.
        /// </summary>
        [DispId(0x600300C4), MethodImpl(MethodImplOptions.InternalCall)]
        void SavedVersion(out int Major, out int Minor, out int Point, out int Build);
        /// <summary>
        /// The selected type is [In, Out] by reference: the passed value is sent in and the server
        /// may replace it. The bool result and the ref value must be read together after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x600300C5)]
        bool SelectEntitySemanticType([In, MarshalAs(UnmanagedType.BStr)] string Title, [In] bool AllowNoSelection, [In] bool ShowEffectiveSemanticTypesOnly, [MarshalAs(UnmanagedType.Interface), In, Out] ref LNEntitySemanticType SelectedEntitySemanticType);
        [DispId(0x600300C6), MethodImpl(MethodImplOptions.InternalCall)]
        bool SelectLinkSemanticType([MarshalAs(UnmanagedType.BStr), In] string Title, [In] bool AllowNoSelection, [In] bool ShowEffectiveSemanticTypesOnly, [In, MarshalAs(UnmanagedType.Interface), Out] ref LNLinkSemanticType SelectedLinkSemanticType);
        /// <summary>
        /// Unlike the entity and link selectors, this one takes a SemanticDataType Branch in place
        /// of the effective-types-only flag.
        /// </summary>
        [DispId(0x600300C7), MethodImpl(MethodImplOptions.InternalCall)]
        bool SelectPropertySemanticType([MarshalAs(UnmanagedType.BStr), In] string Title, [In] bool AllowNoSelection, [In] SemanticDataType Branch, [MarshalAs(UnmanagedType.Interface), In, Out] ref LNPropertySemanticType SelectedPropertySemanticType);
        /// <summary>
        /// The ReadOnly flag goes in as VARIANT_BOOL and a bool comes back.
        /// </summary>
        [DispId(0x600300C8), MethodImpl(MethodImplOptions.InternalCall)]
        bool ShowCoverSheet([In] bool ReadOnly);
        /// <summary>
        /// Takes two old X bounds and two new ones, plus a StretchOption enum, all passed as plain
        /// values.
        /// </summary>
        [DispId(0x600300C9), MethodImpl(MethodImplOptions.InternalCall)]
        void StretchArea([In] int X1, [In] int X2, [In] int NewX1, [In] int NewX2, [In] StretchOption Stretch);
        /// <summary>
        /// A void call with no arguments, paired by name with ResumeRedraw.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x600300CA)]
        void SuspendRedraw();
        /// <summary>
        /// Takes the link and the new from and to ends, and returns a merge result object, as
        /// ChangeEntityKeys does for entities.
        /// </summary>
        [DispId(0x600300CB), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNLinkMergeResult TransferLink([In, MarshalAs(UnmanagedType.Interface)] LNLink Link, [In, MarshalAs(UnmanagedType.Interface)] LNEnd NewEndFrom, [MarshalAs(UnmanagedType.Interface), In] LNEnd NewEndTo);
    }
}

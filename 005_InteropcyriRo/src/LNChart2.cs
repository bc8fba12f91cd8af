/*
 * Declares the managed face of a COM chart object that extends LNChart: callers read and set
 * chart-wide options, walk its items through iterator objects, create items and styles, manage
 * attached databases, and load or save chart files. No member has a managed body; each is an
 * InternalCall forwarded through the runtime-callable wrapper to the native object, with arguments
 * converted as the MarshalAs and In/Out attributes say. The Create*Style methods return the same
 * style types that CreateBox, CreateCircle, CreateLink and the other creators take as their first
 * argument, and that the Current*Style properties get and set. Calls that return a failing HRESULT
 * are raised in .NET as exceptions rather than returned as codes.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using stdole;

namespace Interop.cyriRo
{
    /// <summary>
    /// ComImport means the runtime never looks for a managed implementation; a reference is
    /// obtained by casting a COM object's wrapper to this interface, and that cast succeeds only if
    /// the object answers QueryInterface for the GUID below. Member declaration order fixes the
    /// vtable slot each call goes through, so members must not be reordered, inserted or removed
    /// unless the native interface changes the same way. With no InterfaceType attribute the
    /// interface is treated as dual, so the DispId values also serve late-bound callers.
    /// </summary>
    [TypeLibType((Int16)4288)]
    [Guid("29C44FB8-28D6-4C95-8DEF-A666763F5B70")]
    [ComImport]
    public interface LNChart2 : LNChart
    {
        /// <summary>
        /// Read-only getter that returns a plain 32-bit int straight from the native call, with no
        /// conversion on the way back.
        /// </summary>
        [DispId(1610743808)]
        int GetpThis { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc((Int16)65)] get; }
        /// <summary>
        /// Interface-typed returns like this come back as wrapped COM pointers; a null pointer from
        /// the native side arrives as null, so callers should check before use.
        /// </summary>
        [DispId(1610809344)]
        LNAnalysisAttributeClassCollection AnalysisAttributeClasses { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610809345)]
        LNAttributeClassCollection AttributeClasses { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// The setter hands an interface pointer to the chart; [In] means nothing is marshaled
        /// back, so the caller's reference still points at the same object after the call.
        /// </summary>
        [DispId(1610809346)]
        LNFont AttributeStyle { [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] [param: MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// Read and written as a raw int with no conversion; how the value is read as a colour is
        /// left to the native side.
        /// </summary>
        [DispId(1610809348)]
        int BackColour { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        /// <summary>
        /// bool properties on a COM interface marshal as VARIANT_BOOL by default, so true and false
        /// cross as the two-byte values -1 and 0.
        /// </summary>
        [DispId(1610809350)]
        bool BlankLinkLabels { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        /// <summary>
        /// IndexerName makes this the default indexer, stored in metadata as Boxes, so C# callers
        /// write chart[mask, id] instead of a method call. The other getters that take the same
        /// (ChartItemSelectionMask, int) pair cannot also be indexers, since C# allows only one
        /// indexer per signature, which is why they stay as get_ methods.
        /// </summary>
        [IndexerName("Boxes")]
        [DispId(1610809352)]
        LNBoxIterator this[[In] ChartItemSelectionMask SelMask, [In] int Id] { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Read-only; together with ChartMinX, ChartMinY and ChartWidth it reports the chart's
        /// extent as ints returned without conversion.
        /// </summary>
        [DispId(1610809353)]
        int ChartHeight { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// SpecialName marks this as the accessor of a COM property that takes arguments; C# cannot
        /// call such a property by name, so it is called as a method, passing the selection mask
        /// and id the same way as the Boxes indexer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610809354)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNChartItemIterator get_ChartItems([In] ChartItemSelectionMask SelMask, [In] int Id);
        [DispId(1610809355)]
        int ChartMinX { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(1610809356)]
        int ChartMinY { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(1610809357)]
        int ChartWidth { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// Same mask-and-id pattern as ChartItems and the Boxes indexer, but it returns an iterator
        /// typed for circles.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610809358)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNCircleIterator get_Circles([In] ChartItemSelectionMask SelMask, [In] int Id);
        /// <summary>
        /// Read-only interface getters like this one have no setter, so the object returned can be
        /// used but not swapped for another through this interface.
        /// </summary>
        [DispId(1610809359)]
        LNCommands Commands { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610809360)]
        int CommandState { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(1610809361)]
        LNConnectionIterator Connections { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610809362)]
        bool CoverSheetShowOnOpen { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        /// <summary>
        /// Each Current*Style property stores a style of the matching Create*Style type; the setter
        /// passes the style object by interface pointer, so later changes made through the caller's
        /// reference act on the object the chart holds.
        /// </summary>
        [DispId(1610809364)]
        LNBoxStyle CurrentBoxStyle { [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] [param: MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(1610809366)]
        LNCircleStyle CurrentCircleStyle { [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] [param: MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(1610809368)]
        LNConnectionStyle CurrentConnectionStyle { [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] [param: MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(1610809370)]
        LNEventStyle CurrentEventStyle { [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] [param: MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(1610809372)]
        LNIconStyle CurrentIconStyle { [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] [param: MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(1610809374)]
        LNLabelStyle CurrentLabelStyle { [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] [param: MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(1610809376)]
        LNLinkStyle CurrentLinkStyle { [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] [param: MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(1610809378)]
        LNOleItemStyle CurrentOleItemStyle { [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] [param: MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(1610809380)]
        LNTextBlockStyle CurrentTextBlockStyle { [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] [param: MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(1610809382)]
        LNThemeStyle CurrentThemeStyle { [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] [param: MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// The getter and setter share one DispId because they are the two accessors of one
        /// parameterized property; ItemType selects which entry is read, and the int result passes
        /// through unconverted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610809384)]
        int get_CurrentUserPalette([In] ChartItemTypeMask ItemType);
        /// <summary>
        /// The new value comes last, after the ItemType argument, as COM requires for a property
        /// put's value; swapping the two arguments would store under the wrong key.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610809384)]
        void set_CurrentUserPalette([In] ChartItemTypeMask ItemType, [In] int RetVal);
        /// <summary>
        /// Read-only; the returned map object is the way to reach the custom properties, since
        /// there is no setter here to replace it.
        /// </summary>
        [DispId(1610809386)]
        LNCustomPropertyMap CustomProperties { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Index picks one attached database; DatabaseCount gives how many there are. Whether
        /// indexing starts at 0 or 1 is decided by the native side; an index it rejects comes back
        /// as an exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610809387)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNDatabaseProxy get_Database([In] int Index);
        [DispId(1610809388)]
        int DatabaseCount { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// DateTime marshals to and from an OLE Automation DATE, so values outside that type's
        /// range, or precision finer than it can hold, may not survive the trip.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610809389)]
        DateTime get_DateTimeAtPosition([In] int X);
        /// <summary>
        /// Returns the chart's collection of date-time formats as a wrapped interface; it is
        /// read-only here, so the collection object itself cannot be replaced.
        /// </summary>
        [DispId(1610809390)]
        LNDateTimeFormatCollection DateTimeFormats { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610809391)]
        LNFont DefaultAttributeFont { [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] [param: MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// The property-page values are enums passed as their underlying integers, so combined flag
        /// values reach the native side unchanged.
        /// </summary>
        [DispId(1610809393)]
        ChartPropertyPage DefaultChartPropPages { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        [DispId(1610809395)]
        ChartItemPropertyPage DefaultCIPropPages { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        /// <summary>
        /// Marshaled as a VARIANT, so the value may be any type a VARIANT can hold; a null
        /// reference is sent as an empty VARIANT.
        /// </summary>
        [DispId(1610809397)]
        object DefaultDate { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] [param: MarshalAs(UnmanagedType.Struct)] set; }
        /// <summary>
        /// Converted through OLE DATE in both directions, like every DateTime member here.
        /// </summary>
        [DispId(1610809399)]
        DateTime DefaultDateTimeForNewChart { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        [DispId(1610809401)]
        double DefaultLinkSpacing { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        [DispId(1610809403)]
        ChartItemPropertyPage DefaultStylePropPages { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        /// <summary>
        /// doubles, like the grid, link spacing and wiring settings, pass as 8-byte floats with no
        /// conversion.
        /// </summary>
        [DispId(1610809405)]
        double DefaultTickRate { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        /// <summary>
        /// Same mask-and-id pattern as the other item getters, returning an iterator typed for
        /// ends, which are the LNEnd values CreateLink and TransferLink take.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610809407)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEndIterator get_Ends([In] ChartItemSelectionMask SelMask, [In] int Id);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610809408)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEntityIterator get_Entities([In] ChartItemSelectionMask SelMask, [In] int Id);
        /// <summary>
        /// Read-only collection of entity types; as with the other collections, the getter returns
        /// the object and offers no setter.
        /// </summary>
        [DispId(1610809409)]
        LNEntityTypeCollection EntityTypes { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610809410)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEventIterator get_Events([In] ChartItemSelectionMask SelMask, [In] int Id);
        /// <summary>
        /// The native BSTR is copied into a managed string and then freed by the marshaler, so the
        /// caller owns only the managed copy.
        /// </summary>
        [DispId(1610809411)]
        string Filename { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// FirstItem and LastItem return a single positioned item rather than an iterator; a null
        /// result arrives as null.
        /// </summary>
        [DispId(1610809412)]
        LNPositionedItem FirstItem { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// These three getters take a horizontal position X and each returns one positioned item,
        /// differing only in which side of X they search.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610809413)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNPositionedItem get_FirstItemAtPosition([In] int X);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610809414)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNPositionedItem get_FirstItemLeftOfPosition([In] int X);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610809415)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNPositionedItem get_FirstItemRightOfPosition([In] int X);
        [DispId(1610809416)]
        CStringCollection GradeOne { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610809417)]
        CStringCollection GradeThree { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610809418)]
        CStringCollection GradeTwo { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610809419)]
        double GridHeightSize { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        [DispId(1610809421)]
        bool GridVisibleOnAllViews { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        [DispId(1610809423)]
        double GridWidthSize { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        /// <summary>
        /// Read-only string, copied from a BSTR like Filename and Path.
        /// </summary>
        [DispId(1610809425)]
        string GuidId { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(1610809426)]
        bool HideMatchingTimeZoneFormat { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        [DispId(1610809428)]
        LNHorizontalLayout HorizontalLayout { [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610809429)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNIconIterator get_Icons([In] ChartItemSelectionMask SelMask, [In] int Id);
        /// <summary>
        /// The IconFile string is sent as a BSTR and only into the callee, so the caller's string
        /// is never changed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610809430)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEntitySemanticType get_IconSemanticType([In] [MarshalAs(UnmanagedType.BStr)] string IconFile);
        [DispId(1610809431)]
        bool IsBackColourFilled { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        /// <summary>
        /// The enum's underlying integer passes through as is, so values outside the declared
        /// members still reach the native side.
        /// </summary>
        [DispId(1610809433)]
        LabelMergeAndPasteRule LabelRule { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610809435)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNLabelIterator get_Labels([In] ChartItemSelectionMask SelMask, [In] int Id);
        [DispId(1610809436)]
        bool LabelSumNumericLinks { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        [DispId(1610809438)]
        LNPositionedItem LastItem { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Mask-and-id getter typed for links; FindLinksByKey returns the same iterator type, so
        /// code that walks one can walk the other.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610809439)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNLinkIterator get_Links([In] ChartItemSelectionMask SelMask, [In] int Id);
        [DispId(1610809440)]
        LNLinkTypeCollection LinkTypes { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Writable flag; ClearModified is a separate call with no arguments, and both reach the
        /// same native object.
        /// </summary>
        [DispId(1610809441)]
        bool Modified { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610809443)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNOleItemIterator get_OleItems([In] ChartItemSelectionMask SelMask, [In] int Id);
        [DispId(1610809444)]
        LNPaletteCollection Palettes { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610809445)]
        string Path { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Takes a DateTime and returns an int position, the reverse of get_DateTimeAtPosition's
        /// types; both go through OLE DATE, so round-tripping a value may lose precision.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610809446)]
        int get_PositionAtDateTime([In] DateTime Value);
        [DispId(1610809447)]
        LNPositionedItemIterator PositionedItems { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610809448)]
        LNPrintSettings PrintSettings { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610809449)]
        LNPropertyBagCollection PropertyBags { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Read-only int; the interface offers no setter, so it can change only through calls on
        /// the native side such as SuspendRedraw and ResumeRedraw.
        /// </summary>
        [DispId(1610809450)]
        int RedrawSuspendCount { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(1610809451)]
        bool RevealHidden { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        /// <summary>
        /// X is passed by ref, so the caller must supply an int variable, and the native side
        /// receives its address rather than a copy.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610809453)]
        DateTime get_RoundedDateTimeNearPosition([In] ref int X);
        [DispId(1610809454)]
        LNSemanticTypeManager SemanticTypeManager { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610809455)]
        bool ShowAllFlag { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        [DispId(1610809457)]
        bool ShowPages { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        /// <summary>
        /// Read-only collection of snapshots; GetChartCheckpoint is a separate way to capture chart
        /// state and returns a different type.
        /// </summary>
        [DispId(1610809459)]
        LNSnapshotCollection Snapshots { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610809460)]
        bool SnapToGrid { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        [DispId(1610809462)]
        CStringCollection SourceHints { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610809463)]
        LNStrengthCollection Strengths { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610809464)]
        LNSummary Summary { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Mask-and-id getter typed for text blocks, the items CreateTextBlock adds.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610809465)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNTextBlockIterator get_TextBlocks([In] ChartItemSelectionMask SelMask, [In] int Id);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610809466)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNThemeIterator get_Themes([In] ChartItemSelectionMask SelMask, [In] int Id);
        [DispId(1610809467)]
        LNTimeBar TimeBar { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Read and write by interface pointer; the setter sends the time zone object in only, and
        /// TimeZoneSystem is a separate read-only object.
        /// </summary>
        [DispId(1610809468)]
        LNTimeZone TimeZone { [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] [param: MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(1610809470)]
        LNTimeZoneSystem TimeZoneSystem { [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Read-only; ClearUndoStack is a separate call on the chart itself.
        /// </summary>
        [DispId(1610809471)]
        LNUndoEngine UndoEngine { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610809472)]
        bool UseDefaultLinkSpacingWhenDragging { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        [DispId(1610809474)]
        bool UseLocalTimeZone { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        [DispId(1610809476)]
        bool UseWiringHeightForThemeIcon { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        [DispId(1610809478)]
        LNViewportCollection Viewports { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610809479)]
        double WiringDistanceFar { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        [DispId(1610809481)]
        double WiringDistanceNear { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        [DispId(1610809483)]
        double WiringHeight { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        [DispId(1610809485)]
        double WiringSpacing { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In] set; }
        /// <summary>
        /// All four strings are sent as BSTRs, in only. The returned proxy has the same type as
        /// get_Database's result, and DeleteDatabase removes an entry by the same kind of index.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809487)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNDatabaseProxy AddDatabase([In] [MarshalAs(UnmanagedType.BStr)] string ClassName, [In] [MarshalAs(UnmanagedType.BStr)] string ClassID, [In] [MarshalAs(UnmanagedType.BStr)] string InstanceName, [In] [MarshalAs(UnmanagedType.BStr)] string ConnectString);
        /// <summary>
        /// Both AssumedSemanticType methods take a semantic type by interface pointer and return a
        /// property semantic type, also wrapped; neither changes the argument reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809488)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNPropertySemanticType AssumedSemanticTypeForDateTime([In] [MarshalAs(UnmanagedType.Interface)] LNSemanticType EffectiveSemanticType);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809489)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNPropertySemanticType AssumedSemanticTypeForLabel([In] [MarshalAs(UnmanagedType.Interface)] LNSemanticType EffectiveSemanticType);
        /// <summary>
        /// Takes the entity, a new identity string and a database key, and reports the outcome as a
        /// merge result object rather than a bool, so callers read that object to learn what
        /// happened.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809490)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEntityMergeResult ChangeEntityKeys([In] [MarshalAs(UnmanagedType.Interface)] LNEntity EntityToChange, [In] [MarshalAs(UnmanagedType.BStr)] string NewIdentity, [In] [MarshalAs(UnmanagedType.Interface)] LNDatabaseKey DbKey);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809491)]
        void ClearModified();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809492)]
        void ClearSelection();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809493)]
        void ClearUndoStack();
        /// <summary>
        /// [In] and [Out] on both refs mean X and Y are sent to the native side and read back into
        /// the same variables, so the caller sees the point as the callee leaves it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809494)]
        void ConstrainPoint([In] [Out] ref int X, [In] [Out] ref int Y);
        /// <summary>
        /// Name and IconFile go as BSTRs; the three bools go as VARIANT_BOOL. Type is an enum
        /// passed as its integer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809495)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNAttributeClass CreateAttributeClass([In] [MarshalAs(UnmanagedType.BStr)] string Name, [In] AttributeType Type, [In] [MarshalAs(UnmanagedType.BStr)] string IconFile, [In] bool UserCanAdd, [In] bool UserCanRemove, [In] bool UserAttribute);
        /// <summary>
        /// The first argument is a style object, such as one from CreateBoxStyle; X, Y, Width and
        /// Height are plain ints, and Label and Identity are BSTRs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809496)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNBox CreateBox([In] [MarshalAs(UnmanagedType.Interface)] LNBoxStyle Style, [In] int X, [In] int Y, [In] [MarshalAs(UnmanagedType.BStr)] string Label, [In] [MarshalAs(UnmanagedType.BStr)] string Identity, [In] int Width, [In] int Height);
        /// <summary>
        /// The Create*Style methods take no arguments and return a new style wrapper whose type
        /// matches the Style parameter of the matching creator.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809497)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNBoxStyle CreateBoxStyle();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809498)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNCircle CreateCircle([In] [MarshalAs(UnmanagedType.Interface)] LNCircleStyle Style, [In] int X, [In] int Y, [In] [MarshalAs(UnmanagedType.BStr)] string Label, [In] [MarshalAs(UnmanagedType.BStr)] string Identity);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809499)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNCircleStyle CreateCircleStyle();
        /// <summary>
        /// Returns the general style types LNCIStyle and LNEntityStyle, which no creator here takes
        /// directly.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809500)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNCIStyle CreateCIStyle();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809501)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNConnectionStyle CreateConnectionStyle();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809502)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEntityStyle CreateEntityStyle();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809503)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEvent CreateEvent([In] [MarshalAs(UnmanagedType.Interface)] LNEventStyle Style, [In] int X, [In] int Y, [In] [MarshalAs(UnmanagedType.BStr)] string Label, [In] [MarshalAs(UnmanagedType.BStr)] string Identity);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809504)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEventStyle CreateEventStyle();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809505)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNIcon CreateIcon([In] [MarshalAs(UnmanagedType.Interface)] LNIconStyle Style, [In] int X, [In] int Y, [In] [MarshalAs(UnmanagedType.BStr)] string Label, [In] [MarshalAs(UnmanagedType.BStr)] string Identity);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809506)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNIconStyle CreateIconStyle();
        /// <summary>
        /// Unlike most creators, CreateLabel takes no Identity string, only style, position and
        /// label text.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809507)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNLabel CreateLabel([In] [MarshalAs(UnmanagedType.Interface)] LNLabelStyle Style, [In] int X, [In] int Y, [In] [MarshalAs(UnmanagedType.BStr)] string Label);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809508)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNLabelStyle CreateLabelStyle();
        /// <summary>
        /// A link is given its two ends as LNEnd objects rather than by position; its label is the
        /// only string it takes.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809509)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNLink CreateLink([In] [MarshalAs(UnmanagedType.Interface)] LNLinkStyle Style, [In] [MarshalAs(UnmanagedType.Interface)] LNEnd EndFrom, [In] [MarshalAs(UnmanagedType.Interface)] LNEnd EndTo, [In] [MarshalAs(UnmanagedType.BStr)] string Label);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809510)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNLinkStyle CreateLinkStyle();
        /// <summary>
        /// PathName names the source, and AsLink is a VARIANT_BOOL flag; the size arguments match
        /// CreateBox's.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809511)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNOleItem CreateOleItemFromPath([In] [MarshalAs(UnmanagedType.Interface)] LNOleItemStyle Style, [In] int X, [In] int Y, [In] [MarshalAs(UnmanagedType.BStr)] string Label, [In] [MarshalAs(UnmanagedType.BStr)] string Identity, [In] int Width, [In] int Height, [In] [MarshalAs(UnmanagedType.BStr)] string PathName, [In] bool AsLink);
        /// <summary>
        /// Same shape as CreateOleItemFromPath but ends with a ProgID string instead of a path and
        /// a link flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809512)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNOleItem CreateOleItemFromProgID([In] [MarshalAs(UnmanagedType.Interface)] LNOleItemStyle Style, [In] int X, [In] int Y, [In] [MarshalAs(UnmanagedType.BStr)] string Label, [In] [MarshalAs(UnmanagedType.BStr)] string Identity, [In] int Width, [In] int Height, [In] [MarshalAs(UnmanagedType.BStr)] string ProgID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809513)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNOleItemStyle CreateOleItemStyle();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809514)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNTextBlock CreateTextBlock([In] [MarshalAs(UnmanagedType.Interface)] LNTextBlockStyle Style, [In] int X, [In] int Y, [In] [MarshalAs(UnmanagedType.BStr)] string Label, [In] [MarshalAs(UnmanagedType.BStr)] string Identity);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809515)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNTextBlockStyle CreateTextBlockStyle();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809516)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNTheme CreateTheme([In] [MarshalAs(UnmanagedType.Interface)] LNThemeStyle Style, [In] int X, [In] int Y, [In] [MarshalAs(UnmanagedType.BStr)] string Label, [In] [MarshalAs(UnmanagedType.BStr)] string Identity);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809517)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNThemeStyle CreateThemeStyle();
        /// <summary>
        /// Links two themes rather than two ends, and adds an X position; the ThemeFrom and ThemeTo
        /// arguments are LNTheme objects such as those CreateTheme returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809518)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNLink CreateTimeableLink([In] [MarshalAs(UnmanagedType.Interface)] LNLinkStyle Style, [In] [MarshalAs(UnmanagedType.Interface)] LNTheme ThemeFrom, [In] [MarshalAs(UnmanagedType.Interface)] LNTheme ThemeTo, [In] int X, [In] [MarshalAs(UnmanagedType.BStr)] string Label);
        /// <summary>
        /// Takes the same kind of index as get_Database; after a delete, indexes held from earlier
        /// calls may no longer refer to the same entry.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809519)]
        void DeleteDatabase([In] int Index);
        /// <summary>
        /// The two trailing parameters are optional VARIANTs; when a C# caller leaves them out, C#
        /// passes Type.Missing, which travels as the COM "parameter not found" VARIANT that marks
        /// an omitted argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809520)]
        void EditChartItemProperties([In] [MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In] ChartItemPropertyPage Pages, [In] ChartItemPropertyPage FocusPage, [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object SubPageIndex, [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object ItemIndex);
        /// <summary>
        /// The Edit* methods take two enum values, the pages to offer and the page to focus, both
        /// passed as their integers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809521)]
        void EditChartProperties([In] ChartPropertyPage Pages, [In] ChartPropertyPage FocusPage);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809522)]
        void EditDefaultStyles([In] ChartItemPropertyPage Pages, [In] ChartItemPropertyPage FocusPage);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809523)]
        void EditItemProperties([In] [MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem, [In] ChartItemPropertyPage Pages, [In] ChartItemPropertyPage FocusPage);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809524)]
        void EditSelectionProperties([In] ChartItemPropertyPage Pages, [In] ChartItemPropertyPage FocusPage);
        /// <summary>
        /// Looks up by the int id, the same kind of value the item getters take alongside their
        /// selection mask.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809525)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNChartItem FindChartItemById([In] int Id);
        /// <summary>
        /// FindEntityByIdentity takes a string, FindEntityByKey a database key object; both return
        /// an LNEntity wrapper.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809526)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEntity FindEntityByIdentity([In] [MarshalAs(UnmanagedType.BStr)] string Identity);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809527)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEntity FindEntityByKey([In] [MarshalAs(UnmanagedType.Interface)] LNDatabaseKey Key);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809528)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNLinkIterator FindLinksByKey([In] [MarshalAs(UnmanagedType.Interface)] LNDatabaseKey Key);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809529)]
        void ForceRedraw();
        /// <summary>
        /// The returned BSTR becomes a managed string whose type matches the Identity parameter of
        /// the Create* methods.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809530)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GenerateUniqueIdentity();
        /// <summary>
        /// The checkpoint kind is an enum passed as its integer; the result is a wrapped checkpoint
        /// object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809531)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNChartCheckpoint GetChartCheckpoint([In] ChartCheckpointType CheckpointType);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809532)]
        void Initialise();
        /// <summary>
        /// FilePath goes as a BSTR; a failing HRESULT from the load comes back as an exception, not
        /// a return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809533)]
        void LoadChart([In] [MarshalAs(UnmanagedType.BStr)] string FilePath);
        /// <summary>
        /// Takes a source and a destination attribute class plus an enum for the merge operation;
        /// there is no return value, so results show only through the classes themselves.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809534)]
        void MergeAttributeClasses([In] [MarshalAs(UnmanagedType.Interface)] LNAttributeClass SourceClass, [In] [MarshalAs(UnmanagedType.Interface)] LNAttributeClass DestClass, [In] AttributeBehaviour MergeOperation);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809535)]
        void RefreshPrinterSettings();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809536)]
        void ReleaseFile();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809537)]
        void ResumeRedraw();
        /// <summary>
        /// SaveChart and SaveCopyOfChart share a signature, so swapping one call for the other
        /// compiles silently; only the native side tells them apart.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809538)]
        void SaveChart([In] [MarshalAs(UnmanagedType.BStr)] string FilePath);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809539)]
        void SaveCopyOfChart([In] [MarshalAs(UnmanagedType.BStr)] string FilePath);
        /// <summary>
        /// Four out ints: nothing is sent in, and each variable is written by the callee, so prior
        /// values in them are ignored.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809540)]
        void SavedVersion(out int Major, out int Minor, out int Point, out int Build);
        /// <summary>
        /// The ref interface is marshaled both ways, so the caller's variable may hold a different
        /// object after the call; the bool is the method's own result, apart from the HRESULT,
        /// which becomes an exception on failure.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809541)]
        bool SelectEntitySemanticType([In] [MarshalAs(UnmanagedType.BStr)] string Title, [In] bool AllowNoSelection, [In] bool ShowEffectiveSemanticTypesOnly, [In] [Out] [MarshalAs(UnmanagedType.Interface)] ref LNEntitySemanticType SelectedEntitySemanticType);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809542)]
        bool SelectLinkSemanticType([In] [MarshalAs(UnmanagedType.BStr)] string Title, [In] bool AllowNoSelection, [In] bool ShowEffectiveSemanticTypesOnly, [In] [Out] [MarshalAs(UnmanagedType.Interface)] ref LNLinkSemanticType SelectedLinkSemanticType);
        /// <summary>
        /// Like the other two Select methods, but Branch, an enum, takes the place of the
        /// ShowEffectiveSemanticTypesOnly flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809543)]
        bool SelectPropertySemanticType([In] [MarshalAs(UnmanagedType.BStr)] string Title, [In] bool AllowNoSelection, [In] SemanticDataType Branch, [In] [Out] [MarshalAs(UnmanagedType.Interface)] ref LNPropertySemanticType SelectedPropertySemanticType);
        /// <summary>
        /// ReadOnly goes in as a VARIANT_BOOL, and the bool result comes back the same way.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809544)]
        bool ShowCoverSheet([In] bool ReadOnly);
        /// <summary>
        /// Takes two old and two new X positions plus an enum option, all passed by value with no
        /// result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809545)]
        void StretchArea([In] int X1, [In] int X2, [In] int NewX1, [In] int NewX2, [In] StretchOption Stretch);
        /// <summary>
        /// Takes no arguments and returns nothing; RedrawSuspendCount, ResumeRedraw and ForceRedraw
        /// are the related members on this interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809546)]
        void SuspendRedraw();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809547)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNLinkMergeResult TransferLink([In] [MarshalAs(UnmanagedType.Interface)] LNLink Link, [In] [MarshalAs(UnmanagedType.Interface)] LNEnd NewEndFrom, [In] [MarshalAs(UnmanagedType.Interface)] LNEnd NewEndTo);
        /// <summary>
        /// These last two members use DispIds from a range apart from the rest and are declared
        /// last, so their vtable slots follow all the others.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610874880)]
        bool ConfirmVersion6DataLoss();
        /// <summary>
        /// Same parameter shape as SaveChart: one file path sent as a BSTR, with no return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610874881)]
        void SaveChartInVersion6Format([In] [MarshalAs(UnmanagedType.BStr)] string FilePath);
    }
}

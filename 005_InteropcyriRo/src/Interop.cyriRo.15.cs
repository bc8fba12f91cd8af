/*
 * Declares COM interop contracts for a set of automation interfaces, plus the enums and the
 * storage struct those interfaces and their callers exchange. Calls on the interfaces go through
 * the runtime's COM bridge, because members marked InternalCall have no managed body.
 * LNTimeZoneSystem is the entry point that hands out LNTimeZone objects and an
 * LNTimeZoneCollection, and LNTimeZone.LocalTimeStatus reports results as LocalTimeStatusType.
 * None of the methods uses PreserveSig, so a failing HRESULT from the COM object reaches managed
 * callers as an exception rather than a return code.
 */
namespace Interop.cyriRo
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using FILETIME = System.Runtime.InteropServices.ComTypes.FILETIME;
    using System.Security;
    using System.Security.Permissions;

    /// <summary>
    /// The GUID binds this interface to the COM object. FDual lets callers reach each member either
    /// through the vtable or late-bound through IDispatch by its DispId. For a ComImport interface,
    /// the vtable slot order follows the declaration order, so reordering, inserting or removing
    /// members here makes early-bound calls land on the wrong native function.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), Guid("29C44F80-28D6-4C95-8DEF-A666763F5B70")]
    public interface LNTimeZone : II2_Dispatch
    {
        /// <summary>
        /// Flagged restricted and hidden in the type library, so late-bound browsers and scripting
        /// hosts do not list it. The same member heads every interface in this namespace that
        /// derives from II2_Dispatch.
        /// </summary>
        [DispId(0x60020000)]
        int GetpThis { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000), TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] get; }
        [DispId(0x60030000)]
        int DaylightBias { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030000)] get; }
        /// <summary>
        /// The BStr return is converted by the marshaler into a managed string, and the native BSTR
        /// is released after the copy.
        /// </summary>
        [DispId(0x60030001)]
        string DaylightName { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030001)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x60030002)]
        string DaylightShortName { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030002)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x60030003)]
        bool HasDaylightSaving { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030003)] get; }
        [DispId(0x60030004)]
        int Id { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030004)] get; }
        [DispId(0x60030005)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030005)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x60030006)]
        int StandardBias { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030006)] get; }
        [DispId(0x60030007)]
        string StandardName { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030007)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x60030008)]
        string StandardShortName { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030008)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// The other zone crosses as an interface pointer, so it must itself be an object from the
        /// same COM server rather than a managed implementation of LNTimeZone.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030009)]
        int Compare([In, MarshalAs(UnmanagedType.Interface)] LNTimeZone TimeZone);
        /// <summary>
        /// A DateTime crosses COM as an OLE Automation DATE by default, so the returned value comes
        /// back with DateTimeKind.Unspecified.
        /// </summary>
        [DispId(0x6003000a), MethodImpl(MethodImplOptions.InternalCall)]
        DateTime DaylightSavingTimeEndForYear([In] int Year);
        /// <summary>
        /// The five values come back through out parameters in one call, in the order month, week
        /// of month, day of week, hour, minute. DaylightSavingTimeStartRule below returns its start
        /// rule in the same shape.
        /// </summary>
        [DispId(0x6003000b), MethodImpl(MethodImplOptions.InternalCall)]
        void DaylightSavingTimeEndRule(out int MonthOfChange, out int WeekOfMonth, out int DayOfWeek, out int HourOfChange, out int MinuteOfChange);
        [DispId(0x6003000c), MethodImpl(MethodImplOptions.InternalCall)]
        DateTime DaylightSavingTimeStartForYear([In] int Year);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000d)]
        void DaylightSavingTimeStartRule(out int MonthOfChange, out int WeekOfMonth, out int DayOfWeek, out int HourOfChange, out int MinuteOfChange);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000e)]
        bool IsDaylightSavingTime([In] DateTime DateTime);
        /// <summary>
        /// Returns an int-backed enum, so a value outside LocalTimeStatusType's named members would
        /// still arrive as a plain number.
        /// </summary>
        [DispId(0x6003000f), MethodImpl(MethodImplOptions.InternalCall)]
        LocalTimeStatusType LocalTimeStatus([In] DateTime DateTime);
        /// <summary>
        /// The argument is marshaled through DATE, which carries no DateTimeKind. Marking a
        /// DateTime as Local or Utc on the managed side does not change what the COM object
        /// receives, and the result comes back as Unspecified.
        /// </summary>
        [DispId(0x60030010), MethodImpl(MethodImplOptions.InternalCall)]
        DateTime LocalTimeToUTC([In] DateTime DateTime);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030011)]
        DateTime UTCToLocalTime([In] DateTime DateTime);
    }

    /// <summary>
    /// Deriving from IEnumerable lets C# foreach walk the collection; the runtime routes the loop
    /// through GetEnumerator below.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), Guid("29C44F81-28D6-4C95-8DEF-A666763F5B70")]
    public interface LNTimeZoneCollection : II2_Dispatch, IEnumerable
    {
        [DispId(0x60020000)]
        int GetpThis { [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden), DispId(0x60020000)] get; }
        [DispId(0x60030000)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030000)] get; }
        /// <summary>
        /// DispId 0 marks the default member, so late-bound callers can index the collection object
        /// directly. How the index is based and what happens when it is out of range are decided by
        /// the COM object.
        /// </summary>
        [DispId(0)]
        LNTimeZone this[[In] int Index] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// DispId -4 is the standard new-enumerator slot. The custom marshaler wraps the native
        /// IEnumVARIANT in a managed IEnumerator. The marshaler is named by a full assembly name,
        /// so that assembly must be loadable at run time for enumeration to work.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(-4), TypeLibFunc(TypeLibFuncFlags.FRestricted)] [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
        [DispId(0x60030003), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        LNTimeZone Find([In, MarshalAs(UnmanagedType.BStr)] string Name);
    }

    /// <summary>
    /// Acts as the factory for time zones: it returns the local zone, the UTC zone, a zone by id or
    /// by bias and locale, and the full LNTimeZoneCollection.
    /// </summary>
    [ComImport, Guid("29C44F82-28D6-4C95-8DEF-A666763F5B70"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNTimeZoneSystem : II2_Dispatch
    {
        [DispId(0x60020000)]
        int GetpThis { [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden), DispId(0x60020000)] get; }
        [DispId(0x60030000)]
        LNTimeZone LocalTimeZone { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030000)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// IndexerName gives the indexer the metadata name TimeZoneExists, but C# callers still
        /// write system[id] and get a bool back.
        /// </summary>
        [IndexerName("TimeZoneExists"), DispId(0x60030001)]
        bool this[[In] int TimeZoneID] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030001)] get; }
        /// <summary>
        /// C# cannot declare a named property that takes parameters, so this accessor appears as a
        /// plain method. It carries SpecialName and the get_ prefix, and callers invoke it as an
        /// ordinary method.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030002), SpecialName] [return: MarshalAs(UnmanagedType.Interface)]
        LNTimeZone get_TimeZoneFromID([In] int TimeZoneID);
        [DispId(0x60030003)]
        LNTimeZoneCollection TimeZones { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030003)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x60030004)]
        LNTimeZone UTCTimeZone { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030004)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Looks a zone up by two numbers at once: the GMT bias and a locale id.
        /// </summary>
        [DispId(0x60030005), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        LNTimeZone FindTimeZone([In] int GMTBias, [In] int LocaleID);
    }

    /// <summary>
    /// Unlike its neighbours, this interface is flagged FOleAutomation rather than FDual. Early
    /// binding still depends on declaration order, so member order must stay as it is.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FDispatchable), Guid("29C4FF99-28D6-4C95-8DEF-A666763F5B70")]
    public interface LNUIThemeColours : II2_Dispatch
    {
        [DispId(0x60020000)]
        int GetpThis { [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] get; }
        /// <summary>
        /// The colour comes back as a raw int. How it is packed is not defined here.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        int GetColour([In] UIThemeColours colourName);
        [DispId(0x60030001)]
        bool IsThemed { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x60030002)]
        bool IsHighContrast { [MethodImpl(MethodImplOptions.InternalCall)] get; }
    }

    /// <summary>
    /// BeginUndoableCommand and EndUndoableCommand pass no handle between them, so any bracketing
    /// of edits into one named undo step lives in the COM object's own state. The matching counts
    /// and names are read through the properties above them.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), Guid("29C44FA2-28D6-4C95-8DEF-A666763F5B70")]
    public interface LNUndoEngine : II2_Dispatch
    {
        [DispId(0x60020000)]
        int GetpThis { [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden), DispId(0x60020000)] get; }
        [DispId(0x60030000)]
        bool CommandBuilding { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030000)] get; }
        [DispId(0x60030001)]
        int RedoCommandCount { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030001)] get; }
        [DispId(0x60030002)]
        string RedoCommandName { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030002)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x60030003)]
        int UndoCommandCount { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030003)] get; }
        [DispId(0x60030004)]
        string UndoCommandName { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030004)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x60030005), MethodImpl(MethodImplOptions.InternalCall)]
        void BeginUndoableCommand([In, MarshalAs(UnmanagedType.BStr)] string Name);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030006)]
        void Clear();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030007)]
        void EndUndoableCommand();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030008)]
        void Redo();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030009)]
        void Undo();
    }

    /// <summary>
    /// Ties a view to its LNChart. EnsureChartItemDisplayedInViewport takes a chart item as a COM
    /// interface pointer.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), Guid("29C44E74-28D6-4C95-8DEF-A666763F5B70")]
    public interface LNViewport : II2_Dispatch
    {
        [DispId(0x60020000)]
        int GetpThis { [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden), DispId(0x60020000)] get; }
        [DispId(0x60030000)]
        LNChart Chart { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030000)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x60030001)]
        ChartViewMode CurrentMode { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030001)] get; }
        [DispId(0x60030002), MethodImpl(MethodImplOptions.InternalCall)]
        void EnsureChartItemDisplayedInViewport([In, MarshalAs(UnmanagedType.Interface)] LNChartItem ChartItem);
    }

    /// <summary>
    /// Mirrors LNTimeZoneCollection: Count, a default indexer and a new-enumerator slot.
    /// CurrentView is added to reach the active viewport directly.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), Guid("29C44E75-28D6-4C95-8DEF-A666763F5B70")]
    public interface LNViewportCollection : II2_Dispatch, IEnumerable
    {
        [DispId(0x60020000)]
        int GetpThis { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000), TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)] get; }
        [DispId(0x60030000)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030000)] get; }
        [DispId(0)]
        LNViewport this[[In] int Index] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(-4), TypeLibFunc(TypeLibFuncFlags.FRestricted)] [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
        [DispId(0x60030003)]
        LNViewport CurrentView { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030003)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    /// <summary>
    /// This is the only interface here without the II2_Dispatch base and GetpThis, so its own
    /// DispIds begin at 0x60020000.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), Guid("29C44F95-28D6-4C95-8DEF-A666763F5B70")]
    public interface LNXmlImporter
    {
        /// <summary>
        /// MarshalAs Struct passes the argument as a VARIANT. Any managed value the runtime can
        /// convert to a VARIANT can be supplied, and what the COM object accepts is decided on its
        /// side.
        /// </summary>
        [DispId(0x60020000), MethodImpl(MethodImplOptions.InternalCall)]
        void Import([In, MarshalAs(UnmanagedType.Struct)] object XmlInput);
        /// <summary>
        /// Returns nothing, so a validation failure can only surface as an exception translated
        /// from the failing HRESULT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020001)]
        void SimpleValidation([In, MarshalAs(UnmanagedType.BStr)] string XMLFile);
        [DispId(0x60020002), MethodImpl(MethodImplOptions.InternalCall)]
        void StrictValidation([In, MarshalAs(UnmanagedType.BStr)] string XMLFile);
        /// <summary>
        /// Both inputs and the result travel as VARIANTs. The caller receives an object whose
        /// runtime type depends on what the COM object puts in the VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020003)] [return: MarshalAs(UnmanagedType.Struct)]
        object Transform([In, MarshalAs(UnmanagedType.Struct)] object XmlInput, [In, MarshalAs(UnmanagedType.Struct)] object XslInput);
    }

    /// <summary>
    /// Members are listed out of numeric order. LabelRuleMerge is 0, so
    /// default(LabelMergeAndPasteRule) and an unset field both read as LabelRuleMerge.
    /// </summary>
    [Guid("29C44F20-28D6-4C95-8DEF-A666763F5B70")]
    public enum LabelMergeAndPasteRule
    {
        LabelRuleAppend = 1,
        LabelRuleDiscard = 2,
        LabelRuleMerge = 0
    }

    /// <summary>
    /// Each option is a distinct bit, so they combine with OR; for example, PreventOverlap |
    /// RelativeToExistingItems is 6. The enum lacks [Flags], so ToString on 6 prints "6" rather
    /// than the member names.
    /// </summary>
    [Guid("29C44F94-28D6-4C95-8DEF-A666763F5B70")]
    public enum LayoutOptionMask
    {
        LayoutOptionMinimal = 0,
        LayoutOptionPreserveRelativePositions = 1,
        LayoutOptionPreventOverlap = 2,
        LayoutOptionRelativeToExistingItems = 4,
        LayoutOptionSpreadItemsWithSameDateTime = 8
    }

    /// <summary>
    /// The i2lsts names reuse values 0, 1 and 3, so seven names cover four distinct values, and 2
    /// has only LocalTimeInvalid. For a shared value, Enum.ToString may return either name.
    /// </summary>
    [Guid("29C44F73-28D6-4C95-8DEF-A666763F5B70")]
    public enum LocalTimeStatusType
    {
        LocalTimeAmbiguous = 0,
        LocalTimeDaylightSaving = 1,
        LocalTimeInvalid = 2,
        LocalTimeStandard = 3,
        i2lstsAmbiguous = 0, i2lstsAdjustedForDaylightSavingTime = 1, i2lstsValid = 3
    }

    /// <summary>
    /// Values run without gaps from 1 to 0x29 (41), mixing hex and decimal, and
    /// MenuPositionContextAnalysis adds 42 out of place in the list. No member is 0, so
    /// default(MenuPosition) has no name.
    /// </summary>
    [Guid("29C44FB2-28D6-4C95-8DEF-A666763F5B70")]
    public enum MenuPosition
    {
        MenuPositionAbout = 1,
        MenuPositionAnalysis = 2,
        MenuPositionArrange = 3,
        MenuPositionBackground = 4,
        MenuPositionChartCreate = 5,
        MenuPositionChartImport = 6,
        MenuPositionChartPrint = 7,
        MenuPositionChartSave = 8,
        MenuPositionChartTemplate = 9,
        MenuPositionCluster = 10,
        MenuPositionContextAnalysis = 42,
        MenuPositionDatabase = 11,
        MenuPositionDatabaseInstance = 12,
        MenuPositionDatabaseObject = 13,
        MenuPositionDetails = 14,
        MenuPositionEdit = 15,
        MenuPositionEditCards = 0x10,
        MenuPositionFile = 0x11,
        MenuPositionFindItems = 0x12,
        MenuPositionFormat = 0x13,
        MenuPositionGrid = 20,
        MenuPositionHelp = 0x15,
        MenuPositionInsert = 0x16,
        MenuPositionInternetLinks = 0x17,
        MenuPositionItemFormat = 0x18,
        MenuPositionItemProperties = 0x19,
        MenuPositionLayout = 0x1a,
        MenuPositionLegend = 0x1b,
        MenuPositionMenuBarWithChart = 0x1c,
        MenuPositionMenuBarWithoutChart = 0x1d,
        MenuPositionReport = 30,
        MenuPositionSearch = 0x1f,
        MenuPositionSelect = 0x20,
        MenuPositionShortcut = 0x21,
        MenuPositionShowAndHide = 0x22,
        MenuPositionSimpleEdit = 0x23,
        MenuPositionSnapshots = 0x24,
        MenuPositionTools = 0x25,
        MenuPositionUndo = 0x26,
        MenuPositionView = 0x27,
        MenuPositionWindow = 40,
        MenuPositionZoom = 0x29
    }

    /// <summary>
    /// MergeResultUnique is 0 and is therefore the value of an unset MergeResult.
    /// </summary>
    [Guid("29C44F02-28D6-4C95-8DEF-A666763F5B70")]
    public enum MergeResult
    {
        MergeResultClashed = 1,
        MergeResultMerged = 2,
        MergeResultUnique = 0
    }

    /// <summary>
    /// No member is 0, so default(MultipleLinkStyle) fails Enum.IsDefined and prints as "0".
    /// </summary>
    [Guid("29C44F03-28D6-4C95-8DEF-A666763F5B70")]
    public enum MultipleLinkStyle
    {
        MultiplicityDirected = 2,
        MultiplicityMultiple = 3,
        MultiplicitySingle = 1
    }

    /// <summary>
    /// Ordered is 5, which is Positioned (1) plus the unnamed bit 4. A test such as (value &amp;
    /// Positioned) != 0 is therefore also true for Ordered, since 5 &amp; 1 = 1.
    /// </summary>
    [Guid("29C44F1E-28D6-4C95-8DEF-A666763F5B70")]
    public enum PositionedItemMask
    {
        NotPositioned = 0,
        Ordered = 5,
        Positioned = 1,
        Timed = 2
    }

    /// <summary>
    /// No member is 0, so a zero-initialised field of this type holds an unnamed value.
    /// </summary>
    [Guid("29C44F51-28D6-4C95-8DEF-A666763F5B70")]
    public enum PositionedItemType
    {
        PositionedItemChartItem = 1,
        PositionedItemCorner = 2
    }

    /// <summary>
    /// Values cover 0 through 7 without gaps, and RepresentAsIcon is 0, the default.
    /// </summary>
    [Guid("29C44F04-28D6-4C95-8DEF-A666763F5B70")]
    public enum PreferredRepresentation
    {
        RepresentAsBorder = 5,
        RepresentAsBox = 1,
        RepresentAsCircle = 3,
        RepresentAsEvent = 7,
        RepresentAsIcon = 0,
        RepresentAsOLE = 4,
        RepresentAsTextBlock = 2,
        RepresentAsTheme = 6
    }

    /// <summary>
    /// AdjustPages is 0 and is the default when no adjustment is set.
    /// </summary>
    [Guid("29C44F05-28D6-4C95-8DEF-A666763F5B70")]
    public enum PrintAdjustment
    {
        AdjustBestFit = 2,
        AdjustPages = 0,
        AdjustReduction = 1
    }

    /// <summary>
    /// PrintNone is 0, so an unset PrintOptions prints nothing.
    /// </summary>
    [Guid("29C44F59-28D6-4C95-8DEF-A666763F5B70")]
    public enum PrintOptions
    {
        PrintEveryPage = 1,
        PrintNone = 0,
        PrintOnce = 2
    }

    /// <summary>
    /// OrientPortrait is 0 and is therefore the default orientation.
    /// </summary>
    [Guid("29C44F06-28D6-4C95-8DEF-A666763F5B70")]
    public enum PrintOrientation
    {
        OrientLandscape = 1,
        OrientPortrait = 0
    }

    /// <summary>
    /// Inside this namespace, the name STATSTG resolves to this struct rather than the ComTypes
    /// type of the same name, because a namespace's own members win over its using directives.
    /// Sequential layout with Pack=8 fixes the byte offsets that native code reads.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=8)]
    public struct STATSTG
    {
        /// <summary>
        /// The name crosses as a pointer to a UTF-16 string, and the marshaler converts it to and
        /// from a managed string.
        /// </summary>
        [MarshalAs(UnmanagedType.LPWStr)]
        public string pwcsName;
        public uint Type;
        public ULARGE_INTEGER cbSize;
        /// <summary>
        /// FILETIME is the ComTypes struct, chosen through the alias at the top of the file.
        /// </summary>
        public FILETIME mtime;
        public FILETIME ctime;
        public FILETIME atime;
        public uint grfMode;
        public uint grfLocksSupported;
        public System.Guid ClsId;
        public uint grfStateBits;
        /// <summary>
        /// Must stay in place even though unused, or the struct's size and the offsets native code
        /// expects would change.
        /// </summary>
        public uint reserved;
    }

    /// <summary>
    /// Each type is its own bit, from 1 up to 0x10 (16), and no member is 0.
    /// </summary>
    [Guid("29C44FB3-28D6-4C95-8DEF-A666763F5B70")]
    public enum SemanticDataType
    {
        SemanticDataTypeBinary = 1,
        SemanticDataTypeDateTime = 2,
        SemanticDataTypeFlag = 4,
        SemanticDataTypeNumber = 8,
        SemanticDataTypeText = 0x10
    }

    /// <summary>
    /// Values start at 1, so a zero value is not a valid SemanticType.
    /// </summary>
    [Guid("29C44FB4-28D6-4C95-8DEF-A666763F5B70")]
    public enum SemanticType
    {
        SemanticTypeEntity = 1,
        SemanticTypeLink = 2,
        SemanticTypeProperty = 3
    }

    /// <summary>
    /// Proportional is 0 and is the default stretch behaviour.
    /// </summary>
    [Guid("29C44F1F-28D6-4C95-8DEF-A666763F5B70")]
    public enum StretchOption
    {
        KeepLeftDistance = 1,
        KeepRightDistance = 2,
        Proportional = 0
    }

    /// <summary>
    /// SubItemLabel is 0, and values cover 0 through 6 without gaps although they are declared out
    /// of order.
    /// </summary>
    [Guid("29C44F23-28D6-4C95-8DEF-A666763F5B70")]
    public enum SubItem
    {
        SubItemDateTime = 5,
        SubItemDescription = 1,
        SubItemGrades = 4,
        SubItemLabel = 0,
        SubItemPin = 6,
        SubItemSourceReference = 3,
        SubItemSourceType = 2
    }

    /// <summary>
    /// Values cover 0 through 7 without gaps, and SummaryFieldApplication is 0.
    /// </summary>
    [Guid("29C44F92-28D6-4C95-8DEF-A666763F5B70")]
    public enum SummaryFields
    {
        SummaryFieldApplication = 0,
        SummaryFieldAuthor = 1,
        SummaryFieldCategory = 7,
        SummaryFieldComments = 2,
        SummaryFieldKeywords = 3,
        SummaryFieldSubject = 4,
        SummaryFieldTemplate = 5,
        SummaryFieldTitle = 6
    }

    /// <summary>
    /// TextAlignAny is -1, which an int-backed enum allows. TextAlignLeft is 0 and is the default.
    /// The values are not contiguous, so a loop from 0 upward would hit unnamed numbers such as 1.
    /// </summary>
    [Guid("29C44F56-28D6-4C95-8DEF-A666763F5B70")]
    public enum TextAlignment
    {
        TextAlignAny = -1,
        TextAlignCentre = 6,
        TextAlignLeft = 0,
        TextAlignRight = 2
    }
}

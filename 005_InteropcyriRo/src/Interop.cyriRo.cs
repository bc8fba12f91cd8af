/*
 * Declares the .NET view of a COM type library: enums of command ids, state flags, property-page
 * and item-type masks, and analysis attributes, plus three COM-imported classes for an object
 * collection, an object iterator and a string collection. Each enum value is the integer that
 * crosses COM, so its number, not its name or place in the list, is what the other side sees.
 * Several enums are bit masks whose combined values also appear as members; others are plain
 * indices, and many values carry extra names. The classes hold no .NET state: the runtime forwards
 * each extern member to the COM object created from the class GUID.
 */
namespace Interop.cyriRo
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    /// <summary>
    /// Apart from NoValue, each member is one distinct bit, so one state value can report many
    /// conditions at once. The enum has no [Flags] attribute, so ToString on a combined value such
    /// as 0x102 gives the number, not a list of names.
    /// </summary>
    [Guid("29C44F0B-28D6-4C95-8DEF-A666763F5B70")]
    public enum ChartCommandState
    {
        /// <summary>
        /// Zero is the empty state; (state &amp; ChartCommandStateNoValue) is always 0, so test for
        /// it by comparing the whole value to zero.
        /// </summary>
        ChartCommandStateNoValue = 0,
        ChartCommandStateChartModified = 1,
        ChartCommandStateSnapToGrid = 2,
        /// <summary>
        /// Members are not in numeric order: 0x20 comes before 0x10 and 8 comes after 0x40. Bits 4
        /// and 0x80 have no member.
        /// </summary>
        ChartCommandStatePrinterAvailable = 0x20,
        ChartCommandStateFindNext = 0x10,
        ChartCommandStateGridVisibleOnAllViews = 0x40,
        ChartCommandStateUndoPresent = 8,
        ChartCommandStateSelection = 0x100,
        ChartCommandStateSelectionHasLinks = 0x200,
        ChartCommandStateSelectionHasEnds = 0x400,
        ChartCommandStateSelectionHasManyEnds = 0x800,
        ChartCommandStateSelectionHasManyLinks = 0x1000,
        ChartCommandStateSelectionHasOLE = 0x2000,
        ChartCommandStateSelectionHasCards = 0x4000,
        ChartCommandStateSelectionSingle = 0x8000,
        ChartCommandStateSelectionHasMultipleLink = 0x10000,
        ChartCommandStateSelectionHasLabel = 0x20000,
        /// <summary>
        /// HasEntities (0x80000) is listed before HasThemeLine (0x40000); sort or compare by value,
        /// not by position.
        /// </summary>
        ChartCommandStateSelectionHasEntities = 0x80000,
        ChartCommandStateSelectionHasThemeLine = 0x40000,
        ChartCommandStateUserAttributeClasses = 0x100000,
        ChartCommandStateIsNextSnapshot = 0x200000,
        ChartCommandStateIsPreviousSnapshot = 0x400000,
        ChartCommandStatePageBoundariesShown = 0x800000,
        ChartCommandStateRevealHidden = 0x1000000,
        ChartCommandStateBackgroundItems = 0x2000000
    }

    /// <summary>
    /// Command ids are listed by name, not by value, and several ids have two names; Enum.GetName
    /// for a shared value may return either name.
    /// </summary>
    [Guid("29C44F0A-28D6-4C95-8DEF-A666763F5B70")]
    public enum ChartCommands
    {
        i2AlignSelectionHorizontally = 0x36f7,
        i2AlignSelectionToGrid = 0x2fdd,
        i2AlignSelectionVertically = 0x36f6,
        i2ArrangeLinkLabels = 0x2fde,
        i2AttributeClasses = 0x2fad,
        i2AttributeEntries = 0x2ff8,
        i2ChangeRepresentation = 0x2fa9,
        i2ChartBehaviour = 0x3007,
        i2ChartClose = 0x36ba,
        i2ChartItemAnalysisAttributes = 0x2f26,
        i2ChartItemAttributes = 0x2f25,
        i2ChartItemCards = 0x2f27,
        i2ChartItemCardsList = 0x2f28,
        i2ChartItemDateAndTime = 0x2f29,
        i2ChartItemDescriptionAndGrades = 0x2f2a,
        i2ChartItemIdentity = 0x2f2f,
        i2ChartItemStyle = 0x2fa8,
        i2ChartItemStyleConnection = 0x2f2d,
        i2ChartItemStyleDisplay = 0x2f2b,
        i2ChartItemStyleFont = 0x2f2c,
        i2ChartItemStyleSegment = 0x2f2e,
        i2ChartItemStyleType = 0x2f30,
        i2ChartOptions = 0x3001,
        i2ChartProperties = 0x2ee0,
        i2ChartSummary = 0x3000,
        i2CombineAttributes = 0x2fdc,
        i2CombinedProperties = 0x3716,
        i2CompressConnections = 0x2fdf,
        /// <summary>
        /// The Context values from 0x3a98 to 0x3aa8 equal the ChartCommandsWithItemID members of
        /// the same base name, so casting between the two enums keeps the command.
        /// </summary>
        i2ContextAddArrow = 0x3a9c,
        i2ContextBringForward = 0x3aa5,
        i2ContextBringToFront = 0x3aa2,
        /// <summary>
        /// Same value as i2CombinedProperties. Likewise 0x3715 is both i2ContextSelectEnds and
        /// i2SelectEnds, 0x3717 the two SelectionPropertiesInTurn names, and 0x3718 the two
        /// SelectConnections names.
        /// </summary>
        i2ContextCombinedProperties = 0x3716,
        i2ContextLinkArea = 0x3aa7,
        i2ContextMakeForeground = 0x3aa4,
        i2ContextMakeSquare = 0x3a98,
        i2ContextRestoreSize = 0x3a99,
        i2ContextReverseArrow = 0x3a9d,
        i2ContextSelectConnections = 0x3718,
        i2ContextSelectEnds = 0x3715,
        i2ContextSelectionPropertiesInTurn = 0x3717,
        i2ContextSendBackward = 0x3aa6,
        i2ContextSendToBack = 0x3aa3,
        i2ContextTargetPropertiesOnly = 0x3aa8,
        i2CopyCards = 0x2f21,
        i2CutCards = 0x2f20,
        i2DatabaseFirst = 0x300d,
        i2DateAndTimeDefaults = 0x3002,
        i2DateAndTimeFormats = 0x2ffa,
        i2DefaultAttributeFont = 0x3006,
        i2Duplicate = 0x2eeb,
        i2EditCopy = 0x2f14,
        i2EditCopySelectionOnly = 0x2ffd,
        i2EditCut = 0x2f13,
        i2EditDelete = 0x2f17,
        i2EditFind = 0x2f1c,
        i2EditFindNext = 0x2f1e,
        i2EditLabel = 0x2f24,
        i2EditListCards = 0x300a,
        i2EditListDataRecords = 0x300b,
        i2EditListItems = 0x2ffb,
        i2EditPaletteSet = 0x2fe1,
        i2EditPaste = 0x2f15,
        i2EditPasteSpecial = 0x2f16,
        i2EditPurgeDataRecords = 0x2f31,
        i2EditRedo = 0x2f32,
        i2EditSelectAll = 0x2f18,
        i2EditUndo = 0x2f12,
        i2EditVisualFind = 0x2f1d,
        i2EntityTypes = 0x2fab,
        i2FileCoverSheet = 0x37dc,
        i2FileCreateTemplate = 0x2ee7,
        i2FileImportXML = 0x2ee9,
        i2FileLoadCustomSemanticTypes = 0x2fe2,
        i2FileMergeTemplate = 0x2ee6,
        i2FilePageSetup = 0x2ee1,
        i2FilePrint = 0x2ee3,
        i2FilePrintDirect = 0x2ee4,
        i2FilePrintSetup = 0x2ee2,
        i2FileSaveCustomSemanticTypes = 0x2fe3,
        i2FileSendCustomSemanticTypes = 0x2fe4,
        i2FindLinkedSetup = 0x2ff7,
        i2FindMatchingEntities = 0x2ffc,
        i2FindPath = 0x2ff6,
        i2FindPathSetup = 0x2ff5,
        i2Font = 0x2faa,
        i2ForegroundAll = 0x2f4f,
        i2GradingSystem = 0x2fff,
        i2GridActive = 0x2f48,
        i2GridVisibleOnAllViews = 0x36ca,
        i2HideSelectedChartItems = 0x36b3,
        i2HideUnselectedChartItems = 0x36b1,
        i2Highlight = 0x370a,
        i2InvertSelection = 0x2f19,
        i2Legend = 0x2faf,
        i2LineStrengths = 0x2ff9,
        i2LinkTypes = 0x2fac,
        i2MakeBackground = 0x2f4e,
        i2MergeEntities = 0x2fda,
        i2MergeMultipleLinks = 0x2fdb,
        i2NextSnapshot = 0x2f46,
        i2OLELinks = 0x2f22,
        i2PageBoundaries = 0x36e2,
        i2PreviousSnapshot = 0x2f47,
        i2Properties = 0x2f1f,
        i2RestoreLayoutSettings = 0x3009,
        /// <summary>
        /// 0x36b0 is also i2ShowAll below, while i2ShowAllChartItems is a separate id, 0x36b2.
        /// </summary>
        i2RevealHiddenChartItems = 0x36b0,
        i2RevealHiddenChartItemsAsGrayed = 0x36b4,
        i2SaveAsPictureCompleteChart = 0x2eec,
        i2SaveAsPictureCurrentWindow = 0x2eed,
        i2SelectConnection = 0x2f1b,
        i2SelectConnections = 0x3718,
        i2SelectEnds = 0x3715,
        i2SelectionPropertiesInTurn = 0x3717,
        i2SelectLinked = 0x2f1a,
        i2SetDefaultStyles = 0x2fae,
        i2SetOLEObjectMode = 0x2f76,
        i2ShowAll = 0x36b0,
        i2ShowAllChartItems = 0x36b2,
        i2ShowAndHide = 0x2f44,
        i2Snapshots = 0x2f45,
        i2SnapToGrid = 0x36c9,
        i2SpaceSelectionHorizontally = 0x36f9,
        i2SpaceSelectionVertically = 0x36f8,
        i2SpellCheck = 0x2ffe,
        i2StoreLayoutSettings = 0x3008,
        i2TimeBarDisplay = 0x3003,
        i2TimeBarIntervalFont = 0x3004,
        i2TimeBarTickFont = 0x3005
    }

    /// <summary>
    /// Shares its numbers with the Context commands above; i2RemoveArrow (0x3a9e) is the one member
    /// with no matching ChartCommands value.
    /// </summary>
    [Guid("29C44FA3-28D6-4C95-8DEF-A666763F5B70")]
    public enum ChartCommandsWithItemID
    {
        i2AddArrow = 0x3a9c,
        i2BringForward = 0x3aa5,
        i2BringToFront = 0x3aa2,
        i2LinkArea = 0x3aa7,
        i2MakeForeground = 0x3aa4,
        i2MakeSquare = 0x3a98,
        i2RemoveArrow = 0x3a9e,
        i2RestoreSize = 0x3a99,
        i2ReverseArrow = 0x3a9d,
        i2SendBackward = 0x3aa6,
        i2SendToBack = 0x3aa3,
        i2TargetPropertiesOnly = 0x3aa8
    }

    /// <summary>
    /// Three options, 0 to 2; blnChartCloseDoNotSave is a second name for 0, the same as
    /// ChartCloseWithoutSave.
    /// </summary>
    [Guid("29C44EEE-28D6-4C95-8DEF-A666763F5B70")]
    public enum ChartCloseOption
    {
        ChartCloseWithoutSave = 0,
        ChartCloseAfterSave = 1,
        ChartPromptBeforeClose = 2,
        blnChartCloseDoNotSave = 0
    }

    /// <summary>
    /// Filters are bits in opposing pairs: Selected/Unselected (1/2), CanSelect/CannotSelect (4/8),
    /// AfterID/BeforeID (0x10/0x20), Visible/NotVisible (0x40/0x80). ChartItemsAll is 0 and sets no
    /// filter bit.
    /// </summary>
    [Guid("29C44EF0-28D6-4C95-8DEF-A666763F5B70")]
    public enum ChartItemSelectionMask
    {
        ChartItemsAll = 0,
        ChartItemsSelected = 1,
        ChartItemsUnselected = 2,
        ChartItemsCanSelect = 4,
        ChartItemsCannotSelect = 8,
        ChartItemsAfterID = 0x10,
        ChartItemsBeforeID = 0x20,
        ChartItemsVisible = 0x40,
        ChartItemsNotVisible = 0x80,
        /// <summary>
        /// The names callers use for the filters above. cisHiddenEnd leaves hidden ends out, so it
        /// is ChartItemsVisible. ChartItemSelectionMaskUnlinkedEnds, the next free bit, keeps only
        /// the ends that no link joins.
        /// </summary>
        cmAll = 0, ChartItemSelectionType_All = 0, CHARTITEM_NORMAL = 0, LN_ISM_Ord = 0,
        ChartItemSelected = 1, ciSelected = 1, cmSelected = 1,
        cmUnselected = 2,
        cwlChartItemIsVisible = 0x40, cisHiddenEnd = 0x40,
        ChartItemSelectionMaskUnlinkedEnds = 0x100
    }

    /// <summary>
    /// Each entity kind contains ChartItemEntity's bits 0x3 plus one higher bit: ChartItemCircle is
    /// 0x83, and 0x83 &amp; 0x3 gives 3. ChartItemEntity in turn contains ChartItemEnd's bit 1.
    /// </summary>
    [Guid("29C44EF1-28D6-4C95-8DEF-A666763F5B70")]
    public enum ChartItemTypeMask
    {
        ChartItem = 0,
        ChartItemEnd = 1,
        /// <summary>
        /// ChartItemLink's 4 shares no bit with End (1) or Entity (3), so a link value never
        /// matches an entity bit test.
        /// </summary>
        ChartItemLink = 4,
        ChartItemEvent = 0x803,
        ChartItemEntity = 3,
        ChartItemCircle = 0x83,
        ChartItemOLE = 0x203,
        ChartItemBox = 0x43,
        ChartItemIcon = 0x23,
        /// <summary>
        /// ChartItemLabel 0x11 carries the End bit but not bit 2, so 0x11 &amp; 0x3 is 1, not the
        /// entity value 3.
        /// </summary>
        ChartItemLabel = 0x11,
        ChartItemTextBlock = 0x103,
        ChartItemTheme = 0x403,
        /// <summary>
        /// The names callers use for the values above: itAll matches every item, itEntityStyle
        /// every entity and itLinkStyle every link.
        /// </summary>
        itAll = 0, i2citEnd = 1, itEntityStyle = 3, itLinkStyle = 4, i2citLink = 4, itLabel = 0x11,
        i2ChartItemTypeTheme = 0x403, i2citTheme = 0x403, chartITAllThemeLines = 0x403
    }

    /// <summary>
    /// Single pages use the low bits 1 to 0x400. Each style member joins a kind bit (0x800 link,
    /// 0x1000 icon, 0x2000 box, 0x4000 circle and so on) with 4 for style, 8 for type or 0x10 for
    /// font, and each All member is the OR of its kind's members.
    /// </summary>
    [Guid("29C44EEF-28D6-4C95-8DEF-A666763F5B70")]
    public enum ChartItemPropertyPage
    {
        ciPageGeneral = 1,
        ciPageLabel = 2,
        ciPageStyle = 4,
        ciPageTypeStyle = 8,
        ciPageFontStyle = 0x10,
        ciPageAttributes = 0x20,
        ciPageCardList = 0x40,
        ciPageCards = 0x80,
        ciPageAnalysis = 0x100,
        ciPageDateAndTime = 0x200,
        ciPageDescriptionAndGrades = 0x400,
        /// <summary>
        /// 0xfffffff covers every bit used in this enum, the largest being 0x400000.
        /// </summary>
        ciAllPages = 0xfffffff,
        ciDataRecords = 0x400000,
        ciLinkStyle = 0x804,
        ciLinkStyleType = 0x808,
        ciLinkStyleFont = 0x810,
        ciLinkStyleConnection = 0x100000,
        /// <summary>
        /// 0x804 | 0x808 | 0x810 is 0x81c; adding ciLinkStyleConnection 0x100000 gives 0x10081c.
        /// </summary>
        ciLinkStyleAll = 0x10081c,
        ciCircleStyle = 0x4004,
        ciCircleStyleType = 0x4008,
        ciCircleStyleFont = 0x4010,
        ciCircleStyleAll = 0x401c,
        ciIconStyle = 0x1004,
        ciIconStyleType = 0x1008,
        ciIconStyleFont = 0x1010,
        ciIconStyleAll = 0x101c,
        ciLabelStyle = 0x10004,
        ciLabelStyleFont = 0x10010,
        /// <summary>
        /// The label kind has no Type member, so its All value is only 0x10004 | 0x10010.
        /// </summary>
        ciLabelStyleAll = 0x10014,
        ciOLEStyle = 0x20004,
        ciOLEStyleType = 0x20008,
        ciOLEStyleFont = 0x20010,
        ciOLEStyleAll = 0x2001c,
        ciTextBlockStyle = 0x8004,
        ciTextBlockStyleType = 0x8008,
        ciTextBlockStyleFont = 0x8010,
        ciTextBlockStyleAll = 0x801c,
        ciThemeLineStyle = 0x40004,
        ciThemeLineStyleType = 0x40008,
        ciThemeLineStyleFont = 0x40010,
        ciThemeLineStyleSegments = 0x200000,
        /// <summary>
        /// 0x40004 | 0x40008 | 0x40010 is 0x4001c; adding ciThemeLineStyleSegments 0x200000 gives
        /// 0x24001c.
        /// </summary>
        ciThemeLineStyleAll = 0x24001c,
        ciEventFrameStyle = 0x80004,
        ciEventFrameStyleType = 0x80008,
        ciEventFrameStyleFont = 0x80010,
        ciEventFrameStyleAll = 0x8001c,
        ciBoxStyle = 0x2004,
        ciBoxStyleType = 0x2008,
        ciBoxStyleFont = 0x2010,
        ciBoxStyleAll = 0x201c,
        /// <summary>
        /// The OR of all style members: kind bits 0x800 through 0x80000 make 0xff800, the two extra
        /// bits 0x100000 and 0x200000 raise it to 0x3ff800, and 0x1c adds style, type and font.
        /// ciDataRecords (0x400000) lies outside it.
        /// </summary>
        ciAnyStyle = 0x3ff81c
    }

    /// <summary>
    /// One bit per page, so pages can be combined; cpSummary and cpDescription share 0x4000, and
    /// cpGeneral (0x20) is listed after 0x40.
    /// </summary>
    [Guid("29C44EF2-28D6-4C95-8DEF-A666763F5B70")]
    public enum ChartPropertyPage
    {
        cpEndTypes = 1,
        cpLinkTypes = 2,
        cpIntelligenceGrades = 4,
        cpLineStrengths = 8,
        cpAttributeClasses = 0x10,
        cpAttributeEntries = 0x40,
        cpGeneral = 0x20,
        cpOptionsBehaviour = 0x80,
        cpTimeBarDisplay = 0x100,
        cpTimeBarIntervalBandFont = 0x200,
        cpTimeBarTickBandFont = 0x400,
        cpDefaultAttributeFont = 0x1000,
        cpDefaultDateAndTime = 0x800,
        cpDateAndTimeFormats = 0x2000,
        cpSummary = 0x4000,
        cpDescription = 0x4000,
        cpOrigin = 0x8000,
        /// <summary>
        /// 0x7fff has every bit from 1 through 0x4000 set; cpOrigin's 0x8000 lies outside it.
        /// </summary>
        cpAll = 0x7fff
    }

    /// <summary>
    /// Modes are consecutive indices 0 to 10, not bits; a value names exactly one mode and members
    /// should not be ORed.
    /// </summary>
    [Guid("29C44F9E-28D6-4C95-8DEF-A666763F5B70")]
    public enum ChartViewMode
    {
        ChartViewModeEdit = 0,
        ChartViewModeZoom = 1,
        ChartViewModeIcon = 2,
        ChartViewModeLink = 3,
        ChartViewModeCorner = 4,
        ChartViewModeBox = 5,
        ChartViewModeCircle = 6,
        ChartViewModeTextBlock = 7,
        ChartViewModeLabel = 8,
        ChartViewModeTheme = 9,
        ChartViewModeEvent = 10
    }

    /// <summary>
    /// An index, not a mask: values run without a gap from 0 to 0x5e, and aatHasDate is the only
    /// second name. Several members are listed out of numeric order.
    /// </summary>
    [Guid("29C44EE8-28D6-4C95-8DEF-A666763F5B70")]
    public enum AnalysisAttributeType
    {
        AnalysisAttributeEntityLinks = 0,
        AnalysisAttributeEntityConnections = 1,
        AnalysisAttributeAllText = 2,
        AnalysisAttributeCardsText = 3,
        AnalysisAttributeConnectionLinks = 4,
        AnalysisAttributeConnectionSumLinks = 5,
        AnalysisAttributeRepresentation = 6,
        AnalysisAttributeEntityLinksFrom = 7,
        AnalysisAttributeEntityLinksTo = 8,
        AnalysisAttributeEntitySumLinkFlow = 9,
        AnalysisAttributeEntitySumLinks = 10,
        AnalysisAttributeEntitySumLinksFrom = 11,
        AnalysisAttributeEntitySumLinksTo = 12,
        AnalysisAttributeEntityType = 13,
        AnalysisAttributeIdentityText = 14,
        AnalysisAttributeIsHidden = 15,
        AnalysisAttributeIsSelected = 0x10,
        AnalysisAttributeLabelText = 0x11,
        AnalysisAttributeLineStrength = 0x12,
        AnalysisAttributeLineWidth = 0x13,
        AnalysisAttributeLinkType = 20,
        AnalysisAttributeNewSinceOpen = 0x15,
        AnalysisAttributeNewSinceSave = 0x16,
        AnalysisAttributeCards = 0x17,
        /// <summary>
        /// The plain card-grade values run in grade order 2, 1, 3 (0x18 to 0x1d), while the Index
        /// values below run 1, 2, 3 (0x2f to 0x34); one group cannot be computed from the other by
        /// a fixed offset.
        /// </summary>
        AnalysisAttributeCardBestGrade2 = 0x18,
        AnalysisAttributeCardWorstGrade2 = 0x19,
        AnalysisAttributeCardBestGrade1 = 0x1a,
        AnalysisAttributeCardWorstGrade1 = 0x1b,
        AnalysisAttributeCardBestGrade3 = 0x1c,
        AnalysisAttributeCardWorstGrade3 = 0x1d,
        AnalysisAttributeDescription = 30,
        AnalysisAttributeSourceType = 0x1f,
        AnalysisAttributeSourceReference = 0x20,
        AnalysisAttributeHasDate = 0x21,
        aatHasDate = 0x21,
        AnalysisAttributeDate = 0x22,
        AnalysisAttributeHasTime = 0x23,
        AnalysisAttributeTime = 0x24,
        AnalysisAttributeDateAndTime = 0x25,
        AnalysisAttributeDescriptionOfDateAndTime = 0x26,
        AnalysisAttributeGrade1 = 0x27,
        AnalysisAttributeGrade2 = 40,
        AnalysisAttributeGrade3 = 0x29,
        AnalysisAttributeGrade1Index = 0x2a,
        AnalysisAttributeGrade2Index = 0x2b,
        AnalysisAttributeGrade3Index = 0x2c,
        AnalysisAttributeCardBestGrade2Index = 0x31,
        AnalysisAttributeCardWorstGrade2Index = 0x32,
        AnalysisAttributeCardBestGrade1Index = 0x2f,
        AnalysisAttributeCardWorstGrade1Index = 0x30,
        AnalysisAttributeCardBestGrade3Index = 0x33,
        AnalysisAttributeCardWorstGrade3Index = 0x34,
        /// <summary>
        /// 0x2d and 0x2e, listed after the Index members, fill the gap between Grade3Index (0x2c)
        /// and CardBestGrade1Index (0x2f).
        /// </summary>
        AnalysisAttributeCurrencySymbol = 0x2e,
        AnalysisAttributeLabelValue = 0x2d,
        AnalysisAttributeCardEarliestDateAndTime = 0x35,
        AnalysisAttributeCardLatestDateAndTime = 0x36,
        AnalysisAttributeDateAndTimeAtPosition = 0x37,
        AnalysisAttributeIsOrdered = 0x38,
        AnalysisAttributeEntityEarliestLink = 0x39,
        AnalysisAttributeEntityLatestLink = 0x3a,
        AnalysisAttributeLinkedEntityEarliest = 0x3b,
        AnalysisAttributeLinkedEntityLatest = 60,
        AnalysisAttributeEntityEarliestLinkOrConnectedEntity = 0x3d,
        AnalysisAttributeEntityLatestLinkOrConnectedEntity = 0x3e,
        AnalysisAttributeConnectionEarliestLink = 0x40,
        AnalysisAttributeConnectionLatestLink = 0x41,
        /// <summary>
        /// 0x3f sits between 0x3e and 0x40 even though it is listed after 0x41.
        /// </summary>
        AnalysisAttributeIsDiverting = 0x3f,
        AnalysisAttributeDatabaseInstances = 0x42,
        AnalysisAttributeDatabaseInstancesList = 0x43,
        AnalysisAttributeDayOfWeek = 0x44,
        AnalysisAttributeDayOfWeekName = 0x45,
        AnalysisAttributeDayOfYear = 70,
        AnalysisAttributeMonth = 0x47,
        AnalysisAttributeMonthName = 0x48,
        AnalysisAttributeWeekOfMonth = 0x49,
        AnalysisAttributeWeekOfYear = 0x4a,
        /// <summary>
        /// Hour, Minute and Second run downward in value (0x4d, 0x4c, 0x4b) while listed upward.
        /// </summary>
        AnalysisAttributeHour = 0x4d,
        AnalysisAttributeMinute = 0x4c,
        AnalysisAttributeSecond = 0x4b,
        AnalysisAttributeTimeZoneShortName = 0x4e,
        AnalysisAttributeTimeZoneLongName = 0x4f,
        AnalysisAttributeTimeZoneFullName = 80,
        AnalysisAttributeDateAndTimeFormat = 0x51,
        AnalysisAttributeEntityNumericLinks = 0x52,
        AnalysisAttributeEntityNumericLinksFrom = 0x53,
        AnalysisAttributeEntityNumericLinksTo = 0x54,
        AnalysisAttributeEntityNumericLinksFlow = 0x55,
        AnalysisAttributeConnectionNumericLinks = 0x56,
        AnalysisAttributeDateAtPosition = 0x57,
        AnalysisAttributeTimeAtPosition = 0x58,
        AnalysisAttributeYear = 0x59,
        AnalysisAttributeDayOfMonth = 90,
        AnalysisAttributeMillisecond = 0x5b,
        AnalysisAttributeSemanticType = 0x5c,
        AnalysisAttributeSemanticPath = 0x5d,
        AnalysisAttributeIconShadingColour = 0x5e
    }

    /// <summary>
    /// blnLastSavedCheckpoint is a second name for 1, the same value as SaveCheckpoint.
    /// </summary>
    [Guid("29C44EED-28D6-4C95-8DEF-A666763F5B70")]
    public enum ChartCheckpointType
    {
        CurrentCheckpoint = 0,
        SaveCheckpoint = 1,
        LoadCheckpoint = 2,
        blnLastSavedCheckpoint = 1
    }

    /// <summary>
    /// Three exclusive choices, 0 to 2, not bits.
    /// </summary>
    [Guid("29C44FDF-28D6-4C95-8DEF-A666763F5B70")]
    public enum CoverSheetShowEnum
    {
        CoverSheetShowNever = 0,
        CoverSheetShowOnFirstSave = 1,
        CoverSheetShowOnEverySave = 2
    }

    /// <summary>
    /// Ids are not consecutive: 0x1f48 and 0x1f4a have no member, and i2StatusBar jumps to 0x2328.
    /// The whole range lies below ChartCommands' lowest id, 0x2ee0, so the two enums share no
    /// value.
    /// </summary>
    [Guid("29C44EE9-28D6-4C95-8DEF-A666763F5B70")]
    public enum ApplicationCommands
    {
        i2FileNewStandardChart = 0x1f40,
        i2FileNewFromTemplate = 0x1f41,
        i2FileOpen = 0x1f42,
        i2FileClose = 0x1f43,
        i2FileSave = 0x1f44,
        i2FileUpdate = 0x1f45,
        i2FileSaveAs = 0x1f46,
        i2FileSaveCopyAs = 0x1f47,
        i2FileImport = 0x1f49,
        i2FileExit = 0x1f4b,
        i2FullScreen = 0x1f4c,
        i2RestoreScreen = 0x1f4d,
        /// <summary>
        /// CloseAll (0x1f4f) is listed before SaveAll (0x1f4e); only the numbers matter.
        /// </summary>
        i2FileCloseAll = 0x1f4f,
        i2FileSaveAll = 0x1f4e,
        i2FileImportFromClipboard = 0x1fe0,
        i2FileImportManager = 0x1fe1,
        i2CopySelectionToNewChart = 0x1fe2,
        i2StatusBar = 0x2328,
        i2Toolbars = 0x1f72,
        i2NewPaletteBar = 0x1f8b,
        i2Options = 0x1f8d,
        i2Report = 0x1f8e,
        i2FileSend = 0x2134,
        i2ClusterSetup = 0x206c,
        i2ClusterFirst = 0x206e,
        i2LayoutSetup = 0x2008,
        i2LayoutFirst = 0x200a,
        i2WindowNewWindow = 0x1fa4,
        i2WindowCascadeCharts = 0x1fa5,
        i2WindowTileChartsHorizontal = 0x1fa6,
        i2WindowTileChartsVertical = 0x1fa7,
        i2WindowSplit = 0x1fa8,
        i2HelpTipOfTheDay = 0x1fd6,
        i2HelpTopics = 0x1fd7,
        i2HelpOnHelp = 0x1fd8,
        i2HelpOnNextAction = 0x1fd9,
        i2HelpAbout = 0x1fda,
        i2HelpSearchForHelpOn = 0x1fdb,
        i2HelpHomePage = 0x1fdd,
        i2HelpSupportPage = 0x1fde,
        i2HelpOnlineForumPage = 0x1fdf,
        i2RefreshIconImages = 0x20d0
    }

    /// <summary>
    /// ArrowOnBoth is 3, the OR of ArrowOnHead 1 and ArrowOnTail 2, so (style &amp; ArrowOnHead) !=
    /// 0 holds for both OnHead and OnBoth.
    /// </summary>
    [Guid("29C44EEA-28D6-4C95-8DEF-A666763F5B70")]
    public enum ArrowStyle
    {
        ArrowNone = 0,
        ArrowOnHead = 1,
        ArrowOnTail = 2,
        ArrowOnBoth = 3
    }

    /// <summary>
    /// Fifteen merge rules numbered 0 to 14; a value picks one rule and is not combined with
    /// others.
    /// </summary>
    [Guid("29C44EEB-28D6-4C95-8DEF-A666763F5B70")]
    public enum AttributeBehaviour
    {
        AttMergeNoOp = 0,
        AttMergeAssign = 1,
        AttMergeXOR = 2,
        AttMergeAND = 3,
        AttMergeOR = 4,
        AttMergeSubtract = 5,
        AttMergeSubtractSwap = 6,
        AttMergeMin = 7,
        AttMergeMax = 8,
        AttMergeAdd = 9,
        AttMergeAddIfNotIn = 10,
        AttMergeAddWithSpace = 11,
        AttMergeAddWithSpaceIfNotIn = 12,
        AttMergeAddWithLineBreak = 13,
        AttMergeAddWithLineBreakIfNotIn = 14
    }

    /// <summary>
    /// Four types, 0 to 3, each chosen alone.
    /// </summary>
    [Guid("29C44EEC-28D6-4C95-8DEF-A666763F5B70")]
    public enum AttributeType
    {
        AttFlag = 0,
        AttNumber = 1,
        AttText = 2,
        AttTime = 3,
        /// <summary>
        /// The names other callers use for the same four types. A value has several names, so
        /// ToString may give any of them.
        /// </summary>
        ltLogical = 0, igAttributeFlags = 0, ltNumeric = 1, ltString = 2, ltDate = 3
    }

    [Guid("29C44F24-28D6-4C95-8DEF-A666763F5B70")]
    public enum AutoSizeOption
    {
        Autosize = 0,
        AutosizeManualWidth = 1,
        AutosizeManualHeight = 2,
        /// <summary>
        /// Callers' names: AutoSizeOnlyHeight is read from and written as "AutosizeManualHeight",
        /// AutoSizeOnlyWidth as "AutosizeManualWidth"; lcHeight and lcWidth are the sizes a caller
        /// then sets by hand. AutoSizeManual (lcBoth) sets both by hand.
        /// </summary>
        AutoSize = 0, AutoSizeOnlyWidth = 1, lcWidth = 1, AutoSizeOnlyHeight = 2, lcHeight = 2,
        /// <summary>
        /// 3 is 1 | 2, the manual-width and manual-height values combined.
        /// </summary>
        AutoSizeManual = 3, lcBoth = 3
    }

    [Guid("29C44F9D-28D6-4C95-8DEF-A666763F5B70")]
    public enum BorderOption
    {
        BorderNone = 0,
        BorderLine = 1,
        BorderReferenceGrid = 2,
        /// <summary>
        /// Second names for the same three values; BorderStyleGridRef and BorderReferenceGrid are
        /// both 2.
        /// </summary>
        BorderStyleNone = 0, BorderStyleLine = 1, BorderStyleGridRef = 2
    }

    /// <summary>
    /// A COM-imported class: new CObjectCollectionClass() creates the COM object registered under
    /// this GUID, and each extern member is forwarded to it. TypeLibType 0x12 marks the class
    /// creatable and hidden, and ClassInterfaceType.None (0) makes the interfaces it implements the
    /// only route to its members.
    /// </summary>
    [ComImport, TypeLibType((short)0x12), ClassInterface((short)0), Guid("29C44FDD-28D6-4C95-8DEF-A666763F5B70")]
    public class CObjectCollectionClass : LNObjectCollection, CObjectCollection, IEnumerable
    {
        /// <summary>
        /// TypeLibFunc 0x41 marks this getter restricted and hidden, so it stays out of object
        /// browsers and macro callers.
        /// </summary>
        [DispId(0x60020000)]
        public virtual extern int GetpThis { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), TypeLibFunc(0x41)] get; }
        /// <summary>
        /// DispId -4 is the standard COM id for the enumerator; the custom marshaler wraps the
        /// returned COM enumerator as an IEnumerator, which lets foreach walk the collection.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), TypeLibFunc(1), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
        /// <summary>
        /// The item comes back as a raw IUnknown held in an object; casting it to an imported
        /// interface performs QueryInterface and throws InvalidCastException when the item lacks
        /// that interface.
        /// </summary>
        [TypeLibFunc(1), DispId(0x60020003), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        public virtual extern object get__GetAt([In] int Index);
        /// <summary>
        /// The name crosses as a BSTR, and a .NET null becomes a null BSTR. The match comes back as
        /// IUnknown, like get__GetAt.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, DispId(0x60020005)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        public virtual extern object get_FindByName([In, MarshalAs(UnmanagedType.BStr)] string Name);
        /// <summary>
        /// Any COM object passes, since the argument is marshalled only as IUnknown.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60020007)]
        public virtual extern void Add([In, MarshalAs(UnmanagedType.IUnknown)] object NewObject);
        /// <summary>
        /// Takes any object implementing the CObjectCollection interface, including another
        /// instance of this class.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60020008)]
        public virtual extern void AddTailCollection([In, MarshalAs(UnmanagedType.Interface)] CObjectCollection Collection);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60020009)]
        public virtual extern void AddTailCollectionNew([In, MarshalAs(UnmanagedType.Interface)] CObjectCollection Collection);
        [DispId(0x6002000a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool AddTailNew([In, MarshalAs(UnmanagedType.IUnknown)] object NewObject);
        /// <summary>
        /// Index is both sent in and read back, so the caller's variable holds the COM object's
        /// value after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x6002000b)]
        public virtual extern void FindFrom([In, MarshalAs(UnmanagedType.IUnknown)] object Object, [In, Out] ref int Index);
        /// <summary>
        /// Like AddTailNew, the result is a VARIANT_BOOL turned into a .NET bool.
        /// </summary>
        [DispId(0x6002000c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool Remove([In, MarshalAs(UnmanagedType.IUnknown)] object Object);
        [DispId(0x6002000d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void RemoveAll();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x6002000e)]
        public virtual extern void RemoveHead();
        [DispId(0x6002000f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void RemoveTail();
    }

    /// <summary>
    /// A COM-imported iterator class created from this GUID; its moving and removing members take
    /// no arguments, so the position they use is state held inside the COM object and shared by
    /// every call on the same instance.
    /// </summary>
    [ComImport, ClassInterface((short)0), TypeLibType((short)0x12), Guid("29C44FDC-28D6-4C95-8DEF-A666763F5B70")]
    public class CObjectsClass : LNObjectIterator, CObjects, IEnumerable
    {
        [DispId(0x60020000)]
        public virtual extern int GetpThis { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), TypeLibFunc(0x41)] get; }
        /// <summary>
        /// Same enumerator wiring as in CObjectCollectionClass: DispId -4 plus the custom marshaler
        /// lets foreach run over the iterator.
        /// </summary>
        [TypeLibFunc(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60020009)]
        public virtual extern void MoveToHead();
        [DispId(0x6002000a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void MoveToTail();
        [DispId(0x6002000b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void RemoveCurrent();
    }

    /// <summary>
    /// A COM-imported string collection created from this GUID. It declares no GetEnumerator, so it
    /// is walked by index through Count and get_GetItem; every string crosses as a BSTR.
    /// </summary>
    [ComImport, Guid("29C44FDE-28D6-4C95-8DEF-A666763F5B70"), TypeLibType((short)0x12), ClassInterface((short)0)]
    public class CStringCollectionClass : LNStringCollection, CStringCollection
    {
        [DispId(0x60020000)]
        public virtual extern int GetpThis { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), TypeLibFunc(0x41)] get; }
        /// <summary>
        /// Read fresh from the COM object on each access, so a loop bound taken once goes stale if
        /// AddAt, Append or Delete run inside the loop.
        /// </summary>
        [DispId(0x60020000)]
        public virtual extern int Count { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        /// <summary>
        /// SpecialName getter under its own name; it pairs with set_SetItem rather than forming a
        /// C# indexer, so both are called as methods.
        /// </summary>
        [DispId(0x60020001), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_GetItem([In] int Index);
        [DispId(0x60020002), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void set_SetItem([In] int Index, [In, MarshalAs(UnmanagedType.BStr)] string p1);
        /// <summary>
        /// The value comes first and the index second, the reverse of set_SetItem's argument order.
        /// </summary>
        [DispId(0x60020003), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void AddAt([In, MarshalAs(UnmanagedType.BStr)] string Value, [In] int Index);
        [DispId(0x60020004), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void Append([In, MarshalAs(UnmanagedType.BStr)] string Value);
        /// <summary>
        /// Removing an entry can move the index of the entries that follow it, so a forward loop
        /// that deletes as it goes should step back or run from the end.
        /// </summary>
        [DispId(0x60020005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void Delete([In] int Index);
    }
}

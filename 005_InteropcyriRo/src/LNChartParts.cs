/*
 * Declares the chart-wide interfaces that surround chart items: attribute classes and link types,
 * the time bar, checkpoints, the open-chart collection, a clipboard data source, the palette, page
 * settings, date-time formats and database proxies. Several of them chain together. LNPalette
 * hands out entry collections whose Add takes an LNAttributeClass. LNTimeBar returns the band
 * style objects declared with the item styles. LNDatabaseProxy returns object-proxy collections
 * that can be counted, indexed, searched by name and added to. A property type made by
 * LNDatabasePropertyTypeCollection.Add is then passed, together with a value, to
 * LNDatabasePropertyCollection.Add.
 */
namespace Interop.cyriRo
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// An attribute class of a chart. LNAttributeClass2 derives from it and repeats its members;
    /// the DispIds here are the ones it repeats.
    /// </summary>
    [ComImport, Guid("47337A1D-50C9-423F-9805-33C5B397D971"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNAttributeClass : II2_Dispatch
    {
        /// <summary>
        /// DispIds here are written in decimal: 1610809344 is 0x60030000, the same first ID that
        /// the hex-coded interfaces use, and 1610809346 is 0x60030002.
        /// </summary>
        [DispId(1610809344)]
        LNFont AttributeStyle { get; set; }
        [DispId(1610809346)]
        int DecimalPlaces { get; set; }
        /// <summary>
        /// IsSystem and IsUser have no setter, so whether a class is a system or a user class can't
        /// be changed through this interface.
        /// </summary>
        [DispId(1610809353)]
        bool IsSystem { get; }
        [DispId(1610809354)]
        bool IsUser { get; }
        /// <summary>
        /// MergeBehaviour and PasteBehaviour share the AttributeBehaviour type but are set
        /// separately.
        /// </summary>
        [DispId(1610809355)]
        AttributeBehaviour MergeBehaviour { get; set; }
        [DispId(1610809357)]
        string Name { get; set; }
        [DispId(1610809359)]
        AttributeBehaviour PasteBehaviour { get; set; }
        /// <summary>
        /// IndexerName gives the indexer the name PictureWithBackColour for COM and other
        /// languages, while C# reads it as this[colour]. The int argument is a colour in the same
        /// int form as the other colour properties. The result is marshaled as a bare IUnknown, so
        /// it arrives as object and must be cast to an interface the caller knows.
        /// </summary>
        [IndexerName("PictureWithBackColour"), DispId(1610809361)]
        object this[[In] int Colour] { [return: MarshalAs(UnmanagedType.IUnknown)] get; }
        [DispId(1610809363)]
        string Prefix { get; set; }
        [DispId(1610809365)]
        LNPropertySemanticType SemanticType { get; set; }
        [DispId(1610809367)]
        bool ShowClassName { get; set; }
        [DispId(1610809369)]
        bool ShowDate { get; set; }
        [DispId(1610809371)]
        bool ShowIfSet { get; set; }
        [DispId(1610809373)]
        bool ShowPrefix { get; set; }
        [DispId(1610809375)]
        bool ShowSeconds { get; set; }
        [DispId(1610809377)]
        bool ShowSuffix { get; set; }
        [DispId(1610809379)]
        bool ShowSymbol { get; set; }
        [DispId(1610809381)]
        bool ShowTime { get; set; }
        [DispId(1610809383)]
        bool ShowValue { get; set; }
        [DispId(1610809385)]
        string Suffix { get; set; }
        /// <summary>
        /// Type has no setter, and neither has UserCanAdd, so an attribute class's AttributeType
        /// can be read here but not changed through this interface.
        /// </summary>
        [DispId(1610809387)]
        AttributeType Type { get; }
        [DispId(1610809388)]
        bool UserCanAdd { get; }
        [DispId(1610809390)]
        bool Visible { get; set; }
    }

    /// <summary>
    /// A link type of a palette or chart. LNLinkType2 derives from it and repeats its members.
    /// </summary>
    [ComImport, Guid("434E90A8-962C-4707-ADE1-316655129661"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNLinkType : II2_Dispatch
    {
        /// <summary>
        /// Name's ID 1610809347 is 0x60030003, and SemanticType's ID 1610809349 is 0x60030005; both
        /// must match the server's numbering.
        /// </summary>
        [DispId(1610809347)]
        string Name { get; set; }
        [DispId(1610809349)]
        LNLinkSemanticType SemanticType { get; set; }
    }

    /// <summary>
    /// Adds no members to LNSemanticType; LNLinkType.SemanticType is declared with this narrower
    /// type.
    /// </summary>
    [ComImport, Guid("095AA317-6201-4582-BA76-C7D9B3683C5B"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNLinkSemanticType : LNSemanticType
    {
    }

    [ComImport, Guid("1DBF3A0A-E724-4AF4-B416-F730D0EB8E0F"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNLinkSemanticTypeCollection : II2_Dispatch
    {
    }

    [ComImport, Guid("1831C838-2AD5-4878-81A5-18F9E6CD4E33"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNLinkMergeResult : II2_Dispatch
    {
    }

    [ComImport, Guid("9825AA01-6176-4909-8277-D5445BA33EFE"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNTimeBar : II2_Dispatch
    {
        /// <summary>
        /// BackColour and BorderLineColour are int colours; the three band styles below are
        /// read-only, and each is returned as its own style object.
        /// </summary>
        [DispId(0x60030000)]
        int BackColour { get; set; }
        [DispId(0x60030002)]
        int BorderLineColour { get; set; }
        [DispId(0x60030004)]
        LNTimeBarIntervalBandStyle IntervalBandStyle { get; }
        [DispId(0x60030005)]
        LNTimeBarMarkerBandStyle MarkerBandStyle { get; }
        [DispId(0x60030006)]
        bool NewViewTimeBarVisible { get; set; }
        [DispId(0x60030008)]
        LNTimeBarTickBandStyle TickBandStyle { get; }
    }

    [ComImport, Guid("D6049786-ED0C-4B1A-AE44-E14577F0218F"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNChartCheckpoint : II2_Dispatch
    {
        /// <summary>
        /// ChartItemTick is read-only, so a checkpoint only reports the value.
        /// </summary>
        [DispId(0x60030000)]
        int ChartItemTick { get; }
    }

    [ComImport, Guid("C96021DE-0997-4091-A774-3CD457C41CD6"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNChartCollection : II2_Dispatch
    {
        /// <summary>
        /// Add takes the template as a BSTR and returns the new chart as an LNChart.
        /// </summary>
        [DispId(0x60030000)]
        LNChart Add([In, MarshalAs(UnmanagedType.BStr)] string Template);
        /// <summary>
        /// CloseChart takes the chart object itself, not an index, plus a ChartCloseOption; both
        /// are in-only.
        /// </summary>
        [DispId(0x60030001)]
        void CloseChart([In, MarshalAs(UnmanagedType.Interface)] LNChart Chart, [In] ChartCloseOption Option);
    }

    /// <summary>
    /// A chart's own clipboard format. CopyNativeData returns a global memory handle that the
    /// caller frees; PasteNativeData reads one.
    /// </summary>
    [ComImport, Guid("891F3D4B-3D0B-40A8-A3E8-8BB990121B32"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNChartDataSource : II2_Dispatch
    {
        /// <summary>
        /// X, Y and SelectionOnly are passed in. The returned int is the same kind of value
        /// PasteNativeData accepts as Data, so copied data can be pasted by passing it straight
        /// back with new coordinates.
        /// </summary>
        [DispId(0x60030000)]
        int CopyNativeData([In] int X, [In] int Y, [In] bool SelectionOnly);
        [DispId(0x60030001)]
        void PasteNativeData([In] int X, [In] int Y, [In] int Data);
    }

    [ComImport, Guid("46C9DF0A-BC5D-4910-B609-54CD24B42CC9"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNPalette : II2_Dispatch
    {
        /// <summary>
        /// AttributeClassEntries and AttributeEntries return the same collection type, so both
        /// offer the same Add.
        /// </summary>
        [DispId(0x60030000)]
        LNPaletteAttributeClassEntryCollection AttributeClassEntries { get; }
        [DispId(0x60030001)]
        LNPaletteAttributeClassEntryCollection AttributeEntries { get; }
        [DispId(0x60030002)]
        LNPaletteEntityTypeEntryCollection EntityTypes { get; }
        [DispId(0x60030003)]
        LNPaletteLinkTypeEntryCollection LinkTypes { get; }
        [DispId(0x60030004)]
        bool Locked { get; set; }
    }

    /// <summary>
    /// Entries (LNAttributeClassEntry) of a palette. Add takes the class and the entry's value, of
    /// the class's type, and returns nothing, like LNPaletteEntityTypeEntryCollection.Add.
    /// </summary>
    [ComImport, Guid("1E0D33DF-4715-4D64-A643-A8A978FC3CD7"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNPaletteAttributeClassEntryCollection : II2_Dispatch
    {
        /// <summary>
        /// UnmanagedType.Struct on an object parameter sends a VARIANT, so a boxed int, double,
        /// string or bool goes across with the matching VARIANT type.
        /// </summary>
        [DispId(0x60030000)]
        void Add([In, MarshalAs(UnmanagedType.Interface)] LNAttributeClass AttributeClass, [In, MarshalAs(UnmanagedType.Struct)] object Value);
    }

    [ComImport, Guid("7F1331A9-421D-4773-94F0-C00EFFCB9D4B"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNPageSettings : II2_Dispatch
    {
        [DispId(0x60030000)]
        int BottomMargin { get; set; }
        [DispId(0x60030002)]
        int LeftMargin { get; set; }
        [DispId(0x60030004)]
        PrintOrientation Orientation { get; set; }
        /// <summary>
        /// PaperSize and PaperSizeString are both read-write, one as an int and one as text.
        /// </summary>
        [DispId(0x60030006)]
        int PaperSize { get; set; }
        [DispId(0x60030008)]
        string PaperSizeString { get; set; }
        [DispId(0x6003000A)]
        int Reduction { get; set; }
        [DispId(0x6003000C)]
        int RightMargin { get; set; }
        [DispId(0x6003000E)]
        int ThemeNameWidth { get; set; }
        [DispId(0x60030010)]
        int TopMargin { get; set; }
    }

    [ComImport, Guid("D565DC3E-F4BD-486F-A1CE-09F33A91D97C"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNImporter : II2_Dispatch
    {
    }

    [ComImport, Guid("5EA64723-F83D-4720-AA9E-04A196929CB6"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNDateTimeFormat : II2_Dispatch
    {
    }

    [ComImport, Guid("AF8F2BB1-F939-49AA-B068-FB10A79761F2"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNDateTimeFormatCollection : II2_Dispatch
    {
        /// <summary>
        /// Add takes a name and a format string, both as BSTRs, and returns the new
        /// LNDateTimeFormat; Find looks a format up by that name.
        /// </summary>
        [DispId(0x60030000)]
        LNDateTimeFormat Add([In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.BStr)] string Format);
        [DispId(0x60030001)]
        LNDateTimeFormat Find([In, MarshalAs(UnmanagedType.BStr)] string Name);
    }

    /// <summary>
    /// A database the chart's items are keyed to. EntityObjects and LinkObjects hold its object
    /// types, each naming the chart entity or link type it maps to.
    /// </summary>
    [ComImport, Guid("E20FC0C0-981A-4613-AA45-DB5AC961FFF8"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNDatabaseProxy : II2_Dispatch
    {
        /// <summary>
        /// ClassID and InstanceName are read-only, while DisplayName can be changed.
        /// </summary>
        [DispId(0x60030000)]
        string ClassID { get; }
        [DispId(0x60030001)]
        string DisplayName { get; set; }
        /// <summary>
        /// EntityObjects and LinkObjects have the same collection type, so adding to either uses
        /// the same Add, with its Type argument chosen to match.
        /// </summary>
        [DispId(0x60030003)]
        LNDatabaseObjectProxyCollection EntityObjects { get; }
        [DispId(0x60030004)]
        string InstanceName { get; }
        [DispId(0x60030005)]
        LNDatabaseObjectProxyCollection LinkObjects { get; }
        [DispId(0x60030006)]
        bool MultipleKeysEnabled { get; set; }
    }

    [ComImport, Guid("70604408-1275-4906-9648-262C9BA64922"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNDatabaseObjectProxyCollection : II2_Dispatch
    {
        [DispId(0x60030000)]
        int Count { get; }
        /// <summary>
        /// DispId 0 makes the indexer the default member, so late-bound callers can write
        /// collection(index); Count gives the number of entries.
        /// </summary>
        [DispId(0)]
        LNDatabaseObjectProxy this[[In] int Index] { get; }
        /// <summary>
        /// Type is the LNEntityType or LNLinkType the new object type maps to.
        /// </summary>
        [DispId(0x60030002)]
        LNDatabaseObjectProxy Add([In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.IDispatch)] object Type);
        /// <summary>
        /// Find looks an object type up by its BSTR name. Add registers one by name and passes Type
        /// as IDispatch, so the type object must support IDispatch.
        /// </summary>
        [DispId(0x60030003)]
        LNDatabaseObjectProxy Find([In, MarshalAs(UnmanagedType.BStr)] string Name);
    }

    [ComImport, Guid("CF8152BE-D71D-4875-803E-9B39F9D3682F"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface DBDatabaseObject : II2_Dispatch
    {
    }

    [ComImport, Guid("B828478D-EB3F-4481-89FB-10448B6AD06D"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNDatabasePropertyType : II2_Dispatch
    {
        /// <summary>
        /// DataForm can be changed later, but DataType cannot, so through these interfaces it stays
        /// as given to LNDatabasePropertyTypeCollection.Add.
        /// </summary>
        [DispId(0x60030000)]
        LNDataForm DataForm { get; set; }
        [DispId(0x60030002)]
        AttributeType DataType { get; }
    }

    [ComImport, Guid("2D0F1769-2E74-4F86-9425-AB213002DC51"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNDatabasePropertyTypeCollection : II2_Dispatch
    {
        /// <summary>
        /// SemanticType is marshaled as an interface pointer, Name as a BSTR and DataType as an
        /// AttributeType value; Find later looks the type up by the same Name.
        /// </summary>
        [DispId(0x60030000)]
        LNDatabasePropertyType Add([In, MarshalAs(UnmanagedType.Interface)] LNPropertySemanticType SemanticType, [In, MarshalAs(UnmanagedType.BStr)] string Name, [In] AttributeType DataType);
        [DispId(0x60030001)]
        LNDatabasePropertyType Find([In, MarshalAs(UnmanagedType.BStr)] string Name);
    }

    [ComImport, Guid("2B4739A7-8B31-4B92-A639-D038C6C340F7"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNDatabaseProperty : II2_Dispatch
    {
        [DispId(0x60030000)]
        bool Visible { get; set; }
    }

    /// <summary>
    /// The property values of a database key. Value is of the property type's DataType.
    /// </summary>
    [ComImport, Guid("5C483166-87A3-4E14-9719-B6075E0E0F5B"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNDatabasePropertyCollection : II2_Dispatch
    {
        /// <summary>
        /// Type is an LNDatabasePropertyType made by the collection above; Value goes across as a
        /// VARIANT, as in LNPaletteAttributeClassEntryCollection.Add.
        /// </summary>
        [DispId(0x60030000)]
        LNDatabaseProperty Add([In, MarshalAs(UnmanagedType.Interface)] LNDatabasePropertyType Type, [In, MarshalAs(UnmanagedType.Struct)] object Value);
    }
}

/*
 * Declares the COM interfaces for items on a chart and how they nest: a base item, the end that
 * links can join, an entity with one interface for each representation, labels, links, and the
 * connection and junction objects that group links and meet theme lines. The interfaces are dual
 * and inherit from one another, so a derived interface's vtable slots follow its base's, and no
 * member may be reordered without breaking every later call. LNEntity and LNLink each redeclare
 * Style with new to return a richer style type. Attribute and analysis values cross as VARIANTs
 * and come back as object.
 */
namespace Interop.cyriRo
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Any item on a chart. The item kinds derive from it as the ChartItemTypeMask bits nest: an
    /// end (LNEnd) is an item, an entity is an end, each entity representation is an entity, a
    /// label is an end, and a link is an item. Each level numbers its DispIds from the next
    /// 0x6003-based block, as LNCIStyle, LNEntityStyle and LNBoxStyle do.
    /// </summary>
    [ComImport, Guid("056543C6-4CA7-46BF-957A-A551FE147D8B"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNChartItem : II2_Dispatch
    {
        [DispId(0x60030000)]
        bool AnalysisAttributePresent([In, MarshalAs(UnmanagedType.Interface)] LNAnalysisAttributeClass AttributeClass);
        /// <summary>
        /// The analysis value is picked by AnalysisAttributeType and returned as a VARIANT, so the
        /// caller casts the object to the type it expects.
        /// </summary>
        [DispId(0x60030001), SpecialName]
        [return: MarshalAs(UnmanagedType.Struct)]
        object get_AnalysisValue([In] AnalysisAttributeType Type);
        /// <summary>
        /// Attributes are read by index below AttributeCount, as the chart model's loader does.
        /// Each class found that way is then passed back to get_AttributeValue to read its value.
        /// </summary>
        [DispId(0x60030002)]
        int AttributeCount { get; }
        [DispId(0x60030003), SpecialName]
        LNAttributeClass get_Attributes([In] int Index);
        /// <summary>
        /// AttributePresent tests an item for a class without reading the value.
        /// </summary>
        [DispId(0x60030004)]
        bool AttributePresent([In, MarshalAs(UnmanagedType.Interface)] LNAttributeClass AttributeClass);
        /// <summary>
        /// get_AttributeValue and set_AttributeValue share one DispId because they are the get and
        /// put of a single indexed property. The model loader turns the returned object into
        /// display text with Convert.ToString in the current culture.
        /// </summary>
        [DispId(0x60030005), SpecialName]
        [return: MarshalAs(UnmanagedType.Struct)]
        object get_AttributeValue([In, MarshalAs(UnmanagedType.Interface)] LNAttributeClass AttributeClass);
        [DispId(0x60030005), SpecialName]
        void set_AttributeValue([In, MarshalAs(UnmanagedType.Interface)] LNAttributeClass AttributeClass, [In, MarshalAs(UnmanagedType.Struct)] object Value);
        [DispId(0x60030007)]
        bool CanSelect { get; }
        [DispId(0x60030008)]
        LNChart Chart { get; }
        /// <summary>
        /// DateSet and TimeSet say which halves of DateTime mean something. The model loader turns
        /// them into the DateValid and TimeValid bits of DateTimeStatus, so an item with only a
        /// date gets DateValid alone.
        /// </summary>
        [DispId(0x60030009)]
        bool DateSet { get; set; }
        [DispId(0x6003000B)]
        DateTime DateTime { get; set; }
        [DispId(0x6003000D)]
        string DateTimeDescription { get; set; }
        [DispId(0x6003000F)]
        string Description { get; set; }
        /// <summary>
        /// The item's bounding rectangle in chart coordinates.
        /// </summary>
        [DispId(0x60030011)]
        void GetExtent(out int Left, out int Top, out int Width, out int Height);
        /// <summary>
        /// Grade indices point into the chart's GradeOne, GradeTwo and GradeThree string lists, and
        /// the model loader treats an index outside a list, such as -1, as no grade. Members are in
        /// alphabetical order, so GradeThreeIndex comes before GradeTwoIndex, and the vtable
        /// follows this order.
        /// </summary>
        [DispId(0x60030012)]
        int GradeOneIndex { get; set; }
        [DispId(0x60030014)]
        int GradeThreeIndex { get; set; }
        [DispId(0x60030016)]
        int GradeTwoIndex { get; set; }
        /// <summary>
        /// Id is the item's key: the chart model keys its end and link models by it and finds the
        /// chart item again through LNChart.FindChartItemById.
        /// </summary>
        [DispId(0x60030018)]
        int Id { get; }
        /// <summary>
        /// ItemType is a bit mask. The model loader tests the entity bit with a mask to decide
        /// whether to cast to LNEntity, but compares the whole value to choose the Representation.
        /// </summary>
        [DispId(0x60030019)]
        ChartItemTypeMask ItemType { get; }
        [DispId(0x6003001A)]
        string Label { get; set; }
        [DispId(0x6003001C)]
        bool Ordered { get; set; }
        /// <summary>
        /// Selected and Shown have setters. A transaction commit writes them and then reads Visible
        /// back, since Visible has only a getter and is decided by the chart.
        /// </summary>
        [DispId(0x6003001E)]
        bool Selected { get; set; }
        [DispId(0x60030020)]
        bool Shown { get; set; }
        [DispId(0x60030022)]
        string SourceReference { get; set; }
        [DispId(0x60030024)]
        string SourceType { get; set; }
        /// <summary>
        /// This base Style returns LNCIStyle. LNEntity and LNLink hide it with new Style properties
        /// of their own types, which take their own DispIds and slots.
        /// </summary>
        [DispId(0x60030026)]
        LNCIStyle Style { get; set; }
        [DispId(0x60030028)]
        bool TimeSet { get; set; }
        /// <summary>
        /// TimeZone can be null; the model loader reads a null zone as id 0.
        /// </summary>
        [DispId(0x6003002A)]
        LNTimeZone TimeZone { get; set; }
        [DispId(0x6003002C)]
        bool Visible { get; }
        /// <summary>
        /// Horizontal position on a time-ordered chart: a theme's line start, a link's point on
        /// its theme lines.
        /// </summary>
        [DispId(0x6003002D)]
        int XPosition { get; set; }
    }

    /// <summary>
    /// An item links can join: an entity or a label.
    /// </summary>
    [ComImport, Guid("2E1B1F08-B44F-44BB-AE6C-A4CB68B573C8"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNEnd : LNChartItem
    {
        [DispId(0x60040000)]
        LNConnectionIterator Connections { get; }
        [DispId(0x60040001)]
        LNEndIterator LinkedEnds { get; }
        [DispId(0x60040002)]
        LNLinkIterator Links { get; }
        /// <summary>
        /// X and Y have no setters, so an end is repositioned only through Move. Z, the stacking
        /// order, can be set directly.
        /// </summary>
        [DispId(0x60040003)]
        void Move([In] int X, [In] int Y);
        [DispId(0x60040004)]
        int X { get; }
        [DispId(0x60040005)]
        int Y { get; }
        [DispId(0x60040006)]
        int Z { get; set; }
    }

    /// <summary>
    /// Adds no members: a label is an end with nothing beyond LNEnd, so links can join it but it
    /// has no identity or entity type.
    /// </summary>
    [ComImport, Guid("5FC97E41-0D27-4BC8-90C3-734E2CB0BAA2"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNLabel : LNEnd
    {
    }

    /// <summary>
    /// Only entities carry an identity and an entity type. The model loader casts an end to
    /// LNEntity only after ItemType shows the entity bit, and treats any other end as a plain end.
    /// </summary>
    [ComImport, Guid("7512F525-1E94-43D1-A160-06B5ADABC099"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNEntity : LNEnd
    {
        [DispId(0x60050000)]
        void AddDatabaseKey([In, MarshalAs(UnmanagedType.Interface)] LNDatabaseKey Key);
        [DispId(0x60050001), SpecialName]
        LNCard get_Card([In] int Index);
        [DispId(0x60050002)]
        int CardCount { get; }
        [DispId(0x60050003)]
        LNCard CreateCardAtPosition([In] int Position);
        [DispId(0x60050004)]
        string Identity { get; set; }
        [DispId(0x60050006)]
        bool LabelIsIdentity { get; set; }
        [DispId(0x60050008)]
        void MergeEntity([In, MarshalAs(UnmanagedType.Interface)] LNEntity Entity);
        [DispId(0x60050009)]
        LNEntitySemanticType SemanticType { get; set; }
        /// <summary>
        /// Hides LNChartItem.Style with LNEntityStyle; the model loader takes the entity's type
        /// from its Type, and a null type leaves the model untyped.
        /// </summary>
        [DispId(0x6005000B)]
        new LNEntityStyle Style { get; set; }
        [DispId(0x6005000D)]
        int TextX { get; set; }
        [DispId(0x6005000F)]
        int TextY { get; set; }
    }

    /// <summary>
    /// A box adds a size of its own, with Width, Height and Depth each settable.
    /// </summary>
    [ComImport, Guid("583974F3-D292-4C0F-87E8-AA508C8A1ABB"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNBox : LNEntity
    {
        [DispId(0x60060000)]
        int Depth { get; set; }
        [DispId(0x60060002)]
        int Height { get; set; }
        [DispId(0x60060004)]
        int Width { get; set; }
    }

    /// <summary>
    /// Circle, event, icon and text block add no members. They differ from a plain entity only in
    /// ItemType and in the Representation the model loader maps it to, with Icon as the fallback.
    /// </summary>
    [ComImport, Guid("04547CE7-B680-4983-9907-9288B5B72BB9"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNCircle : LNEntity
    {
    }

    [ComImport, Guid("812E8FAB-1C7C-46A9-97CB-8E72AF8E4180"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNEvent : LNEntity
    {
    }

    [ComImport, Guid("D845575A-62E7-431B-ABD7-517214E04A9A"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNIcon : LNEntity
    {
    }

    [ComImport, Guid("9BE84449-6525-4495-92E2-B1DCD45FE7A4"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNOleItem : LNEntity
    {
        [DispId(0x60060000)]
        void RestoreToNaturalSize();
        /// <summary>
        /// Data is a global memory handle holding the item's OLE data.
        /// </summary>
        [DispId(0x60060001)]
        void SetOLEData([In] int Data);
    }

    [ComImport, Guid("AE9B4601-BEFC-4D72-9FB3-82A6201A3996"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNTextBlock : LNEntity
    {
    }

    /// <summary>
    /// A theme has a line as well as an icon, so GetIconExtent gives a smaller rectangle than
    /// GetExtent. Junctions walks the places on that line where connections meet it.
    /// </summary>
    [ComImport, Guid("4E4B7FF7-C14E-4DD0-B75F-B5CDA2447E86"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNTheme : LNEntity
    {
        /// <summary>
        /// The rectangle of the theme's icon alone, without its line.
        /// </summary>
        [DispId(0x60060000)]
        void GetIconExtent(out int Left, out int Top, out int Width, out int Height);
        [DispId(0x60060001)]
        LNJunctionIterator Junctions { get; }
    }

    /// <summary>
    /// A link joins End1 and End2, which can be the same end. The model loader maps End1 to EndA
    /// and End2 to EndB, and lists a link to itself only once in its end's links.
    /// </summary>
    [ComImport, Guid("41CB4AB0-CEF0-4C93-9F96-32BE4535968E"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNLink : LNChartItem
    {
        /// <summary>
        /// Corners are numbered from 0 starting at the End1 side.
        /// </summary>
        [DispId(0x60040000)]
        void AddCorner([In] int Index);
        [DispId(0x60040001)]
        void AddDatabaseKey([In, MarshalAs(UnmanagedType.Interface)] LNDatabaseKey Key);
        [DispId(0x60040002), SpecialName]
        LNCard get_Card([In] int Index);
        [DispId(0x60040003)]
        int CardCount { get; }
        [DispId(0x60040004)]
        LNConnection Connection { get; }
        [DispId(0x60040005), SpecialName]
        LNCorner get_Corner([In] int Index);
        /// <summary>
        /// CornerCount also bounds LabelSegment. For example, with 2 corners the segments are 0
        /// (End1 to corner 0), 1 (corner 0 to corner 1) and 2 (corner 1 to End2).
        /// </summary>
        [DispId(0x60040006)]
        int CornerCount { get; }
        [DispId(0x60040007)]
        LNCard CreateCardAtPosition([In] int Position);
        [DispId(0x60040008), SpecialName]
        LNDatabaseKey get_DatabaseKey([In] int Index);
        [DispId(0x60040009)]
        int DatabaseKeyCount { get; }
        /// <summary>
        /// DeleteCorner uses the same corner indices as AddCorner and get_Corner.
        /// </summary>
        [DispId(0x6004000A)]
        void DeleteCorner([In] int Index);
        /// <summary>
        /// End1 and End2 have only getters, so a link cannot be reattached to other ends through
        /// this interface.
        /// </summary>
        [DispId(0x6004000B)]
        LNEnd End1 { get; }
        [DispId(0x6004000C)]
        LNEnd End2 { get; }
        /// <summary>
        /// Position of the label along its segment, in percent.
        /// </summary>
        [DispId(0x6004000D)]
        int LabelPos { get; set; }
        /// <summary>
        /// The segment that carries the label: 0 runs from End1 to the first corner, n from corner
        /// n-1 to corner n, and CornerCount from the last corner to End2.
        /// </summary>
        [DispId(0x6004000F)]
        int LabelSegment { get; set; }
        [DispId(0x60040011)]
        void Merge([In, MarshalAs(UnmanagedType.Interface)] LNLink Link);
        [DispId(0x60040012)]
        int Offset { get; set; }
        [DispId(0x60040014)]
        LNLinkSemanticType SemanticType { get; set; }
        /// <summary>
        /// The other links of this link's connection.
        /// </summary>
        [DispId(0x60040016)]
        LNLinkIterator SiblingLinks { get; }
        /// <summary>
        /// Hides the base Style with LNLinkStyle. The model loader casts its ArrowStyle straight to
        /// LinkDirection and takes the link type from its Type.
        /// </summary>
        [DispId(0x60040017)]
        new LNLinkStyle Style { get; set; }
    }

    /// <summary>
    /// The links between one pair of ends.
    /// </summary>
    [ComImport, Guid("0A547E79-52F5-4BC4-B18A-24B77937C312"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNConnection : II2_Dispatch
    {
        /// <summary>
        /// A connection repeats the corner members of LNLink, so corners can be reached through
        /// either the link or its connection.
        /// </summary>
        [DispId(0x60030000)]
        void AddCorner([In] int Index);
        [DispId(0x60030001)]
        bool BetweenThemes { get; }
        [DispId(0x60030002), SpecialName]
        LNCorner get_Corner([In] int Index);
        [DispId(0x60030003)]
        int CornerCount { get; }
        [DispId(0x60030004)]
        void DeleteCorner([In] int Index);
        [DispId(0x60030005)]
        LNEnd End1 { get; }
        [DispId(0x60030006)]
        LNEnd End2 { get; }
        [DispId(0x60030007)]
        LNJunction Junction { get; }
        [DispId(0x60030008)]
        LNLinkIterator Links { get; }
        [DispId(0x60030009)]
        LNEnd OtherEnd([In, MarshalAs(UnmanagedType.Interface)] LNEnd End);
        /// <summary>
        /// Connections and junctions each carry a style type of their own, separate from the styles
        /// of the links in them.
        /// </summary>
        [DispId(0x6003000A)]
        LNConnectionStyle Style { get; set; }
    }

    /// <summary>
    /// Where a connection meets a theme line.
    /// </summary>
    [ComImport, Guid("1DCA9837-831D-4FD9-A2A8-530E48EA4CFB"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNJunction : II2_Dispatch
    {
        [DispId(0x60030000)]
        bool Diverting { get; }
        [DispId(0x60030001)]
        LNJunctionStyle Style { get; set; }
    }
}

/*
 * Declares the style interfaces that set how each kind of chart item is drawn: links, labels,
 * circles, themes, connections, junctions and the three time bar bands. Link and label styles
 * extend LNCIStyle and number their DispIds from 0x60040000. Circle and theme styles extend
 * LNEntityStyle and start at 0x60050000. The rest extend II2_Dispatch directly and start at
 * 0x60030000. Every property here is read-write and sits two IDs after the one before it. Colours
 * are plain ints, the same form LNColourLookup converts to and from text.
 */
namespace Interop.cyriRo
{
    using System.Runtime.InteropServices;

    [ComImport, Guid("17911274-E721-4BB4-BF3C-9B22DE66871E"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNLinkStyle : LNCIStyle
    {
        [DispId(0x60040000)]
        ArrowStyle ArrowStyle { get; set; }
        [DispId(0x60040002)]
        int LineWidth { get; set; }
        /// <summary>
        /// LNStrength is the same type used by the circle, theme and junction styles.
        /// </summary>
        [DispId(0x60040004)]
        LNStrength Strength { get; set; }
        /// <summary>
        /// Type takes an LNLinkType object, which carries its own Name and SemanticType, rather
        /// than an enum value.
        /// </summary>
        [DispId(0x60040006)]
        LNLinkType Type { get; set; }
    }

    [ComImport, Guid("D3018E43-46EC-43F4-B0EB-B0F3B9FA99AB"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNLabelStyle : LNCIStyle
    {
        [DispId(0x60040000)]
        TextAlignment Alignment { get; set; }
    }

    [ComImport, Guid("74E2F257-F75E-4563-A6AD-648BA2503294"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNCircleStyle : LNEntityStyle
    {
        [DispId(0x60050000)]
        bool Autosize { get; set; }
        [DispId(0x60050002)]
        int BackColour { get; set; }
        [DispId(0x60050004)]
        double Diameter { get; set; }
        [DispId(0x60050006)]
        bool Filled { get; set; }
        [DispId(0x60050008)]
        int LineWidth { get; set; }
        [DispId(0x6005000A)]
        LNStrength Strength { get; set; }
    }

    [ComImport, Guid("18DB4AB3-6C56-4FD0-8794-A1B5BA44AC05"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNThemeStyle : LNEntityStyle
    {
        /// <summary>
        /// AfterThemeIconWiring and LeftMostWiring use the same ThemeWiringOption type as
        /// LNConnectionStyle.ThemeWiring.
        /// </summary>
        [DispId(0x60050000)]
        ThemeWiringOption AfterThemeIconWiring { get; set; }
        [DispId(0x60050002)]
        IconEnlargement Enlargement { get; set; }
        [DispId(0x60050004)]
        bool GoesToChartEnd { get; set; }
        [DispId(0x60050006)]
        bool GoesToChartStart { get; set; }
        [DispId(0x60050008)]
        int IconShadingColour { get; set; }
        /// <summary>
        /// The left and right terminators are separate ThemeTerminator values, so each end of a
        /// theme line is set on its own.
        /// </summary>
        [DispId(0x6005000A)]
        ThemeTerminator LeftHandTerminator { get; set; }
        [DispId(0x6005000C)]
        ThemeWiringOption LeftMostWiring { get; set; }
        [DispId(0x6005000E)]
        int LineWidth { get; set; }
        [DispId(0x60050010)]
        bool OverrideIconShadingColour { get; set; }
        [DispId(0x60050012)]
        ThemeTerminator RightHandTerminator { get; set; }
        [DispId(0x60050014)]
        LNStrength Strength { get; set; }
    }

    /// <summary>
    /// Extends II2_Dispatch directly rather than LNCIStyle or LNEntityStyle, so a connection style
    /// can't be passed where either of those is expected.
    /// </summary>
    [ComImport, Guid("EA4FD706-8652-4717-91C3-B1D193D27C9B"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNConnectionStyle : II2_Dispatch
    {
        [DispId(0x60030000)]
        int FanOut { get; set; }
        [DispId(0x60030002)]
        MultipleLinkStyle Multiplicity { get; set; }
        [DispId(0x60030004)]
        ThemeWiringOption ThemeWiring { get; set; }
    }

    /// <summary>
    /// How a theme line looks after a junction: the After members say whether colour, width and
    /// strength come from this style, the theme or the line before.
    /// </summary>
    [ComImport, Guid("38000899-9DC7-4964-8208-38480F04DCC0"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNJunctionStyle : II2_Dispatch
    {
        [DispId(0x60030000)]
        int Colour { get; set; }
        [DispId(0x60030002)]
        int LineWidth { get; set; }
        /// <summary>
        /// Each aspect has its own JunctionOption, so colour can follow one source while width and
        /// strength follow another.
        /// </summary>
        [DispId(0x60030004)]
        JunctionOption ThemeColourAfter { get; set; }
        [DispId(0x60030006)]
        JunctionOption ThemeLineWidthAfter { get; set; }
        [DispId(0x60030008)]
        JunctionOption ThemeStrengthAfter { get; set; }
        [DispId(0x6003000A)]
        LNStrength Strength { get; set; }
    }

    /// <summary>
    /// Obtained from LNTimeBar.IntervalBandStyle, which has no setter, so a band is changed by
    /// setting properties on the returned object rather than by replacing it.
    /// </summary>
    [ComImport, Guid("4D2C90C2-807C-42C4-8A3C-A8724D0B5B3F"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNTimeBarIntervalBandStyle : II2_Dispatch
    {
        [DispId(0x60030000)]
        LNFont Font { get; set; }
        [DispId(0x60030002)]
        TimeBarLabelAlignment IntervalLabelAlignment { get; set; }
        [DispId(0x60030004)]
        int LineColour { get; set; }
        /// <summary>
        /// Visible applies to this band alone; the marker and tick bands each have their own flag.
        /// </summary>
        [DispId(0x60030006)]
        bool Visible { get; set; }
    }

    /// <summary>
    /// Reached through LNTimeBar.MarkerBandStyle, which is also read-only.
    /// </summary>
    [ComImport, Guid("C112C2C8-4AC6-4F90-BEC4-4050F54B0E97"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNTimeBarMarkerBandStyle : II2_Dispatch
    {
        [DispId(0x60030000)]
        int MarkerSymbolColour { get; set; }
        [DispId(0x60030002)]
        int OverLappingMarkerSymbolColour { get; set; }
        [DispId(0x60030004)]
        bool Visible { get; set; }
    }

    /// <summary>
    /// Reached through LNTimeBar.TickBandStyle; Font takes an LNFont, as it does on the interval
    /// band.
    /// </summary>
    [ComImport, Guid("6F6C054C-1550-425E-A861-93794A66128F"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LNTimeBarTickBandStyle : II2_Dispatch
    {
        [DispId(0x60030000)]
        LNFont Font { get; set; }
        [DispId(0x60030002)]
        int LineColour { get; set; }
        [DispId(0x60030004)]
        TimeBarLabelAlignment MajorTickLabelAlignment { get; set; }
        [DispId(0x60030006)]
        bool Visible { get; set; }
    }
}

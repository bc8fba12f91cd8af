namespace Interop.cyriRo
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Windows character-set numbers a font carries (LNFont.CharSet).
    /// </summary>
    [Guid("9ACC4CE0-2CC6-425B-A25D-3DCE84DBC0F5")]
    public enum FontCharSet
    {
        CharSetANSI = 0,
        CharSetDefault = 1,
        CharSetSymbol = 2,
        CharSetMac = 77,
        CharSetShiftJIS = 128,
        CharSetHangul = 129,
        CharSetJohab = 130,
        CharSetGB2312 = 134,
        CharSetChineseBig5 = 136,
        CharSetGreek = 161,
        CharSetTurkish = 162,
        CharSetVietnamese = 163,
        CharSetHebrew = 177,
        CharSetArabic = 178,
        CharSetBaltic = 186,
        CharSetRussian = 204,
        CharSetThai = 222,
        CharSetEastEuropean = 238,
        CharSetOEM = 255
    }

    /// <summary>
    /// Line pattern of a strength. DotStyleAny is -1 like TextAlignAny: no one pattern.
    /// </summary>
    [Guid("3803484A-2239-4B1C-9709-5DCE7B248A3F")]
    public enum DotStyle
    {
        DotStyleAny = -1,
        DotStyleSolid = 0,
        DotStyleDashed = 1,
        DotStyleDotted = 2,
        DotStyleDashDot = 3,
        DotStyleDashDotDot = 4
    }

    /// <summary>
    /// Icon size relative to its normal size, smallest first.
    /// </summary>
    [Guid("BE439F79-528E-4C4F-9B17-1903D937DD14")]
    public enum IconEnlargement
    {
        ICEnlargeHalf = 0,
        ICEnlargeSingle = 1,
        ICEnlargeDouble = 2,
        ICEnlargeTriple = 3,
        ICEnlargeQuadruple = 4
    }

    /// <summary>
    /// Where a header or footer entry sits on the printed page. lcLeft is the name one caller
    /// uses for the left position.
    /// </summary>
    [Guid("2759CB73-E15D-4998-85D7-6A267FCC031D")]
    public enum HeaderFooterPosition
    {
        HeaderFooterPositionLeft = 0,
        HeaderFooterPositionCenter = 1,
        HeaderFooterPositionRight = 2,
        lcLeft = 0
    }

    [Guid("833FE54B-D018-4B26-8D0D-0324C152DE84")]
    public enum HiddenItemsVisibility
    {
    }

    /// <summary>
    /// The bits of LNPositionedItem.PositionedItemMask: PositionedItemMask.Positioned is
    /// kControlling, Timed is kTimed and Ordered (5) is kControlling or kOrdered.
    /// </summary>
    [Guid("22AC35EC-3F8B-44CD-A217-978F066FD697")]
    public enum PositionedItemMaskMask
    {
        kControlling = 1,
        kTimed = 2,
        kOrdered = 4
    }

    /// <summary>
    /// The bits of LNPositionedItem.PositionedItemType (see PositionedItemType).
    /// </summary>
    [Guid("67698EA6-BA73-439E-9BD2-C97C1185FC99")]
    public enum PositionedItemTypeMask
    {
        i2pitChartItem = 1,
        i2pitCorner = 2
    }

    /// <summary>
    /// ChartItemTypeMask values under the names some callers test ItemType against: a link, and a
    /// theme (the item whose icon extent is read).
    /// </summary>
    [Guid("529D63DD-74E9-4770-8955-C809BA74BADB")]
    public enum LNItemType
    {
        LNLinkItem = 4,
        LNNewIcons = 0x403
    }

    /// <summary>
    /// A theme (ChartItemTypeMask.ChartItemTheme): the end layouts keep away from.
    /// </summary>
    [Guid("D2204C25-B644-493F-BF6C-32430D59C24E")]
    public enum LNItemTypeConstants
    {
        LN_JIGSAW = 0x403
    }

    [Guid("4AD2304D-32AE-4DD7-A627-371E64AEC786")]
    public enum LNChartItemTypeEnum
    {
        LN_ET_Pin = 0x403
    }

    /// <summary>
    /// Viewport command numbers (see ViewCommands) under the names callers pass to
    /// LNCommands.CallCommand.
    /// </summary>
    [Guid("1BADD8C8-7CF2-4D37-815F-ACF665658A6A")]
    public enum Commands
    {
        cwlViewportCmdZoomToChart = 0x2714
    }
}

/*
 * Shared vocabulary of the chart model: enums for link direction, date and time validity, item
 * representation and analysis attribute identifiers. It also holds the IChartModel contract, which
 * exposes the chart's collections, palettes, images and time zone, and starts edit transactions.
 * IChartModel extends INotifyPropertyChanged, so property changes on the chart itself can be
 * observed.
 */
using System;
using System.ComponentModel;
using i2.Notebook.Internal.Collections;
using i2.Notebook.Internal.Models;
using i2.Notebook.Internal.Models.Editable;
using i2.Notebook.Internal.Models.Mutable;
using System.Windows.Forms;
using System.Drawing;

namespace i2.Notebook.Internal.Models
{
    /// <summary>
    /// The numeric values matter: Both is 3, the bitwise OR of AToB (1) and BToA (2), though the
    /// enum carries no Flags attribute.
    /// </summary>
    public enum LinkDirection
    {
        None = 0,
        AToB = 1,
        BToA = 2,
        Both = 3
    }

    /// <summary>
    /// DateTimeValid is computed as DateValid | TimeValid, which is 3; a status with only one part
    /// valid is 1 or 2.
    /// </summary>
    public enum DateTimeStatus
    {
        None = 0,
        DateValid = 1,
        TimeValid = 2,
        DateTimeValid = DateValid | TimeValid
    }

    /// <summary>
    /// Explicit values 0 to 8 fix each shape's number regardless of member order.
    /// </summary>
    public enum Representation
    {
        Box = 0,
        Circle = 1,
        EventFrame = 2,
        Icon = 3,
        Label = 4,
        Link = 5,
        OleItem = 6,
        TextBlock = 7,
        ThemeLine = 8
    };

    /// <summary>
    /// Palette is a single model while UserPalettes is a PaletteCollection, so batching calls on
    /// UserPalettes reach every user palette.
    /// </summary>
    public interface IChartModel : INotifyPropertyChanged
    {
        EndCollection Ends { get; }
        LinkCollection Links { get; }
        AttributeInstanceCollection AttributeInstances { get; }
        AnalysisAttributeReferenceCollection AnalysisAttributes { get; }

        PaletteModel Palette { get; }
        PaletteCollection UserPalettes { get; }
        ImageProvider Images { get; }
        Int32 TimeZoneId { get; }

        /// <summary>
        /// Returns a disposable IChartModelTransaction offering Commit and Cancel; edits go through
        /// the IEditableChartItem views it gives out.
        /// </summary>
        IChartModelTransaction CreateTransaction();
    }

    /// <summary>
    /// Every member carries an explicit number, running without gaps from EntityLinks at 0 to
    /// IconShadingColour at 94, so reordering lines leaves values unchanged; a new member needs the
    /// next free number, 95.
    /// </summary>
    public enum AnalysisAttributeId
    {
        EntityLinks = 0,
        EntityConnections = 1,
        AllText = 2,
        CardsText = 3,
        ConnectionLinks = 4,
        ConnectionSumLinks = 5,
        Element = 6,
        EntityLinksFrom = 7,
        EntityLinksTo = 8,
        EntitySumLinkFlow = 9,
        EntitySumLinks = 10,
        EntitySumLinksFrom = 11,
        EntitySumLinksTo = 12,
        EntityType = 13,
        IdentityText = 14,
        IsHidden = 15,
        IsSelected = 16,
        LabelText = 17,
        LineStrength = 18,
        LineWidth = 19,
        LinkType = 20,
        NewSinceLoad = 21,
        NewSinceSave = 22,
        NumCards = 23,
        InfoGradeBest = 24,
        InfoGradeWorst = 25,
        SourceGradeBest = 26,
        SourceGradeWorst = 27,
        PrivacyGradeBest = 28,
        PrivacyGradeWorst = 29,
        Description = 30,
        SourceType = 31,
        SourceRef = 32,
        HasDate = 33,
        Date = 34,
        HasTime = 35,
        Time = 36,
        DateAndTime = 37,
        DescriptionOfDateAndTime = 38,
        Grade1 = 39,
        Grade2 = 40,
        Grade3 = 41,
        Grade1Index = 42,
        Grade2Index = 43,
        Grade3Index = 44,
        LabelValue = 45,
        CurrencySymbol =46,
        CardBestGrade1Index = 47,
        CardWorstGrade1Index = 48,
        CardBestGrade2Index = 49,
        CardWorstGrade2Index = 50,
        CardBestGrade3Index = 51,
        CardWorstGrade3Index = 52,
        CardEarliestDateAndTime = 53,
        CardLatestDateAndTime = 54,
        DateAndTimeAtPosition = 55,
        IsOrdered = 56,
        EntityEarliestLink = 57,
        EntityLatestLink = 58,
        LinkedEntityEarliest = 59,
        LinkedEntityLatest = 60,
        EntityEarliestLinkOrConnectedEntity = 61,
        EntityLatestLinkOrConnectedEntity = 62,
        IsDiverting = 63,
        ConnectionEarliestLink = 64,
        ConnectionLatestLink = 65,
        DatabaseInstances = 66,
        DatabaseInstancesList = 67,
        DayOfWeek = 68,
        DayOfWeekName = 69,
        DayOfYear = 70,
        Month = 71,
        MonthName = 72,
        WeekOfMonth = 73,
        WeekOfYear = 74,
        Second = 75,
        Minute = 76,
        Hour =77,
        TimeZoneShortName = 78,
        TimeZoneLongName = 79,
        TimeZoneFullName = 80,
        DateAndTimeFormat = 81,
        EntityNumericLinks = 82,
        EntityNumericLinksFrom = 83,
        EntityNumericLinksTo = 84,
        EntityNumericLinksFlow =85,
        ConnectionNumericLinks = 86,
        DateAtPosition = 87,
        TimeAtPosition = 88,
        Year = 89,
        DayOfMonth = 90,
        Millisecond = 91,
        SemanticType = 92,
        SemanticPath = 93,
        IconShadingColour = 94,
    }
}

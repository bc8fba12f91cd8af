/*
 * Builds the fixed set of analysis attributes for a chart, pairing each AnalysisAttributeId with
 * the .NET type its values are declared to have. The constructor adds one
 * ConcreteAnalysisAttribute per id to the inherited keyed collection, so the set is complete as
 * soon as construction returns. Every attribute is handed the same two constructor arguments, and
 * the declared type is the only thing that differs between entries apart from the id.
 */
using System;
using i2.Notebook.Internal.Collections;
using i2.Notebook.Internal.Collections.Mutable;
using i2.Notebook.Internal.Models;
using i2.Notebook.Internal.ChartModel;
using Interop.cyriRo;

/// <summary>
/// This subclass adds no fields or members besides its constructor. It only decides which entries
/// the inherited collection holds and with what declared types. Because the class is sealed,
/// changing the set means editing the constructor rather than deriving a new class.
/// </summary>
public sealed class ConcreteAnalysisAttributes : AnalysisAttributeReferenceCollection
{
    /// <summary>
    /// Being internal, only this assembly can build the set. Both arguments pass unchanged to every
    /// one of the 95 attributes, and this constructor reads neither of them itself.
    /// </summary>
    internal ConcreteAnalysisAttributes(IChartModel chartModel, LNChart chart)
    {
        // Converting this to the interface variable is a reference conversion, so every Add below
        // fills this very instance. The variable gives access to the Add of a collection keyed by
        // AnalysisAttributeId.
        IMutableKeyedCollection<AnalysisAttributeId, AnalysisAttributeModel> attributes = this;
        // The type argument is the value type declared for the id. Counts such as EntityLinks,
        // EntityConnections and NumCards use Int32, free text uses String and flags use Boolean.
        // Each id occurs once in this list, so a new attribute needs an id not yet used and one
        // more Add line.
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.EntityLinks, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.EntityConnections, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.AllText, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.CardsText, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.ConnectionLinks, typeof(Int32)));
        // ConnectionSumLinks and the EntitySum entries that follow are Double, while their
        // plain-count partners such as ConnectionLinks and EntityLinksFrom are Int32. Code reading
        // these values must not assume one numeric type across all the link attributes.
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.ConnectionSumLinks, typeof(Double)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.Element, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.EntityLinksFrom, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.EntityLinksTo, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.EntitySumLinkFlow, typeof(Double)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.EntitySumLinks, typeof(Double)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.EntitySumLinksFrom, typeof(Double)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.EntitySumLinksTo, typeof(Double)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.EntityType, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.IdentityText, typeof(String)));
        // IsHidden and IsSelected are declared Boolean, as are NewSinceLoad, NewSinceSave,
        // IsOrdered and IsDiverting further down.
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.IsHidden, typeof(Boolean)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.IsSelected, typeof(Boolean)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.LabelText, typeof(String)));
        // LineStrength is declared String, while LineWidth right after it is Int32.
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.LineStrength, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.LineWidth, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.LinkType, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.NewSinceLoad, typeof(Boolean)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.NewSinceSave, typeof(Boolean)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.NumCards, typeof(Int32)));
        // The best and worst grade entries for information, source and privacy are held as String.
        // The CardBest and CardWorst grade index entries later in the list are Int32 instead.
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.InfoGradeBest, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.InfoGradeWorst, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.SourceGradeBest, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.SourceGradeWorst, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.PrivacyGradeBest, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.PrivacyGradeWorst, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.Description, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.SourceType, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.SourceRef, typeof(String)));
        // HasDate and HasTime are Boolean flags, each followed by its DateTime value, Date or
        // Time. DateAndTime itself is declared Boolean and DescriptionOfDateAndTime is String.
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.HasDate, typeof(Boolean)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.Date, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.HasTime, typeof(Boolean)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.Time, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.DateAndTime, typeof(Boolean)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.DescriptionOfDateAndTime, typeof(String)));
        // Grade1 to Grade3 are declared String, and the matching Grade1Index to Grade3Index
        // entries are Int32.
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.Grade1, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.Grade2, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.Grade3, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.Grade1Index, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.Grade2Index, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.Grade3Index, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.LabelValue, typeof(Double)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.CurrencySymbol, typeof(String)));
        // Best and worst card grade indexes alternate for each of the three grades, all Int32.
        // They are followed by the earliest and latest card date and time, both DateTime.
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.CardBestGrade1Index, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.CardWorstGrade1Index, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.CardBestGrade2Index, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.CardWorstGrade2Index, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.CardBestGrade3Index, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.CardWorstGrade3Index, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.CardEarliestDateAndTime, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.CardLatestDateAndTime, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.DateAndTimeAtPosition, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.IsOrdered, typeof(Boolean)));
        // Earliest and latest entries for entity links, linked entities, links or connected
        // entities, and connections are all declared DateTime.
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.EntityEarliestLink, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.EntityLatestLink, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.LinkedEntityEarliest, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.LinkedEntityLatest, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.EntityEarliestLinkOrConnectedEntity, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.EntityLatestLinkOrConnectedEntity, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.IsDiverting, typeof(Boolean)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.ConnectionEarliestLink, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.ConnectionLatestLink, typeof(DateTime)));
        // DatabaseInstances and DatabaseInstancesList are both declared Int32.
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.DatabaseInstances, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.DatabaseInstancesList, typeof(Int32)));
        // Calendar parts are declared Int32 for day of week, day of year, month, week of month and
        // week of year, then second, minute and hour. DayOfWeekName is String, while MonthName is
        // declared DateTime.
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.DayOfWeek, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.DayOfWeekName, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.DayOfYear, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.Month, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.MonthName, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.WeekOfMonth, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.WeekOfYear, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.Second, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.Minute, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.Hour, typeof(Int32)));
        // The three time zone names and DateAndTimeFormat are all declared String.
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.TimeZoneShortName, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.TimeZoneLongName, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.TimeZoneFullName, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.DateAndTimeFormat, typeof(String)));
        // EntityNumericLinks, its From, To and Flow variants, and ConnectionNumericLinks are all
        // Int32. EntitySumLinkFlow above is Double.
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.EntityNumericLinks, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.EntityNumericLinksFrom, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.EntityNumericLinksTo, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.EntityNumericLinksFlow, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.ConnectionNumericLinks, typeof(Int32)));
        // DateAtPosition and TimeAtPosition are String, while DateAndTimeAtPosition earlier is
        // DateTime. Year, DayOfMonth and Millisecond after them are Int32.
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.DateAtPosition, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.TimeAtPosition, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.Year, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.DayOfMonth, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.Millisecond, typeof(Int32)));
        // SemanticType, SemanticPath and IconShadingColour close the list, all declared String. A
        // new attribute can be appended after them with one more Add.
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.SemanticType, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.SemanticPath, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,AnalysisAttributeId.IconShadingColour, typeof(String)));
    }
}

// Stands in for the native chart engine's chart-wide parts: attribute classes and analysis
// attributes, entity and link types, strengths, palettes, date/time formats, grade and source-hint
// lists, custom properties, the summary, time zones (over the system's TimeZoneInfo), print and page
// settings, the time bar, viewports with their commands, the undo engine, checkpoints, the semantic
// type manager and the databases items are keyed to. Each holds what it is told.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Text.RegularExpressions;
using Interop.cyriRo;

namespace ChartEngine
{
    /// <summary>A list of named things, found by name without regard to case, in the order added.</summary>
    public abstract class Coll<T> : Obj, IEnumerable where T : class
    {
        internal readonly List<T> list = new List<T>();
        readonly Func<T, string> name;

        protected Coll(Func<T, string> name) => this.name = name;

        public int Count => list.Count;
        public T this[int Index] => list[Index];
        public IEnumerator GetEnumerator() => list.GetEnumerator();
        public int get_Index(string Name) => list.FindIndex(i => string.Equals(name(i), Name, StringComparison.OrdinalIgnoreCase));
        public T Find(string Name) => get_Index(Name) is int at && at >= 0 ? list[at] : null;
        public void Remove(int Index) => list.RemoveAt(Index);
        public void MoveItem(int FromPosition, int ToPosition)
        {
            T item = list[FromPosition];
            list.RemoveAt(FromPosition);
            list.Insert(ToPosition, item);
        }

        /// <summary>Names are unique within the list.</summary>
        internal TItem Added<TItem>(TItem item) where TItem : T
        {
            if (get_Index(name(item)) >= 0) throw new ArgumentException("The name '" + name(item) + "' is already in use.");
            list.Add(item);
            return item;
        }
    }

    #region Attributes

    public class AttributeClass : Obj, LNAttributeClass2
    {
        readonly Chart chart;
        Font font = new Font();

        internal AttributeClass(Chart chart, string name, AttributeType type, string iconFile, bool userCanAdd, bool userCanRemove, bool user)
        {
            this.chart = chart;
            Name = name;
            Type = type;
            IconFile = iconFile;
            UserCanAdd = userCanAdd;
            UserCanRemove = userCanRemove;
            IsUser = user;
        }

        public string Name { get; set; }
        public AttributeType Type { get; }
        public string IconFile { get; set; }
        public bool UserCanAdd { get; }
        public bool UserCanRemove { get; }
        public bool IsUser { get; }
        public bool IsSystem => !IsUser;
        public LNFont Font { get => ChartEngine.Font.Copy(font); set => font = ChartEngine.Font.Copy(value); }
        public LNFont AttributeStyle { get => Font; set => Font = value; }
        public int DecimalPlaces { get; set; }
        public AttributeBehaviour MergeBehaviour { get; set; } = AttributeBehaviour.AttMergeAssign;
        public AttributeBehaviour PasteBehaviour { get; set; } = AttributeBehaviour.AttMergeAssign;
        public string Prefix { get; set; } = "";
        public string Suffix { get; set; } = "";
        public LNPropertySemanticType SemanticType { get; set; }
        public bool ShowClassName { get; set; }
        public bool ShowDate { get; set; } = true;
        public bool ShowTime { get; set; } = true;
        public bool ShowSeconds { get; set; }
        public bool ShowIfSet { get; set; }
        public bool ShowPrefix { get; set; } = true;
        public bool ShowSuffix { get; set; } = true;
        public bool ShowSymbol { get; set; } = true;
        public bool ShowValue { get; set; } = true;
        public bool Visible { get; set; } = true;
        public int InstanceCount => chart.items.Count(i => i.AttributePresent(this));

        public void Delete()
        {
            foreach (var item in chart.items) item.set_AttributeValue(this, null);
            chart.attributeClasses.list.Remove(this);
        }

        [System.Runtime.CompilerServices.IndexerName("PictureWithBackColour")] public object this[int Colour] => Placeholder.Picture(16, 16, Colour);

        // Not reached by the callers:
        public object PictureWithTransparencyColour { get => throw new NotImplementedException(); }
    }

    /// <summary>
    /// An icon drawn on a back colour, as an OLE picture. The icon files are not here, so the
    /// picture is a blank placeholder of the back colour.
    /// </summary>
    internal static class Placeholder
    {
        internal static object Picture(int width, int height, int colour)
        {
            var bitmap = new System.Drawing.Bitmap(width, height);
            using (var graphics = System.Drawing.Graphics.FromImage(bitmap)) graphics.Clear(System.Drawing.ColorTranslator.FromWin32(colour));
            return i2.Notebook.Internal.AxHostHelper.GetIPicture(bitmap);
        }
    }

    public class AttributeClasses : Coll<LNAttributeClass>, LNAttributeClassCollection2
    {
        internal AttributeClasses() : base(c => c.Name) { }

        public LNAttributeClass2 FindBySemanticType(LNPropertySemanticType SemanticType) =>
            list.Cast<LNAttributeClass2>().FirstOrDefault(c => c.SemanticType == SemanticType);

        /// <summary>A value as the attribute type keeps it: a flag, a number, text or a date/time.</summary>
        internal static object Coerce(AttributeType type, object value)
        {
            switch (type)
            {
                case AttributeType.AttFlag: return Convert.ToBoolean(value, CultureInfo.InvariantCulture);
                case AttributeType.AttNumber: return Convert.ToDouble(value, CultureInfo.InvariantCulture);
                case AttributeType.AttTime: return Convert.ToDateTime(value, CultureInfo.InvariantCulture);
                default: return Convert.ToString(value, CultureInfo.InvariantCulture);
            }
        }

        /// <summary>Two values of one attribute combined by the class's merge rule: mine is kept, theirs is merged in.</summary>
        internal static object Merge(AttributeBehaviour rule, object mine, object theirs)
        {
            string a = Convert.ToString(mine, CultureInfo.InvariantCulture), b = Convert.ToString(theirs, CultureInfo.InvariantCulture);
            switch (rule)
            {
                case AttributeBehaviour.AttMergeNoOp: return mine;
                case AttributeBehaviour.AttMergeXOR: return (bool)mine ^ (bool)theirs;
                case AttributeBehaviour.AttMergeAND: return (bool)mine && (bool)theirs;
                case AttributeBehaviour.AttMergeOR: return (bool)mine || (bool)theirs;
                case AttributeBehaviour.AttMergeSubtract: return (double)mine - (double)theirs;
                case AttributeBehaviour.AttMergeSubtractSwap: return (double)theirs - (double)mine;
                case AttributeBehaviour.AttMergeMin: return Comparer.Default.Compare(mine, theirs) <= 0 ? mine : theirs;
                case AttributeBehaviour.AttMergeMax: return Comparer.Default.Compare(mine, theirs) >= 0 ? mine : theirs;
                case AttributeBehaviour.AttMergeAdd: return mine is double d ? d + (double)theirs : (object)(a + b);
                case AttributeBehaviour.AttMergeAddIfNotIn: return a.Contains(b) ? a : a + b;
                case AttributeBehaviour.AttMergeAddWithSpace: return a + " " + b;
                case AttributeBehaviour.AttMergeAddWithSpaceIfNotIn: return a.Contains(b) ? a : a + " " + b;
                case AttributeBehaviour.AttMergeAddWithLineBreak: return a + "\r\n" + b;
                case AttributeBehaviour.AttMergeAddWithLineBreakIfNotIn: return a.Contains(b) ? a : a + "\r\n" + b;
                default: return theirs;
            }
        }
    }

    /// <summary>One of the values the engine works out for every item (AnalysisAttributeType), named from its type.</summary>
    public class AnalysisAttributeClass : Obj, LNAnalysisAttributeClass
    {
        internal AnalysisAttributeClass(AnalysisAttributeType value, string typeName)
        {
            EnumerationValue = value;
            kind = typeName.Substring("AnalysisAttribute".Length);
            Name = Regex.Replace(typeName.Substring("AnalysisAttribute".Length), "(?<=[a-z0-9])(?=[A-Z])", " ");
            Type = Regex.IsMatch(typeName, "^AnalysisAttribute(Has|Is|NewSince)") ? AttributeType.AttFlag
                : Regex.IsMatch(typeName, "Text|Description|Source|Type|Name|Symbol|Representation|Path|Format|List|Strength|Grade[123]$|(?<!And)Time(AtPosition)?$") ? AttributeType.AttText
                : Regex.IsMatch(typeName, "Date|Earliest|Latest") ? AttributeType.AttTime : AttributeType.AttNumber;
        }

        readonly string kind;
        public AnalysisAttributeType EnumerationValue { get; }
        public string Name { get; }
        public string Description => Name;
        public AttributeType Type { get; }

        /// <summary>Entity analyses apply to entities, link and connection analyses to links, the rest to every item.</summary>
        [IndexerName("AppliesToRepresentation")]
        public bool this[ChartItemTypeMask Mask]
        {
            get
            {
                return kind.StartsWith("Entity") ? ((int)Mask & 3) == 3 : kind.StartsWith("Link") || kind.StartsWith("Connection") ? Mask == ChartItemTypeMask.ChartItemLink : true;
            }
        }

        // Not reached by the callers:
        public bool AlwaysPresent { get => throw new NotImplementedException(); }
        public bool CanTranslateValue { get => throw new NotImplementedException(); }
        public ValidDateTimeFields DateTimeValid { get => throw new NotImplementedException(); }
    }

    public class AnalysisAttributeClasses : Coll<LNAnalysisAttributeClass>, LNAnalysisAttributeClassCollection
    {
        internal AnalysisAttributeClasses() : base(c => c.Name)
        {
            foreach (string n in Enum.GetNames(typeof(AnalysisAttributeType)).Where(n => n.StartsWith("AnalysisAttribute")))
                list.Add(new AnalysisAttributeClass((AnalysisAttributeType)Enum.Parse(typeof(AnalysisAttributeType), n), n));
        }
    }

    #endregion

    #region Types, strengths, palettes, formats, lists

    public class EntityType : Obj, LNEntityType2
    {
        internal Chart chart;
        public string Name { get; set; }
        public string IconFile { get; set; }
        public int Colour { get; set; }
        public int IconShadingColour { get; set; }
        public bool UseIconShadingColour { get; set; }
        public PreferredRepresentation PreferredRepresentation { get; set; } = PreferredRepresentation.RepresentAsIcon;
        public LNEntitySemanticType SemanticType { get; set; }
        public int InstanceCount => chart.items.OfType<Entity>().Count(e => e.EntityStyle.Type == this);
        public void Delete() => chart.entityTypes.list.Remove(this);

        [System.Runtime.CompilerServices.IndexerName("PictureWithBackColour")] public object this[int Colour] => Placeholder.Picture(32, 32, Colour);

        // Not reached by the callers:
        public object PictureWithTransparencyColour { get => throw new NotImplementedException(); }
    }

    public class EntityTypes : Coll<LNEntityType>, LNEntityTypeCollection
    {
        readonly Chart chart;
        internal EntityTypes(Chart chart) : base(t => t.Name) => this.chart = chart;
        public LNEntityType Add(string Name, string IconFile, int Colour) =>
            Added(new EntityType { chart = chart, Name = Name, IconFile = IconFile, Colour = Colour });
    }

    public class LinkType : Obj, LNLinkType2
    {
        internal Chart chart;
        public string Name { get; set; }
        public int Colour { get; set; }
        public LNLinkSemanticType SemanticType { get; set; }
        public int InstanceCount => chart.items.OfType<Link>().Count(l => ((LinkStyle)l.style).Type == this);
        public void Delete() => chart.linkTypes.list.Remove(this);
    }

    public class LinkTypes : Coll<LNLinkType>, LNLinkTypeCollection
    {
        readonly Chart chart;
        internal LinkTypes(Chart chart) : base(t => t.Name) => this.chart = chart;
        public LNLinkType Add(string Name, int Colour) => Added(new LinkType { chart = chart, Name = Name, Colour = Colour });
    }

    public class Strengths : Coll<LNStrength>, LNStrengthCollection
    {
        internal Strengths() : base(s => s.Name) { }
        public LNStrength Add(string Name) => Added(new Strength { Name = Name });
    }

    public class Palette : Obj, LNPalette
    {
        internal string name;
        public LNPaletteAttributeClassEntryCollection AttributeClassEntries { get; } = new AttributeEntries();
        public LNPaletteAttributeClassEntryCollection AttributeEntries { get; } = new AttributeEntries();
        public LNPaletteEntityTypeEntryCollection EntityTypes { get; } = new TypeEntries<LNEntityTypeEntry>(e => e.Entity.Name);
        public LNPaletteLinkTypeEntryCollection LinkTypes { get; } = new TypeEntries<LNLinkTypeEntry>(e => e.LinkType.Name);
        public bool Locked { get; set; }
    }

    public class Palettes : Coll<LNPalette>, LNPaletteCollection
    {
        internal Palettes() : base(p => ((Palette)p).name) { }
        public LNPalette Add(string Name) => Added(new Palette { name = Name });
    }

    public class AttributeEntry : Obj, LNAttributeClassEntry
    {
        public LNAttributeClass AttributeClass { get; internal set; }
        public object Value { get; set; }
        public bool IsVisible => AttributeClass.Visible;
    }

    public class AttributeEntries : Obj, LNPaletteAttributeClassEntryCollection
    {
        internal readonly List<AttributeEntry> list = new List<AttributeEntry>();
        public void Add(LNAttributeClass AttributeClass, object Value) =>
            list.Add(new AttributeEntry { AttributeClass = AttributeClass, Value = AttributeClasses.Coerce(AttributeClass.Type, Value) });
    }

    public class TypeEntry : Obj, LNEntityTypeEntry, LNLinkTypeEntry
    {
        public LNEntityType Entity { get; internal set; }
        public LNLinkType LinkType { get; internal set; }
    }

    public class TypeEntries<T> : Coll<T>, LNPaletteEntityTypeEntryCollection, LNPaletteLinkTypeEntryCollection where T : class
    {
        internal TypeEntries(Func<T, string> name) : base(name) { }
        public void Add(LNEntityType Item) => Added((T)(object)new TypeEntry { Entity = Item });
        public void Add(LNLinkType Item) => Added((T)(object)new TypeEntry { LinkType = Item });
        LNEntityTypeEntry LNPaletteEntityTypeEntryCollection.this[int Index] => (LNEntityTypeEntry)list[Index];
        LNEntityTypeEntry LNPaletteEntityTypeEntryCollection.Find(string Name) => (LNEntityTypeEntry)Find(Name);
        LNLinkTypeEntry LNPaletteLinkTypeEntryCollection.this[int Index] => (LNLinkTypeEntry)list[Index];
        LNLinkTypeEntry LNPaletteLinkTypeEntryCollection.Find(string Name) => (LNLinkTypeEntry)Find(Name);
    }

    public class DateTimeFormat : Obj, LNDateTimeFormat
    {
        internal string name, format;
    }

    public class DateTimeFormats : Coll<LNDateTimeFormat>, LNDateTimeFormatCollection
    {
        internal DateTimeFormats() : base(f => ((DateTimeFormat)f).name) { }
        public LNDateTimeFormat Add(string Name, string Format) => Added(new DateTimeFormat { name = Name, format = Format });
    }

    /// <summary>A list of strings (grades, source hints), numbered from 0.</summary>
    public class StringCollection : Obj, CStringCollection
    {
        readonly List<string> list = new List<string>();
        public int Count => list.Count;
        public string get_GetItem(int Index) => list[Index];
        public void set_SetItem(int Index, string p1) => list[Index] = p1;
        public void Append(string Value) => list.Add(Value);
        public void AddAt(string Value, int Index) => list.Insert(Index, Value);
        public void Delete(int Index) => list.RemoveAt(Index);
        internal string At(int index) => index >= 0 && index < list.Count ? list[index] : null;
    }

    public class CustomProperties : Obj, LNCustomPropertyMap
    {
        readonly SortedDictionary<string, object> values = new SortedDictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        public bool GetValue(string Property, out object Value) => values.TryGetValue(Property, out Value);
        public void SetValue(string Property, object Value) => values[Property] = Value;
        public void DeleteKey(string Property) => values.Remove(Property);
        public IEnumerator GetEnumerator() => values.Keys.GetEnumerator();

        // Not reached by the callers:
        public bool AtLastKey { get => throw new NotImplementedException(); }
        public string CurrentKey { get => throw new NotImplementedException(); }
        public void FirstKey() => throw new NotImplementedException();
        public void NextKey() => throw new NotImplementedException();
    }

    public class Summary : Obj, LNSummary
    {
        readonly Dictionary<SummaryFields, string> fields = new Dictionary<SummaryFields, string>();
        public DateTime CreatedDate { get; } = DateTime.Now;
        [IndexerName("Field")]
        public string this[SummaryFields Field] { get => fields.TryGetValue(Field, out string v) ? v : ""; set => fields[Field] = value; }
        public void Clear() => fields.Clear();

        // Not reached by the callers:
        public DateTime LastPrintDate { get => throw new NotImplementedException(); }
        public DateTime LastSaveDate { get => throw new NotImplementedException(); }
        public int EditTime { get => throw new NotImplementedException(); }
        public int NumberOfPages { get => throw new NotImplementedException(); }
        public int RevisionNumber { get => throw new NotImplementedException(); }
    }

    #endregion

    #region Time zones

    /// <summary>A time zone of the system, numbered in the time zone system's list.</summary>
    public class TimeZone : Obj, LNTimeZone
    {
        internal readonly TimeZoneInfo info;

        internal TimeZone(TimeZoneInfo info, int id)
        {
            this.info = info;
            Id = id;
        }

        public int Id { get; }
        public string Name => info.Id;
        public string StandardName => info.StandardName;
        public string DaylightName => info.DaylightName;
        public bool HasDaylightSaving => info.SupportsDaylightSavingTime;
        /// <summary>Minutes to add to local time to get UTC, as Windows counts them.</summary>
        public int StandardBias => -(int)info.BaseUtcOffset.TotalMinutes;
        /// <summary>
        /// This stub gives -60 for every zone with daylight saving and 0 otherwise, while Windows
        /// keeps each zone's own daylight bias, which for a few zones is not a whole hour.
        /// </summary>
        public int DaylightBias => HasDaylightSaving ? -60 : 0;
        public bool IsDaylightSavingTime(DateTime DateTime) => info.IsDaylightSavingTime(DateTime.SpecifyKind(DateTime, DateTimeKind.Unspecified));
        public DateTime UTCToLocalTime(DateTime DateTime) => TimeZoneInfo.ConvertTimeFromUtc(DateTime.SpecifyKind(DateTime, DateTimeKind.Utc), info);
        public DateTime LocalTimeToUTC(DateTime DateTime) =>
            DateTime.SpecifyKind(DateTime, DateTimeKind.Unspecified) - info.GetUtcOffset(DateTime.SpecifyKind(DateTime, DateTimeKind.Unspecified));
        public int Compare(LNTimeZone TimeZone) => StandardBias.CompareTo(TimeZone.StandardBias);

        public LocalTimeStatusType LocalTimeStatus(DateTime DateTime)
        {
            var local = DateTime.SpecifyKind(DateTime, DateTimeKind.Unspecified);
            return info.IsInvalidTime(local) ? LocalTimeStatusType.LocalTimeInvalid
                : info.IsAmbiguousTime(local) ? LocalTimeStatusType.LocalTimeAmbiguous
                : info.IsDaylightSavingTime(local) ? LocalTimeStatusType.LocalTimeDaylightSaving
                : LocalTimeStatusType.LocalTimeStandard;
        }

        // Not reached by the callers:
        public DateTime DaylightSavingTimeEndForYear(int Year) => throw new NotImplementedException();
        public DateTime DaylightSavingTimeStartForYear(int Year) => throw new NotImplementedException();
        public string DaylightShortName { get => throw new NotImplementedException(); }
        public string StandardShortName { get => throw new NotImplementedException(); }
        public void DaylightSavingTimeEndRule(out int MonthOfChange, out int WeekOfMonth, out int DayOfWeek, out int HourOfChange, out int MinuteOfChange) => throw new NotImplementedException();
        public void DaylightSavingTimeStartRule(out int MonthOfChange, out int WeekOfMonth, out int DayOfWeek, out int HourOfChange, out int MinuteOfChange) => throw new NotImplementedException();
    }

    public class TimeZones : Coll<LNTimeZone>, LNTimeZoneCollection
    {
        internal TimeZones(IEnumerable<TimeZone> zones) : base(z => z.Name) => list.AddRange(zones);

        /// <summary>A zone is found by its id or any of its names.</summary>
        public new LNTimeZone Find(string Name) => base.Find(Name) ?? list.Cast<TimeZone>().FirstOrDefault(z =>
            new[] { z.info.StandardName, z.info.DaylightName, z.info.DisplayName }.Any(n => string.Equals(n, Name, StringComparison.OrdinalIgnoreCase)));
    }

    /// <summary>The system's time zones: UTC is number 1, the others follow by offset and name.</summary>
    public class TimeZoneSystem : Obj, LNTimeZoneSystem
    {
        internal static readonly TimeZoneSystem Instance = new TimeZoneSystem();
        readonly TimeZones zones;

        TimeZoneSystem()
        {
            var infos = new[] { TimeZoneInfo.Utc }.Concat(TimeZoneInfo.GetSystemTimeZones()
                .Where(z => z.Id != TimeZoneInfo.Utc.Id).OrderBy(z => z.BaseUtcOffset).ThenBy(z => z.Id, StringComparer.Ordinal));
            zones = new TimeZones(infos.Select((z, i) => new TimeZone(z, i + 1)));
            LocalTimeZone = zones.list.Cast<TimeZone>().FirstOrDefault(z => z.info.Id == TimeZoneInfo.Local.Id) ?? (TimeZone)zones.list[0];
        }

        public LNTimeZoneCollection TimeZones => zones;
        public LNTimeZone LocalTimeZone { get; }
        public LNTimeZone UTCTimeZone => zones.list[0];
        [IndexerName("TimeZoneExists")]
        public bool this[int TimeZoneID] => TimeZoneID >= 1 && TimeZoneID <= zones.Count;
        public LNTimeZone get_TimeZoneFromID(int TimeZoneID) => this[TimeZoneID] ? zones.list[TimeZoneID - 1] : null;

        // Not reached by the callers:
        public LNTimeZone FindTimeZone(int GMTBias, int LocaleID) => throw new NotImplementedException();
    }

    #endregion

    #region Printing

    public class PageSettings : Obj, LNPageSettings
    {
        /// <summary>Margins are in hundredths of an inch; the paper size is a Windows paper number.</summary>
        public int TopMargin { get; set; } = 50;
        public int BottomMargin { get; set; } = 50;
        public int LeftMargin { get; set; } = 50;
        public int RightMargin { get; set; } = 50;
        public PrintOrientation Orientation { get; set; } = PrintOrientation.OrientPortrait;
        public int PaperSize { get; set; } = 1;
        public string PaperSizeString { get; set; } = "Letter";
        public int Reduction { get; set; } = 100;
        public int ThemeNameWidth { get; set; }

        /// <summary>The printable part of a page, in chart units at the page reduction.</summary>
        internal void Area(out int width, out int height)
        {
            // Letter, Legal, A3, A4, A5 in inches; other numbers print as Letter.
            var sizes = new Dictionary<int, (double, double)> { [1] = (8.5, 11), [5] = (8.5, 14), [8] = (11.69, 16.54), [9] = (8.27, 11.69), [11] = (5.83, 8.27) };
            var (w, h) = sizes.TryGetValue(PaperSize, out var s) ? s : sizes[1];
            if (Orientation == PrintOrientation.OrientLandscape) (w, h) = (h, w);
            double scale = ChartEngine.Chart.PixelsPerInch * 100.0 / Math.Max(1, Reduction);
            width = Math.Max(1, (int)((w - (LeftMargin + RightMargin) / 100.0) * scale));
            height = Math.Max(1, (int)((h - (TopMargin + BottomMargin) / 100.0) * scale));
        }
    }

    /// <summary>How the chart prints: on HorzPages by VertPages pages laid from the chart's top left, or centred on them.</summary>
    public class PrintSettings : Obj, LNPrintSettings2
    {
        readonly Chart chart;
        readonly Dictionary<(bool, HeaderFooterPosition), (string, bool)> headerFooter = new Dictionary<(bool, HeaderFooterPosition), (string, bool)>();
        PageSettings page = new PageSettings();

        internal PrintSettings(Chart chart) => this.chart = chart;

        public LNPageSettings PageSettings { get => page; set => page = (PageSettings)value; }
        public int HorzPages { get; set; } = 1;
        public int VertPages { get; set; } = 1;
        public bool CentreChart { get; set; }
        public bool AssemblePages { get; set; }
        public BorderOption Border { get; set; }
        public bool ColourTimeBarBackground { get; set; }
        public bool NumberPages { get; set; }
        public bool OverlapPages { get; set; }
        public bool PrintChartBackground { get; set; }
        public PrintOptions PrintThemePane { get; set; }
        public PrintOptions PrintTimeBar { get; set; }
        public void SetHeaderInformation(HeaderFooterPosition Position, string CustomProperty, bool ShowLabel) => headerFooter[(true, Position)] = (CustomProperty, ShowLabel);
        public void SetFooterInformation(HeaderFooterPosition Position, string CustomProperty, bool ShowLabel) => headerFooter[(false, Position)] = (CustomProperty, ShowLabel);

        /// <summary>Pages: enough pages for the chart at the reduction. Reduction: the reduction that fits the
        /// chart on the pages. Best fit: the reduction that fits it on one page.</summary>
        public void Adjust(PrintAdjustment AdjustType)
        {
            if (AdjustType == PrintAdjustment.AdjustBestFit) HorzPages = VertPages = 1;
            if (AdjustType != PrintAdjustment.AdjustPages)
            {
                page.Reduction = 100;
                page.Area(out int w, out int h);
                double needed = Math.Max((double)chart.ChartWidth / (w * HorzPages), (double)chart.ChartHeight / (h * VertPages));
                page.Reduction = Math.Max(1, (int)Math.Ceiling(100 * needed));
            }
            else
            {
                page.Area(out int w, out int h);
                HorzPages = Math.Max(1, (chart.ChartWidth + w - 1) / w);
                VertPages = Math.Max(1, (chart.ChartHeight + h - 1) / h);
            }
        }

        /// <summary>The chart area of a page; pages are numbered from 1.</summary>
        public void GetPageExtent(int HorizontalPage, int VerticalPage, ref int Left, ref int Top, ref int Width, ref int Height)
        {
            page.Area(out Width, out Height);
            int left = chart.ChartMinX, top = chart.ChartMinY;
            if (CentreChart)
            {
                left -= (Width * HorzPages - chart.ChartWidth) / 2;
                top -= (Height * VertPages - chart.ChartHeight) / 2;
            }
            Left = left + (HorizontalPage - 1) * Width;
            Top = top + (VerticalPage - 1) * Height;
        }

        // Not reached by the callers:
        public void CentreChartOnPaper() => throw new NotImplementedException();
        public void GetCurrentPrinter(out string Printer, out string Driver, out string Port) => throw new NotImplementedException();
        public void GetFooterInformation(HeaderFooterPosition Position, out string CustomProperty, out bool ShowLabel) => throw new NotImplementedException();
        public void GetHeaderInformation(HeaderFooterPosition Position, out string CustomProperty, out bool ShowLabel) => throw new NotImplementedException();
        public void SetCurrentPrinter(string Printer, string Driver, string Port) => throw new NotImplementedException();
    }

    #endregion

    #region Time bar

    public class TimeBar : Obj, LNTimeBar
    {
        public int BackColour { get; set; } = 0xFFFFFF;
        public int BorderLineColour { get; set; }
        public bool NewViewTimeBarVisible { get; set; }
        public LNTimeBarIntervalBandStyle IntervalBandStyle { get; } = new Band();
        public LNTimeBarMarkerBandStyle MarkerBandStyle { get; } = new Band();
        public LNTimeBarTickBandStyle TickBandStyle { get; } = new Band();
    }

    public class Band : Obj, LNTimeBarIntervalBandStyle, LNTimeBarMarkerBandStyle, LNTimeBarTickBandStyle
    {
        Font font = new Font();
        public LNFont Font { get => ChartEngine.Font.Copy(font); set => font = ChartEngine.Font.Copy(value); }
        public bool Visible { get; set; } = true;
        public int LineColour { get; set; }
        public TimeBarLabelAlignment IntervalLabelAlignment { get; set; }
        public TimeBarLabelAlignment MajorTickLabelAlignment { get; set; }
        public int MarkerSymbolColour { get; set; }
        public int OverLappingMarkerSymbolColour { get; set; }
    }

    #endregion

    #region Viewports, commands, undo, checkpoints

    /// <summary>A view of the chart in a window of a fixed pixel size; it shows ViewWidth by ViewHeight chart units from ViewX, ViewY.</summary>
    public class Viewport : Obj, LNViewport, LNGraphicViewport2
    {
        internal const int WindowWidth = 1024, WindowHeight = 768;
        readonly Chart chart;

        internal Viewport(Chart chart)
        {
            this.chart = chart;
            Commands = new ViewCommandSet(this);
        }

        public LNChart Chart => chart;
        public ChartViewMode CurrentMode => ChartViewMode.ChartViewModeEdit;
        public LNCommands Commands { get; }
        public float Scaling { get; set; } = 1;
        public int ViewX { get; set; }
        public int ViewY { get; set; }
        public int ViewWidth => (int)(WindowWidth / Scaling);
        public int ViewHeight => (int)(WindowHeight / Scaling);
        public bool TimeBarVisible { get; set; }
        public bool GridShown { get; set; }
        public void ScrollTo(int X, int Y)
        {
            ViewX = X;
            ViewY = Y;
        }

        /// <summary>Centres the view on a point at a scale.</summary>
        public void ZoomAndPanTo(int X, int Y, float Scaling)
        {
            this.Scaling = Scaling;
            ScrollTo(X - ViewWidth / 2, Y - ViewHeight / 2);
        }

        public void SmoothZoomAndPanTo(int X, int Y, float Scaling) => ZoomAndPanTo(X, Y, Scaling);

        public void EnsureChartItemDisplayedInViewport(LNChartItem ChartItem)
        {
            ChartItem.GetExtent(out int l, out int t, out int w, out int h);
            if (l < ViewX || t < ViewY || l + w > ViewX + ViewWidth || t + h > ViewY + ViewHeight) ZoomAndPanTo(l + w / 2, t + h / 2, Scaling);
        }

        internal void Fit(int left, int top, int width, int height) =>
            ZoomAndPanTo(left + width / 2, top + height / 2, Math.Min((float)WindowWidth / Math.Max(1, width), (float)WindowHeight / Math.Max(1, height)));

        // Not reached by the callers:
        public bool DragHandlesVisible { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public bool DragMode { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public bool IsANBView { get => throw new NotImplementedException(); }
        public bool ThemeIconBarVisible { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public int CommandState { get => throw new NotImplementedException(); }
        public int ScreenX { get => throw new NotImplementedException(); }
        public int ScreenY { get => throw new NotImplementedException(); }
        public int ZoomPointX { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public int ZoomPointY { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
    }

    /// <summary>The view commands (ViewCommands): zoom, fit, pan and the time bar.</summary>
    public class ViewCommandSet : Obj, LNCommands
    {
        readonly Viewport view;

        internal ViewCommandSet(Viewport view) => this.view = view;

        public bool CallCommand(int Command)
        {
            var c = (Chart)view.Chart;
            switch ((ViewCommands)Command)
            {
                case ViewCommands.i2ZoomIn: case ViewCommands.i2SmoothZoomIn: view.ZoomAndPanTo(view.ViewX + view.ViewWidth / 2, view.ViewY + view.ViewHeight / 2, view.Scaling * 1.25f); break;
                case ViewCommands.i2ZoomOut: case ViewCommands.i2SmoothZoomOut: view.ZoomAndPanTo(view.ViewX + view.ViewWidth / 2, view.ViewY + view.ViewHeight / 2, view.Scaling / 1.25f); break;
                case ViewCommands.i2ActualSize: case ViewCommands.i2SmoothActualSize: view.ZoomAndPanTo(view.ViewX + view.ViewWidth / 2, view.ViewY + view.ViewHeight / 2, 1); break;
                case ViewCommands.i2FitChartInWindow: case ViewCommands.i2SmoothFitChartInWindow: view.Fit(c.ChartMinX, c.ChartMinY, c.ChartWidth, c.ChartHeight); break;
                case ViewCommands.i2FitSelectionInWindow: case ViewCommands.i2SmoothFitSelectionInWindow:
                    var selected = c.items.Where(i => i.Selected).ToList();
                    if (selected.Count == 0) return false;
                    Chart.Union(selected, out int l, out int t, out int w, out int h);
                    view.Fit(l, t, w, h);
                    break;
                case ViewCommands.i2PanLeft: view.ViewX -= view.ViewWidth / 10; break;
                case ViewCommands.i2PanRight: view.ViewX += view.ViewWidth / 10; break;
                case ViewCommands.i2PanUp: view.ViewY -= view.ViewHeight / 10; break;
                case ViewCommands.i2PanDown: view.ViewY += view.ViewHeight / 10; break;
                case ViewCommands.i2PanLeftPage: view.ViewX -= view.ViewWidth; break;
                case ViewCommands.i2PanRightPage: view.ViewX += view.ViewWidth; break;
                case ViewCommands.i2PanUpPage: view.ViewY -= view.ViewHeight; break;
                case ViewCommands.i2PanDownPage: view.ViewY += view.ViewHeight; break;
                case ViewCommands.i2TimeBarVisible: view.TimeBarVisible = !view.TimeBarVisible; break;
                default: return false;
            }
            return true;
        }

        // Not reached by the callers:
        public bool IsCommandEnabled(int Command) => throw new NotImplementedException();
        public bool CallCommandWithItemId(int Command, int ItemId) => throw new NotImplementedException();
        public bool IsCommandWithItemIdEnabled(int Command, int ItemId) => throw new NotImplementedException();
    }

    public class Viewports : Obj, LNViewportCollection
    {
        internal readonly List<Viewport> list = new List<Viewport>();
        public int Count => list.Count;
        public LNViewport this[int Index] => list[Index];
        public LNViewport CurrentView => list.LastOrDefault();
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    /// <summary>The chart commands (ChartCommands) that act on the items: select all, delete, undo and redo.</summary>
    public class ChartCommandSet : Obj, LNCommands
    {
        readonly Chart chart;

        internal ChartCommandSet(Chart chart) => this.chart = chart;

        public bool IsCommandEnabled(int Command)
        {
            switch ((ChartCommands)Command)
            {
                case ChartCommands.i2EditSelectAll: return chart.items.Count > 0;
                case ChartCommands.i2EditDelete: return chart.items.Any(i => i.Selected);
                case ChartCommands.i2EditUndo: return chart.undo.UndoCommandCount > 0;
                case ChartCommands.i2EditRedo: return chart.undo.RedoCommandCount > 0;
                default: return false;
            }
        }

        public bool CallCommand(int Command)
        {
            if (!IsCommandEnabled(Command)) return false;
            switch ((ChartCommands)Command)
            {
                case ChartCommands.i2EditSelectAll: chart.items.ForEach(i => i.Selected = true); break;
                case ChartCommands.i2EditDelete: chart.items.Where(i => i.Selected).ToList().ForEach(chart.Remove); break;
                case ChartCommands.i2EditUndo: chart.undo.Undo(); break;
                case ChartCommands.i2EditRedo: chart.undo.Redo(); break;
            }
            return true;
        }

        // Not reached by the callers:
        public bool CallCommandWithItemId(int Command, int ItemId) => throw new NotImplementedException();
        public bool IsCommandWithItemIdEnabled(int Command, int ItemId) => throw new NotImplementedException();
    }

    /// <summary>Undoable commands: the chart's items as they were when each began, to go back to.</summary>
    public class UndoEngine : Obj, LNUndoEngine
    {
        readonly Chart chart;
        readonly Stack<(string name, Chart before)> undo = new Stack<(string, Chart)>(), redo = new Stack<(string, Chart)>();
        Chart building;
        string buildingName;

        internal UndoEngine(Chart chart) => this.chart = chart;

        public bool CommandBuilding => building != null;
        public int UndoCommandCount => undo.Count;
        public int RedoCommandCount => redo.Count;
        public string UndoCommandName => undo.Count > 0 ? undo.Peek().name : "";
        public string RedoCommandName => redo.Count > 0 ? redo.Peek().name : "";

        public void BeginUndoableCommand(string Name)
        {
            if (building != null) throw new InvalidOperationException("An undoable command is already being built.");
            building = chart.Snapshot();
            buildingName = Name;
        }

        public void EndUndoableCommand()
        {
            if (building == null) throw new InvalidOperationException("No undoable command is being built.");
            undo.Push((buildingName, building));
            redo.Clear();
            building = null;
        }

        public void Undo() => Step(undo, redo);
        public void Redo() => Step(redo, undo);

        void Step(Stack<(string name, Chart state)> from, Stack<(string name, Chart state)> to)
        {
            var (name, state) = from.Pop();
            to.Push((name, chart.Snapshot()));
            chart.Restore(state);
        }

        public void Clear()
        {
            undo.Clear();
            redo.Clear();
        }
    }

    public class Checkpoint : Obj, LNChartCheckpoint
    {
        public int ChartItemTick { get; internal set; }
    }

    #endregion

    #region Semantic types, databases

    /// <summary>The chart's semantic types: the types of the libraries merged into it, found by GUID.</summary>
    public class SemanticTypeManager : Obj, LNSemanticTypeManager
    {
        readonly List<LNSemanticTypeManager> merged = new List<LNSemanticTypeManager>();
        public void Merge(LNSemanticTypeManager IncomingManager, bool ConcedeConflicts)
        {
            if (ConcedeConflicts) merged.Add(IncomingManager); else merged.Insert(0, IncomingManager);
        }

        public LNSemanticType FindSemanticType(string Guid) => merged.Select(m => m.FindSemanticType(Guid)).FirstOrDefault(t => t != null);
        public LNDataForm FindDataForm(string Guid) => merged.Select(m => m.FindDataForm(Guid)).FirstOrDefault(f => f != null);

        // Not reached by the callers:
        public bool Loaded { get => throw new NotImplementedException(); }
        public bool Modified { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public bool OwnedByChart { get => throw new NotImplementedException(); }
        public LNDataFormCollection DataForms { get => throw new NotImplementedException(); }
        public LNEntitySemanticType RootEntitySemanticType { get => throw new NotImplementedException(); }
        public LNEntitySemanticTypeCollection SearchForEntitySemanticTypes(string Text) => throw new NotImplementedException();
        public LNLinkSemanticType RootLinkSemanticType { get => throw new NotImplementedException(); }
        public LNLinkSemanticTypeCollection SearchForLinkSemanticTypes(string Text) => throw new NotImplementedException();
        public LNPropertySemanticType RootPropertySemanticType(SemanticDataType DataType) => throw new NotImplementedException();
        public LNPropertySemanticTypeCollection SearchForPropertySemanticTypes(string Text) => throw new NotImplementedException();
        public LNSectorCollection Sectors { get => throw new NotImplementedException(); }
        public string LibraryVersion { get => throw new NotImplementedException(); }
        public string Xml(bool ReferencedOnly, bool CustomOnly) => throw new NotImplementedException();
        public void ClearUsedState() => throw new NotImplementedException();
        public void Load(string FilePath, object LangId) => throw new NotImplementedException();
        public void Loadi2SemanticTypeLibrary(object LangId) => throw new NotImplementedException();
        public void LoadXml(string SemanticTypeLibrary, object LangId) => throw new NotImplementedException();
        public void Save(string FilePath, bool ReferencedOnly, bool CustomOnly) => throw new NotImplementedException();
    }

    public class DatabaseProxy : Obj, LNDatabaseProxy
    {
        internal DatabaseProxy(string className, string classId, string instanceName)
        {
            DisplayName = className;
            ClassID = classId;
            InstanceName = instanceName;
            EntityObjects = new DatabaseObjects(this);
            LinkObjects = new DatabaseObjects(this);
        }

        public string ClassID { get; }
        public string InstanceName { get; }
        public string DisplayName { get; set; }
        public bool MultipleKeysEnabled { get; set; }
        public LNDatabaseObjectProxyCollection EntityObjects { get; }
        public LNDatabaseObjectProxyCollection LinkObjects { get; }
    }

    public class DatabaseObjects : Coll<LNDatabaseObjectProxy>, LNDatabaseObjectProxyCollection
    {
        readonly DatabaseProxy owner;
        internal DatabaseObjects(DatabaseProxy owner) : base(o => o.Name) => this.owner = owner;
        /// <summary>Type is the entity or link type the object type maps to.</summary>
        public LNDatabaseObjectProxy Add(string Name, object Type) => Added(new DatabaseObjectProxy(owner) { Name = Name, PreferredType = Type });
    }

    public class DatabaseObjectProxy : Obj, LNDatabaseObjectProxy2
    {
        internal DatabaseObjectProxy(DatabaseProxy owner) => ParentProxy = owner;
        public string Name { get; set; }
        public object PreferredType { get; set; }
        public LNSemanticType SemanticType { get; set; }
        public LNDatabaseProxy ParentProxy { get; }
        public LNDatabasePropertyTypeCollection DatabasePropertyTypes { get; } = new DatabasePropertyTypes();
        public LNDatabaseKey CreateDatabaseKey() => new DatabaseKey(this);

        // Not reached by the callers:
        public DBDatabaseObject DatabaseObject { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
    }

    public class DatabasePropertyType : Obj, LNDatabasePropertyType
    {
        internal string name;
        internal LNPropertySemanticType semanticType;
        public AttributeType DataType { get; internal set; }
        public LNDataForm DataForm { get; set; }
    }

    public class DatabasePropertyTypes : Coll<LNDatabasePropertyType>, LNDatabasePropertyTypeCollection
    {
        internal DatabasePropertyTypes() : base(t => ((DatabasePropertyType)t).name) { }
        public LNDatabasePropertyType Add(LNPropertySemanticType SemanticType, string Name, AttributeType DataType) =>
            Added(new DatabasePropertyType { name = Name, semanticType = SemanticType, DataType = DataType });
    }

    public class DatabaseProperty : Obj, LNDatabaseProperty
    {
        internal LNDatabasePropertyType type;
        internal object value;
        public bool Visible { get; set; } = true;
    }

    public class DatabasePropertyCollection : Obj, LNDatabasePropertyCollection
    {
        internal readonly List<DatabaseProperty> list = new List<DatabaseProperty>();
        public LNDatabaseProperty Add(LNDatabasePropertyType Type, object Value)
        {
            var property = new DatabaseProperty { type = Type, value = AttributeClasses.Coerce(Type.DataType, Value) };
            list.Add(property);
            return property;
        }
    }

    public class EntityMergeResult : Obj, LNEntityMergeResult
    {
        public MergeResult MergeResult { get; internal set; }
        public LNEntity ResultingEntity { get; internal set; }
    }

    #endregion
}

// Stands in for the native chart engine's chart items: entities as icons, boxes, circles, event
// frames, themes, text blocks and OLE items, labels, links with the connection, corners and
// junction they share, and the cards and database keys items carry. An item holds what it is told;
// its extent follows from its position and size (sizes in inches are converted at
// ChartEngine.Chart.PixelsPerInch), and its visibility from its own state and its ends'.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Runtime.InteropServices;
using Interop.cyriRo;

namespace ChartEngine
{
    public abstract class ChartItem : Obj, LNChartItem, LNPositionedItem
    {
        internal Chart chart;
        internal int id;
        internal CIStyle style;
        internal List<KeyValuePair<LNAttributeClass, object>> attributes = new List<KeyValuePair<LNAttributeClass, object>>();
        bool ordered, selected;
        LNTimeZone timeZone;

        internal ChartItem(Chart chart, CIStyle style, string label)
        {
            this.chart = chart;
            this.style = style;
            Label = label ?? "";
            DateTime = Convert.ToDateTime(chart.DefaultDate);
        }

        public LNChart Chart => chart;
        public int Id => id;
        public ChartItemTypeMask ItemType => style.ItemType;
        public virtual string Label { get; set; }
        public DateTime DateTime { get; set; }
        public bool DateSet { get; set; }
        public bool TimeSet { get; set; }
        public string DateTimeDescription { get; set; } = "";
        public string Description { get; set; } = "";
        public string SourceReference { get; set; } = "";
        public string SourceType { get; set; } = "";
        public int GradeOneIndex { get; set; } = -1;
        public int GradeTwoIndex { get; set; } = -1;
        public int GradeThreeIndex { get; set; } = -1;
        public bool Shown { get; set; } = true;
        public bool Ordered { get => ordered; set { ordered = value; chart.Moved(); } }
        public bool Selected { get => selected && CanSelect; set => selected = value && CanSelect; }
        public LNTimeZone TimeZone { get => timeZone ?? chart.TimeZone; set => timeZone = value; }
        /// <summary>Shown, and for a link both its ends visible too.</summary>
        public virtual bool Visible => Shown;
        /// <summary>Hidden items can be selected only while the chart reveals them.</summary>
        public bool CanSelect => Visible || chart.RevealHidden;
        public LNCIStyle Style { get => style.Clone(); set => SetStyle(value); }
        public abstract int XPosition { get; set; }
        public abstract void GetExtent(out int Left, out int Top, out int Width, out int Height);

        internal void SetStyle(object value)
        {
            var type = style.ItemType;
            style = ((CIStyle)value).Clone();
            style.ItemType = type;
        }

        /// <summary>Where the item lies on the time axis: an end at its X, a link at its XPosition.</summary>
        internal abstract int PositionX { get; }

        #region Attributes

        public int AttributeCount => attributes.Count;
        public LNAttributeClass get_Attributes(int Index) => attributes[Index].Key;
        public bool AttributePresent(LNAttributeClass AttributeClass) => attributes.Any(a => a.Key == AttributeClass);
        public object get_AttributeValue(LNAttributeClass AttributeClass) =>
            attributes.FirstOrDefault(a => a.Key == AttributeClass).Value;

        /// <summary>The value is kept as the class's type; Nothing removes the attribute.</summary>
        public void set_AttributeValue(LNAttributeClass AttributeClass, object Value)
        {
            int at = attributes.FindIndex(a => a.Key == AttributeClass);
            if (Value == null || Value is DBNull)
            {
                if (at >= 0) attributes.RemoveAt(at);
                return;
            }
            var entry = new KeyValuePair<LNAttributeClass, object>(AttributeClass, AttributeClasses.Coerce(AttributeClass.Type, Value));
            if (at >= 0) attributes[at] = entry; else attributes.Add(entry);
        }

        #endregion

        #region Analysis attributes

        public bool AnalysisAttributePresent(LNAnalysisAttributeClass AttributeClass) => Analysis(AttributeClass.EnumerationValue) != null;
        public object get_AnalysisValue(AnalysisAttributeType Type) => Analysis(Type);

        /// <summary>The value an analysis attribute has for this item, or Nothing where it has none.</summary>
        internal virtual object Analysis(AnalysisAttributeType type)
        {
            DateTime? when = DateSet ? DateTime : (DateTime?)null;
            switch (type)
            {
                case AnalysisAttributeType.AnalysisAttributeLabelText: return Label;
                case AnalysisAttributeType.AnalysisAttributeDescription: return Description;
                case AnalysisAttributeType.AnalysisAttributeSourceType: return SourceType;
                case AnalysisAttributeType.AnalysisAttributeSourceReference: return SourceReference;
                case AnalysisAttributeType.AnalysisAttributeAllText: return string.Join(" ", new[] { Label, Description, SourceType, SourceReference }.Where(s => s.Length > 0));
                case AnalysisAttributeType.AnalysisAttributeIsSelected: return Selected;
                case AnalysisAttributeType.AnalysisAttributeIsHidden: return !Shown;
                case AnalysisAttributeType.AnalysisAttributeIsOrdered: return Ordered;
                case AnalysisAttributeType.AnalysisAttributeHasDate: return DateSet;
                case AnalysisAttributeType.AnalysisAttributeHasTime: return TimeSet;
                case AnalysisAttributeType.AnalysisAttributeDate: return when?.Date;
                case AnalysisAttributeType.AnalysisAttributeTime: return TimeSet ? (object)DateTime.TimeOfDay.ToString() : null;
                case AnalysisAttributeType.AnalysisAttributeDateAndTime: return when;
                case AnalysisAttributeType.AnalysisAttributeDescriptionOfDateAndTime: return DateTimeDescription;
                case AnalysisAttributeType.AnalysisAttributeYear: return when?.Year;
                case AnalysisAttributeType.AnalysisAttributeMonth: return when?.Month;
                case AnalysisAttributeType.AnalysisAttributeMonthName: return when?.ToString("MMMM", CultureInfo.CurrentCulture);
                case AnalysisAttributeType.AnalysisAttributeDayOfMonth: return when?.Day;
                case AnalysisAttributeType.AnalysisAttributeDayOfWeek: return when.HasValue ? (int)when.Value.DayOfWeek + 1 : (int?)null;
                case AnalysisAttributeType.AnalysisAttributeDayOfWeekName: return when?.ToString("dddd", CultureInfo.CurrentCulture);
                case AnalysisAttributeType.AnalysisAttributeDayOfYear: return when?.DayOfYear;
                case AnalysisAttributeType.AnalysisAttributeHour: return TimeSet ? DateTime.Hour : (int?)null;
                case AnalysisAttributeType.AnalysisAttributeMinute: return TimeSet ? DateTime.Minute : (int?)null;
                case AnalysisAttributeType.AnalysisAttributeSecond: return TimeSet ? DateTime.Second : (int?)null;
                case AnalysisAttributeType.AnalysisAttributeGrade1Index: return GradeOneIndex >= 0 ? GradeOneIndex : (int?)null;
                case AnalysisAttributeType.AnalysisAttributeGrade2Index: return GradeTwoIndex >= 0 ? GradeTwoIndex : (int?)null;
                case AnalysisAttributeType.AnalysisAttributeGrade3Index: return GradeThreeIndex >= 0 ? GradeThreeIndex : (int?)null;
                case AnalysisAttributeType.AnalysisAttributeGrade1: return chart.grades[0].At(GradeOneIndex);
                case AnalysisAttributeType.AnalysisAttributeGrade2: return chart.grades[1].At(GradeTwoIndex);
                case AnalysisAttributeType.AnalysisAttributeGrade3: return chart.grades[2].At(GradeThreeIndex);
                case AnalysisAttributeType.AnalysisAttributeDateAndTimeAtPosition: return chart.get_DateTimeAtPosition(PositionX);
                default: return null;
            }
        }

        #endregion

        #region Positioned item

        public LNPositionedItem Next => chart.Neighbour(this, 1);
        public LNPositionedItem Previous => chart.Neighbour(this, -1);
        /// <summary>Positioned (kControlling), plus kOrdered when ordered and kTimed when dated.</summary>
        public PositionedItemMask PositionedItemMask =>
            (PositionedItemMask)((int)PositionedItemMaskMask.kControlling | (Ordered ? (int)PositionedItemMaskMask.kOrdered : 0) | (DateSet ? (int)PositionedItemMaskMask.kTimed : 0));
        public PositionedItemType PositionedItemType => PositionedItemType.PositionedItemChartItem;

        #endregion

        /// <summary>A copy of this item for another chart (or the same chart's restore), not yet added.</summary>
        internal virtual ChartItem CopyFor(Chart target, Func<object, object> map)
        {
            var copy = (ChartItem)MemberwiseClone();
            copy.chart = target;
            copy.style = (CIStyle)map(style);
            copy.attributes = attributes.Select(a => new KeyValuePair<LNAttributeClass, object>((LNAttributeClass)map(a.Key), a.Value)).ToList();
            return copy;
        }

        /// <summary>Combines another item's attributes into this one by each class's merge rule.</summary>
        internal void MergeAttributes(ChartItem other)
        {
            foreach (var a in other.attributes)
            {
                object mine = get_AttributeValue(a.Key);
                set_AttributeValue(a.Key, mine == null ? a.Value : AttributeClasses.Merge(a.Key.MergeBehaviour, mine, a.Value));
            }
        }
    }

    /// <summary>An item links can join: an entity or a label.</summary>
    public abstract class End : ChartItem, LNEnd
    {
        internal int x, y;
        internal List<Link> links = new List<Link>();

        internal End(Chart chart, CIStyle style, int x, int y, string label) : base(chart, style, label)
        {
            this.x = x;
            this.y = y;
        }

        public int X => x;
        public int Y => y;
        public int Z { get; set; }
        public void Move(int X, int Y)
        {
            x = X;
            y = Y;
            chart.Moved();
        }

        public override int XPosition { get => x; set => Move(value, y); }
        internal override int PositionX => x;
        public LNLinkIterator Links => new Iterator(links);
        public LNConnectionIterator Connections => new Iterator(links.Select(l => l.connection).Distinct());
        public LNEndIterator LinkedEnds => new Iterator(links.Select(l => l.Other(this)).Distinct());

        /// <summary>Width and height of the item in chart units.</summary>
        internal abstract void Size(out int width, out int height);

        public override void GetExtent(out int Left, out int Top, out int Width, out int Height)
        {
            Size(out Width, out Height);
            Left = x - Width / 2;
            Top = y - Height / 2;
        }

        internal override ChartItem CopyFor(Chart target, Func<object, object> map)
        {
            var copy = (End)base.CopyFor(target, map);
            copy.links = new List<Link>();
            return copy;
        }

        internal override object Analysis(AnalysisAttributeType type)
        {
            switch (type)
            {
                case AnalysisAttributeType.AnalysisAttributeEntityLinks: return links.Count;
                case AnalysisAttributeType.AnalysisAttributeEntityConnections: return links.Select(l => l.connection).Distinct().Count();
                case AnalysisAttributeType.AnalysisAttributeEntityLinksFrom: return links.Count(l => l.end1 == this);
                case AnalysisAttributeType.AnalysisAttributeEntityLinksTo: return links.Count(l => l.end2 == this);
                default: return base.Analysis(type);
            }
        }
    }

    public class Label : End, LNLabel
    {
        internal Label(Chart chart, CIStyle style, int x, int y, string label) : base(chart, style, x, y, label) { }

        /// <summary>A label is as wide as its text: a character is half a line high.</summary>
        internal override void Size(out int width, out int height)
        {
            height = (int)Math.Round(style.Font.PointSize * ChartEngine.Chart.PixelsPerInch / 72.0 * 1.5);
            width = Math.Max(1, Label.Length) * height / 2;
        }
    }

    /// <summary>An entity; its identity is unique on the chart, and made up when none is given.</summary>
    public abstract class Entity : End, LNEntity
    {
        internal List<Card> cards = new List<Card>();
        internal List<DatabaseKey> keys = new List<DatabaseKey>();
        string label;

        internal Entity(Chart chart, EntityStyle style, int x, int y, string label, string identity) : base(chart, style, x, y, label)
        {
            if (!string.IsNullOrEmpty(identity) && chart.FindEntityByIdentity(identity) != null) throw new COMException("An entity with the identity '" + identity + "' is already on the chart.", unchecked((int)0x80004005));
            Identity = string.IsNullOrEmpty(identity) ? chart.GenerateUniqueIdentity() : identity;
        }

        internal EntityStyle EntityStyle => (EntityStyle)style;
        public string Identity { get; set; }
        public bool LabelIsIdentity { get; set; }
        /// <summary>An entity whose label is its identity shows the identity.</summary>
        public override string Label { get => LabelIsIdentity ? Identity : label; set => label = value; }
        public LNEntitySemanticType SemanticType { get; set; }
        public new LNEntityStyle Style { get => (LNEntityStyle)style.Clone(); set => SetStyle(value); }
        public int TextX { get; set; }
        public int TextY { get; set; }

        public int CardCount => cards.Count;
        public LNCard get_Card(int Index) => cards[Index];
        public LNCard CreateCardAtPosition(int Position) => Card.Insert(cards, Position, chart);

        /// <summary>A database key may mark only one item of the chart.</summary>
        public void AddDatabaseKey(LNDatabaseKey Key)
        {
            chart.CheckKeyFree((DatabaseKey)Key, this);
            keys.Add((DatabaseKey)Key);
        }

        /// <summary>The other entity is merged into this one and leaves the chart.</summary>
        public void MergeEntity(LNEntity Entity) => chart.Merge(this, (Entity)Entity);

        /// <summary>The icon size, 32 units at single enlargement.</summary>
        internal int IconSize
        {
            get
            {
                double[] factor = { 0.5, 1, 2, 3, 4 };
                int at = (int)EntityStyle.Enlargement;
                return (int)(32 * (at >= 0 && at < factor.Length ? factor[at] : 1));
            }
        }

        internal static int Inches(double inches) => Math.Max(1, (int)Math.Round(inches * ChartEngine.Chart.PixelsPerInch));

        internal override ChartItem CopyFor(Chart target, Func<object, object> map)
        {
            var copy = (Entity)base.CopyFor(target, map);
            copy.cards = cards.Select(c => c.Copy(target)).ToList();
            copy.keys = new List<DatabaseKey>();
            return copy;
        }

        internal override object Analysis(AnalysisAttributeType type)
        {
            switch (type)
            {
                case AnalysisAttributeType.AnalysisAttributeIdentityText: return Identity;
                case AnalysisAttributeType.AnalysisAttributeEntityType: return EntityStyle.Type?.Name;
                case AnalysisAttributeType.AnalysisAttributeRepresentation: return GetType().Name;
                case AnalysisAttributeType.AnalysisAttributeCards: return cards.Count;
                case AnalysisAttributeType.AnalysisAttributeSemanticType: return SemanticType?.Name;
                default: return base.Analysis(type);
            }
        }
    }

    public class Icon : Entity, LNIcon
    {
        internal Icon(Chart c, EntityStyle s, int x, int y, string l, string i) : base(c, s, x, y, l, i) { }
        internal override void Size(out int width, out int height) => width = height = IconSize;
    }

    public class Box : Entity, LNBox
    {
        internal Box(Chart c, EntityStyle s, int x, int y, string l, string i, int w, int h) : base(c, s, x, y, l, i)
        {
            Width = w;
            Height = h;
        }

        public int Width { get; set; }
        public int Height { get; set; }
        public int Depth { get; set; }
        internal override void Size(out int width, out int height)
        {
            width = Width;
            height = Height;
        }
    }

    public class Circle : Entity, LNCircle
    {
        internal Circle(Chart c, EntityStyle s, int x, int y, string l, string i) : base(c, s, x, y, l, i) { }
        internal override void Size(out int width, out int height) => width = height = Inches(EntityStyle.Diameter);
    }

    public class Event : Entity, LNEvent
    {
        internal Event(Chart c, EntityStyle s, int x, int y, string l, string i) : base(c, s, x, y, l, i) { }
        internal override void Size(out int width, out int height)
        {
            width = Inches(EntityStyle.Width);
            height = Inches(EntityStyle.Height);
        }
    }

    public class TextBlock : Entity, LNTextBlock
    {
        internal TextBlock(Chart c, EntityStyle s, int x, int y, string l, string i) : base(c, s, x, y, l, i) { }
        internal override void Size(out int width, out int height)
        {
            width = Inches(EntityStyle.Width);
            height = Inches(EntityStyle.Height);
        }
    }

    /// <summary>A theme: an icon at its position and a line through the ends linked to it.</summary>
    public class Theme : Entity, LNTheme
    {
        internal Theme(Chart c, EntityStyle s, int x, int y, string l, string i) : base(c, s, x, y, l, i) { }
        internal override void Size(out int width, out int height) => width = height = IconSize;

        public void GetIconExtent(out int Left, out int Top, out int Width, out int Height) => base.GetExtent(out Left, out Top, out Width, out Height);

        public override void GetExtent(out int Left, out int Top, out int Width, out int Height)
        {
            GetIconExtent(out Left, out Top, out Width, out Height);
            int right = Left + Width;
            foreach (var other in links.Select(l => l.Other(this)))
            {
                Left = Math.Min(Left, other.x);
                right = Math.Max(right, other.x);
            }
            Width = right - Left;
        }

        public LNJunctionIterator Junctions => new Iterator(links.Select(l => l.connection.junction).Where(j => j != null).Distinct());
    }

    public class OleItem : Entity, LNOleItem
    {
        internal int width, height, naturalWidth, naturalHeight, data;
        internal string source;

        internal OleItem(Chart c, EntityStyle s, int x, int y, string l, string i, int w, int h, string source) : base(c, s, x, y, l, i)
        {
            width = naturalWidth = w;
            height = naturalHeight = h;
            this.source = source;
        }

        internal override void Size(out int width, out int height)
        {
            width = this.width;
            height = this.height;
        }

        public void RestoreToNaturalSize()
        {
            width = naturalWidth;
            height = naturalHeight;
        }

        /// <summary>The handle of the item's OLE data; the stand-in does not render it.</summary>
        public void SetOLEData(int Data) => data = Data;
    }

    public class Link : ChartItem, LNLink
    {
        internal End end1, end2;
        internal Connection connection;
        internal List<Card> cards = new List<Card>();
        internal List<DatabaseKey> keys = new List<DatabaseKey>();
        internal int? xPosition;

        internal Link(Chart chart, LinkStyle style, End end1, End end2, string label) : base(chart, style, label)
        {
            this.end1 = end1;
            this.end2 = end2;
        }

        public LNEnd End1 => end1;
        public LNEnd End2 => end2;
        public LNConnection Connection => connection;
        public int LabelPos { get; set; } = 50;
        public int LabelSegment { get; set; }
        public int Offset { get; set; }
        public LNLinkSemanticType SemanticType { get; set; }
        public new LNLinkStyle Style { get => (LNLinkStyle)style.Clone(); set => SetStyle(value); }
        public override bool Visible => Shown && end1.Visible && end2.Visible;
        public LNLinkIterator SiblingLinks => new Iterator(connection.links.Where(l => l != this));
        internal End Other(End end) => end == end1 ? end2 : end1;

        /// <summary>Until told otherwise a link lies midway between its ends.</summary>
        public override int XPosition
        {
            get => xPosition ?? (end1.x + end2.x) / 2;
            set
            {
                xPosition = value;
                chart.Moved();
            }
        }

        internal override int PositionX => XPosition;

        public override void GetExtent(out int Left, out int Top, out int Width, out int Height)
        {
            var points = connection.BetweenThemes
                ? new[] { (XPosition, end1.y), (XPosition, end2.y) }
                : new[] { (end1.x, end1.y), (end2.x, end2.y) }.Concat(connection.corners.Select(c => (c.X, c.Y))).ToArray();
            Left = points.Min(p => p.Item1);
            Top = points.Min(p => p.Item2);
            Width = Math.Max(1, points.Max(p => p.Item1) - Left);
            Height = Math.Max(1, points.Max(p => p.Item2) - Top);
        }

        // Corners belong to the connection and are numbered from its End1; a link running the other
        // way numbers them from its own End1.
        bool Reversed => end1 != connection.end1;
        public int CornerCount => connection.corners.Count;
        public LNCorner get_Corner(int Index) => connection.get_Corner(Reversed ? CornerCount - 1 - Index : Index);
        public void AddCorner(int Index) => connection.AddCorner(Reversed ? CornerCount - Index : Index);
        public void DeleteCorner(int Index) => connection.DeleteCorner(Reversed ? CornerCount - 1 - Index : Index);

        public int CardCount => cards.Count;
        public LNCard get_Card(int Index) => cards[Index];
        public LNCard CreateCardAtPosition(int Position) => Card.Insert(cards, Position, chart);
        public int DatabaseKeyCount => keys.Count;
        public LNDatabaseKey get_DatabaseKey(int Index) => keys[Index];
        public void AddDatabaseKey(LNDatabaseKey Key)
        {
            chart.CheckKeyFree((DatabaseKey)Key, this);
            keys.Add((DatabaseKey)Key);
        }

        /// <summary>This link is merged into the other one and leaves the chart.</summary>
        public void Merge(LNLink Link) => chart.Merge((Link)Link, this);

        internal override ChartItem CopyFor(Chart target, Func<object, object> map)
        {
            var copy = (Link)base.CopyFor(target, map);
            copy.end1 = (End)map(end1);
            copy.end2 = (End)map(end2);
            copy.connection = null;
            copy.cards = cards.Select(c => c.Copy(target)).ToList();
            copy.keys = new List<DatabaseKey>();
            return copy;
        }

        internal override object Analysis(AnalysisAttributeType type)
        {
            var s = (LinkStyle)style;
            switch (type)
            {
                case AnalysisAttributeType.AnalysisAttributeLinkType: return s.Type?.Name;
                case AnalysisAttributeType.AnalysisAttributeLineWidth: return s.LineWidth;
                case AnalysisAttributeType.AnalysisAttributeLineStrength: return s.Strength?.Name;
                case AnalysisAttributeType.AnalysisAttributeConnectionLinks: return connection.links.Count;
                case AnalysisAttributeType.AnalysisAttributeCards: return cards.Count;
                case AnalysisAttributeType.AnalysisAttributeSemanticType: return SemanticType?.Name;
                default: return base.Analysis(type);
            }
        }
    }

    /// <summary>The links between one pair of ends, with the corners and junction they share.</summary>
    public class Connection : Obj, LNConnection
    {
        internal End end1, end2;
        internal List<Link> links = new List<Link>();
        internal List<Corner> corners = new List<Corner>();
        internal Junction junction;
        internal ConnectionStyle style;

        internal Connection(End end1, End end2, ConnectionStyle style)
        {
            this.end1 = end1;
            this.end2 = end2;
            this.style = style;
            if (end1 is Theme || end2 is Theme) junction = new Junction(this);
        }

        public LNEnd End1 => end1;
        public LNEnd End2 => end2;
        public bool BetweenThemes => end1 is Theme && end2 is Theme;
        public LNJunction Junction => junction;
        public LNLinkIterator Links => new Iterator(links);
        public LNConnectionStyle Style { get => ConnectionStyle.Copy(style); set => style = ConnectionStyle.Copy(value); }
        public LNEnd OtherEnd(LNEnd End) => End == end1 ? end2 : End == end2 ? end1 : null;
        public int CornerCount => corners.Count;
        public LNCorner get_Corner(int Index) => corners[Index];

        /// <summary>A new corner starts midway between the points on either side of it.</summary>
        public void AddCorner(int Index)
        {
            var before = Index == 0 ? (end1.x, end1.y) : (corners[Index - 1].X, corners[Index - 1].Y);
            var after = Index == corners.Count ? (end2.x, end2.y) : (corners[Index].X, corners[Index].Y);
            corners.Insert(Index, new Corner(this, (before.Item1 + after.Item1) / 2, (before.Item2 + after.Item2) / 2));
            end1.chart.Moved();
        }

        public void DeleteCorner(int Index)
        {
            corners.RemoveAt(Index);
            end1.chart.Moved();
        }
    }

    public class Corner : Obj, LNCorner
    {
        internal readonly Connection connection;
        int x, y;
        bool selected;

        internal Corner(Connection connection, int x, int y)
        {
            this.connection = connection;
            this.x = x;
            this.y = y;
        }

        public LNConnection Connection => connection;
        public int X { get => x; set => Move(value, y); }
        public int Y { get => y; set => Move(x, value); }
        public int Z { get; set; }
        public void Move(int X, int Y)
        {
            x = X;
            y = Y;
            connection.end1.chart.Moved();
        }

        public bool Visible => connection.links.Any(l => l.Visible);
        public bool CanSelect => Visible || connection.end1.chart.RevealHidden;
        public bool Selected { get => selected && CanSelect; set => selected = value && CanSelect; }
        public LNPositionedItem Next => connection.end1.chart.Neighbour(this, 1);
        public LNPositionedItem Previous => connection.end1.chart.Neighbour(this, -1);
        public PositionedItemMask PositionedItemMask => PositionedItemMask.NotPositioned;
        public PositionedItemType PositionedItemType => PositionedItemType.PositionedItemCorner;
    }

    /// <summary>Where a connection meets a theme line. It diverts the line unless the connection says not to.</summary>
    public class Junction : Obj, LNJunction
    {
        readonly Connection connection;
        JunctionStyle style = new JunctionStyle();

        internal Junction(Connection connection) => this.connection = connection;

        public bool Diverting => !connection.BetweenThemes && connection.style.ThemeWiring != ThemeWiringOption.NoDiversion;
        public LNJunctionStyle Style { get => style.Copy(); set => style = ((JunctionStyle)value).Copy(); }
    }

    public class Card : Obj, LNCard
    {
        Chart chart;
        LNTimeZone timeZone;

        internal Card(Chart chart) => this.chart = chart;

        public string Summary { get; set; } = "";
        public string Text { get; set; } = "";
        public bool DateSet { get; set; }
        public bool TimeSet { get; set; }
        public DateTime DateTime { get; set; } = DateTime.Today;
        public string DateTimeDescription { get; set; } = "";
        public string SourceReference { get; set; } = "";
        public string SourceType { get; set; } = "";
        public int GradeOneIndex { get; set; } = -1;
        public int GradeTwoIndex { get; set; } = -1;
        public int GradeThreeIndex { get; set; } = -1;
        public LNTimeZone TimeZone { get => timeZone ?? chart.TimeZone; set => timeZone = value; }
        public string FormattedDateTime => DateSet ? DateTime.ToString(TimeSet ? "g" : "d", CultureInfo.CurrentCulture) : "";

        internal Card Copy(Chart target)
        {
            var copy = (Card)MemberwiseClone();
            copy.chart = target;
            return copy;
        }

        internal static Card Insert(List<Card> cards, int position, Chart chart)
        {
            var card = new Card(chart);
            cards.Insert(Math.Max(0, Math.Min(position, cards.Count)), card);
            return card;
        }
    }

    /// <summary>The key of an item in a database: the parts of its key and the database object it belongs to.</summary>
    public class DatabaseKey : Obj, LNDatabaseKey2
    {
        readonly List<string> parts = new List<string>();
        readonly DatabaseObjectProxy owner;
        readonly DatabasePropertyCollection properties = new DatabasePropertyCollection();

        internal DatabaseKey(DatabaseObjectProxy owner) => this.owner = owner;

        public int Count => parts.Count;
        public string this[int Index] { get => parts[Index]; set => parts[Index] = value; }
        public void Add(string Item) => parts.Add(Item);
        public void Delete(int Index) => parts.RemoveAt(Index);
        public LNDatabaseObjectProxy DatabaseObject => owner;
        public LNDatabasePropertyCollection DatabaseProperties => properties;

        internal bool SameAs(DatabaseKey other) => other.owner == owner && other.parts.SequenceEqual(parts);
    }
}

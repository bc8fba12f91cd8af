// Stands in for the native chart engine's chart (LNChart4 and its native clipboard data,
// LNChartDataSource): it holds the items it is told to create, numbered in order, and works out
// what follows from them - the extent, the items in time order along X, the iterators filtered by
// the selection masks, the command state - and it merges, copies, pastes and restores items. The
// time axis is linear: DefaultTickRate chart units a day from 1 January 2000 at X = 0. It draws
// nothing.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using Interop.cyriRo;

namespace ChartEngine
{
    public partial class Chart : Obj, LNChart4, LNChartDataSource
    {
        /// <summary>Chart units (soft pixels) in an inch.</summary>
        public const double PixelsPerInch = 80;
        static readonly DateTime Origin = new DateTime(2000, 1, 1);
        static readonly Dictionary<int, Chart> nativeData = new Dictionary<int, Chart>();
        static int nativeDataCount;

        internal readonly Application app;
        internal List<ChartItem> items = new List<ChartItem>();
        readonly Dictionary<int, ChartItem> byId = new Dictionary<int, ChartItem>();
        readonly Dictionary<(End, End), Connection> connections = new Dictionary<(End, End), Connection>();
        List<object> positioned;
        Dictionary<object, int> positionOf;
        int tick, redrawSuspended;

        internal readonly AttributeClasses attributeClasses = new AttributeClasses();
        internal readonly EntityTypes entityTypes;
        internal readonly LinkTypes linkTypes;
        internal readonly Strengths strengths = new Strengths();
        internal readonly StringCollection[] grades = { new StringCollection(), new StringCollection(), new StringCollection() };
        internal readonly UndoEngine undo;
        readonly List<DatabaseProxy> databases = new List<DatabaseProxy>();
        readonly Viewports viewports = new Viewports();
        EntityStyle iconStyle, boxStyle, circleStyle, eventStyle, textBlockStyle, themeStyle, oleItemStyle, labelStyle;
        LinkStyle linkStyle;
        ConnectionStyle connectionStyle = new ConnectionStyle();
        Font attributeStyle = new Font();

        /// <summary>A new chart, with the three standard strengths and one view.</summary>
        internal Chart(Application app)
        {
            this.app = app;
            entityTypes = new EntityTypes(this);
            linkTypes = new LinkTypes(this);
            undo = new UndoEngine(this);
            Commands = new ChartCommandSet(this);
            PrintSettings = new PrintSettings(this);
            strengths.Add("Confirmed").DotStyle = DotStyle.DotStyleSolid;
            strengths.Add("Unconfirmed").DotStyle = DotStyle.DotStyleDashed;
            strengths.Add("Tentative").DotStyle = DotStyle.DotStyleDotted;
            EntityStyle Style(ChartItemTypeMask type) => new EntityStyle { ItemType = type, Strength = strengths[0] };
            iconStyle = Style(ChartItemTypeMask.ChartItemIcon);
            boxStyle = Style(ChartItemTypeMask.ChartItemBox);
            circleStyle = Style(ChartItemTypeMask.ChartItemCircle);
            eventStyle = Style(ChartItemTypeMask.ChartItemEvent);
            textBlockStyle = Style(ChartItemTypeMask.ChartItemTextBlock);
            themeStyle = Style(ChartItemTypeMask.ChartItemTheme);
            oleItemStyle = Style(ChartItemTypeMask.ChartItemOLE);
            labelStyle = Style(ChartItemTypeMask.ChartItemLabel);
            linkStyle = new LinkStyle { ItemType = ChartItemTypeMask.ChartItemLink, Strength = strengths[0] };
            viewports.list.Add(new Viewport(this));
            TimeZone = ChartEngine.TimeZoneSystem.Instance.LocalTimeZone;
        }

        #region Chart properties

        public string Filename => "";
        public string Path => "";
        public object DefaultDate { get; set; } = DateTime.Today;
        public double DefaultTickRate { get; set; } = 100;
        public double DefaultLinkSpacing { get; set; } = 0.25;
        public int BackColour { get; set; } = 0xFFFFFF;
        public bool BlankLinkLabels { get; set; }
        public bool CoverSheetShowOnOpen { get; set; }
        public double GridWidthSize { get; set; } = 0.25;
        public double GridHeightSize { get; set; } = 0.25;
        public bool GridVisibleOnAllViews { get; set; }
        public bool SnapToGrid { get; set; }
        public bool HideMatchingTimeZoneFormat { get; set; }
        public bool UseLocalTimeZone { get; set; }
        public LabelMergeAndPasteRule LabelRule { get; set; }
        public bool LabelSumNumericLinks { get; set; }
        public bool RevealHidden { get; set; }
        public bool ShowAllFlag { get; set; }
        public bool ShowPages { get; set; }
        public bool UseDefaultLinkSpacingWhenDragging { get; set; }
        public bool UseWiringHeightForThemeIcon { get; set; }
        public double WiringDistanceFar { get; set; } = 0.5;
        public double WiringDistanceNear { get; set; } = 0.25;
        public double WiringHeight { get; set; } = 0.25;
        public double WiringSpacing { get; set; } = 0.1;
        public bool Locked { get; set; }
        public LNFont AttributeStyle { get => ChartEngine.Font.Copy(attributeStyle); set => attributeStyle = ChartEngine.Font.Copy(value); }
        public LNTimeZone TimeZone { get; set; }
        public LNTimeZoneSystem TimeZoneSystem => ChartEngine.TimeZoneSystem.Instance;
        public LNAttributeClassCollection AttributeClasses => attributeClasses;
        public LNAnalysisAttributeClassCollection AnalysisAttributeClasses { get; } = new AnalysisAttributeClasses();
        public LNEntityTypeCollection EntityTypes => entityTypes;
        public LNLinkTypeCollection LinkTypes => linkTypes;
        public LNStrengthCollection Strengths => strengths;
        public LNPaletteCollection Palettes { get; } = new Palettes();
        public LNDateTimeFormatCollection DateTimeFormats { get; } = new DateTimeFormats();
        public CStringCollection GradeOne => grades[0];
        public CStringCollection GradeTwo => grades[1];
        public CStringCollection GradeThree => grades[2];
        public CStringCollection SourceHints { get; } = new StringCollection();
        public LNCustomPropertyMap CustomProperties { get; } = new CustomProperties();
        public LNSummary Summary { get; } = new Summary();
        public LNPrintSettings PrintSettings { get; }
        public LNTimeBar TimeBar { get; } = new TimeBar();
        public LNViewportCollection Viewports => viewports;
        public LNCommands Commands { get; }
        public LNUndoEngine UndoEngine => undo;
        public void ClearUndoStack() => undo.Clear();
        public LNSemanticTypeManager SemanticTypeManager { get; } = new SemanticTypeManager();

        public LNIconStyle CurrentIconStyle { get => (LNIconStyle)iconStyle.Clone(); set => iconStyle = CIStyle.Own<EntityStyle>(value, ChartItemTypeMask.ChartItemIcon); }
        public LNBoxStyle CurrentBoxStyle { get => (LNBoxStyle)boxStyle.Clone(); set => boxStyle = CIStyle.Own<EntityStyle>(value, ChartItemTypeMask.ChartItemBox); }
        public LNCircleStyle CurrentCircleStyle { get => (LNCircleStyle)circleStyle.Clone(); set => circleStyle = CIStyle.Own<EntityStyle>(value, ChartItemTypeMask.ChartItemCircle); }
        public LNEventStyle CurrentEventStyle { get => (LNEventStyle)eventStyle.Clone(); set => eventStyle = CIStyle.Own<EntityStyle>(value, ChartItemTypeMask.ChartItemEvent); }
        public LNTextBlockStyle CurrentTextBlockStyle { get => (LNTextBlockStyle)textBlockStyle.Clone(); set => textBlockStyle = CIStyle.Own<EntityStyle>(value, ChartItemTypeMask.ChartItemTextBlock); }
        public LNThemeStyle CurrentThemeStyle { get => (LNThemeStyle)themeStyle.Clone(); set => themeStyle = CIStyle.Own<EntityStyle>(value, ChartItemTypeMask.ChartItemTheme); }
        public LNOleItemStyle CurrentOleItemStyle { get => (LNOleItemStyle)oleItemStyle.Clone(); set => oleItemStyle = CIStyle.Own<EntityStyle>(value, ChartItemTypeMask.ChartItemOLE); }
        public LNLabelStyle CurrentLabelStyle { get => (LNLabelStyle)labelStyle.Clone(); set => labelStyle = CIStyle.Own<EntityStyle>(value, ChartItemTypeMask.ChartItemLabel); }
        public LNLinkStyle CurrentLinkStyle { get => (LNLinkStyle)linkStyle.Clone(); set => linkStyle = CIStyle.Own<LinkStyle>(value, ChartItemTypeMask.ChartItemLink); }
        public LNConnectionStyle CurrentConnectionStyle { get => ConnectionStyle.Copy(connectionStyle); set => connectionStyle = ConnectionStyle.Copy(value); }
        public LNCircleStyle CreateCircleStyle() => CurrentCircleStyle;
        public LNLinkStyle CreateLinkStyle() => CurrentLinkStyle;

        /// <summary>What the chart's state allows, as ChartCommandState bits.</summary>
        public int CommandState
        {
            get
            {
                var selected = items.Where(i => i.Selected).ToList();
                int ends = selected.Count(i => i is End), links = selected.Count(i => i is Link);
                var bits = new (bool, ChartCommandState)[]
                {
                    (SnapToGrid, ChartCommandState.ChartCommandStateSnapToGrid),
                    (undo.UndoCommandCount > 0, ChartCommandState.ChartCommandStateUndoPresent),
                    (GridVisibleOnAllViews, ChartCommandState.ChartCommandStateGridVisibleOnAllViews),
                    (selected.Count > 0, ChartCommandState.ChartCommandStateSelection),
                    (selected.Count == 1, ChartCommandState.ChartCommandStateSelectionSingle),
                    (links > 0, ChartCommandState.ChartCommandStateSelectionHasLinks),
                    (links > 1, ChartCommandState.ChartCommandStateSelectionHasManyLinks),
                    (ends > 0, ChartCommandState.ChartCommandStateSelectionHasEnds),
                    (ends > 1, ChartCommandState.ChartCommandStateSelectionHasManyEnds),
                    (selected.Any(i => i is Entity), ChartCommandState.ChartCommandStateSelectionHasEntities),
                    (selected.Any(i => i is Label), ChartCommandState.ChartCommandStateSelectionHasLabel),
                    (selected.Any(i => i is OleItem), ChartCommandState.ChartCommandStateSelectionHasOLE),
                    (selected.Any(i => i is Theme), ChartCommandState.ChartCommandStateSelectionHasThemeLine),
                    (selected.Any(i => (i as Entity)?.cards.Count > 0 || (i as Link)?.cards.Count > 0), ChartCommandState.ChartCommandStateSelectionHasCards),
                    (attributeClasses.list.Cast<AttributeClass>().Any(c => c.IsUser), ChartCommandState.ChartCommandStateUserAttributeClasses),
                    (RevealHidden, ChartCommandState.ChartCommandStateRevealHidden),
                    (ShowPages, ChartCommandState.ChartCommandStatePageBoundariesShown),
                    (items.Any(i => i.style.Background), ChartCommandState.ChartCommandStateBackgroundItems),
                };
                return bits.Where(b => b.Item1).Aggregate(0, (state, b) => state | (int)b.Item2);
            }
        }

        #endregion

        #region Creating and finding items

        public LNIcon CreateIcon(LNIconStyle Style, int X, int Y, string Label, string Identity) =>
            Add(new Icon(this, CIStyle.Own<EntityStyle>(Style, ChartItemTypeMask.ChartItemIcon), X, Y, Label, Identity));
        public LNBox CreateBox(LNBoxStyle Style, int X, int Y, string Label, string Identity, int Width, int Height) =>
            Add(new Box(this, CIStyle.Own<EntityStyle>(Style, ChartItemTypeMask.ChartItemBox), X, Y, Label, Identity, Width, Height));
        public LNCircle CreateCircle(LNCircleStyle Style, int X, int Y, string Label, string Identity) =>
            Add(new Circle(this, CIStyle.Own<EntityStyle>(Style, ChartItemTypeMask.ChartItemCircle), X, Y, Label, Identity));
        public LNEvent CreateEvent(LNEventStyle Style, int X, int Y, string Label, string Identity) =>
            Add(new Event(this, CIStyle.Own<EntityStyle>(Style, ChartItemTypeMask.ChartItemEvent), X, Y, Label, Identity));
        public LNTextBlock CreateTextBlock(LNTextBlockStyle Style, int X, int Y, string Label, string Identity) =>
            Add(new TextBlock(this, CIStyle.Own<EntityStyle>(Style, ChartItemTypeMask.ChartItemTextBlock), X, Y, Label, Identity));
        public LNTheme CreateTheme(LNThemeStyle Style, int X, int Y, string Label, string Identity) =>
            Add(new Theme(this, CIStyle.Own<EntityStyle>(Style, ChartItemTypeMask.ChartItemTheme), X, Y, Label, Identity));
        public LNLabel CreateLabel(LNLabelStyle Style, int X, int Y, string Label) =>
            Add(new Label(this, CIStyle.Own<EntityStyle>(Style, ChartItemTypeMask.ChartItemLabel), X, Y, Label));
        public LNOleItem CreateOleItemFromPath(LNOleItemStyle Style, int X, int Y, string Label, string Identity, int Width, int Height, string PathName, bool AsLink) =>
            Add(new OleItem(this, CIStyle.Own<EntityStyle>(Style, ChartItemTypeMask.ChartItemOLE), X, Y, Label, Identity, Width, Height, PathName));
        public LNOleItem CreateOleItemFromProgID(LNOleItemStyle Style, int X, int Y, string Label, string Identity, int Width, int Height, string ProgID) =>
            Add(new OleItem(this, CIStyle.Own<EntityStyle>(Style, ChartItemTypeMask.ChartItemOLE), X, Y, Label, Identity, Width, Height, ProgID));

        /// <summary>A link joins two different ends of this chart.</summary>
        public LNLink CreateLink(LNLinkStyle Style, LNEnd EndFrom, LNEnd EndTo, string Label)
        {
            if (!(EndFrom is End from) || !(EndTo is End to) || from.chart != this || to.chart != this || from == to)
                throw new ArgumentException("A link needs two different ends of the chart.");
            var link = Add(new Link(this, CIStyle.Own<LinkStyle>(Style, ChartItemTypeMask.ChartItemLink), from, to, Label));
            Attach(link);
            return link;
        }

        public LNAttributeClass CreateAttributeClass(string Name, AttributeType Type, string IconFile, bool UserCanAdd, bool UserCanRemove, bool UserAttribute) =>
            attributeClasses.Added(new AttributeClass(this, Name, Type, IconFile, UserCanAdd, UserCanRemove, UserAttribute));

        public LNDatabaseProxy AddDatabase(string ClassName, string ClassID, string InstanceName, string ConnectString)
        {
            var database = new DatabaseProxy(ClassName, ClassID, InstanceName);
            databases.Add(database);
            return database;
        }

        public int DatabaseCount => databases.Count;
        public LNDatabaseProxy get_Database(int Index) => databases[Index];

        /// <summary>A new identity no entity has.</summary>
        public string GenerateUniqueIdentity() => Guid.NewGuid().ToString("B").ToUpperInvariant();

        public LNChartItem FindChartItemById(int Id) => byId.TryGetValue(Id, out var item) ? item : null;
        public LNEntity FindEntityByIdentity(string Identity) => items.OfType<Entity>().FirstOrDefault(e => e.Identity == Identity);
        public LNEntity FindEntityByKey(LNDatabaseKey Key) => items.OfType<Entity>().FirstOrDefault(e => e.keys.Any(k => k.SameAs((DatabaseKey)Key)));

        /// <summary>Gives the entity a new identity and key. If another entity has that identity already, the
        /// entity is merged into it and that one is the result.</summary>
        public LNEntityMergeResult ChangeEntityKeys(LNEntity EntityToChange, string NewIdentity, LNDatabaseKey DbKey)
        {
            var entity = (Entity)EntityToChange;
            var key = (DatabaseKey)DbKey;
            var other = (Entity)FindEntityByIdentity(NewIdentity);
            var result = new EntityMergeResult { MergeResult = MergeResult.MergeResultUnique, ResultingEntity = entity };
            if (other != null && other != entity)
            {
                Merge(other, entity);
                result.MergeResult = MergeResult.MergeResultMerged;
                result.ResultingEntity = entity = other;
            }
            entity.Identity = NewIdentity;
            if (key != null && !entity.keys.Any(k => k.SameAs(key))) entity.AddDatabaseKey(key);
            return result;
        }

        internal T Add<T>(T item, int id = 0) where T : ChartItem
        {
            item.id = id > 0 ? id : ++tick;
            tick = Math.Max(tick, item.id);
            items.Add(item);
            byId[item.id] = item;
            Moved();
            return item;
        }

        /// <summary>Takes an item off the chart; an end takes its links with it.</summary>
        internal void Remove(ChartItem item)
        {
            if (!byId.Remove(item.id)) return;
            if (item is End end) end.links.ToList().ForEach(Remove);
            if (item is Link link) Detach(link);
            items.Remove(item);
            Moved();
        }

        static (End, End) Pair(End a, End b) => a.id < b.id ? (a, b) : (b, a);

        /// <summary>Puts a link into the connection between its ends, making the connection if it is the first.</summary>
        void Attach(Link link)
        {
            var pair = Pair(link.end1, link.end2);
            if (!connections.TryGetValue(pair, out var connection))
                connections[pair] = connection = new Connection(link.end1, link.end2, ConnectionStyle.Copy(connectionStyle));
            connection.links.Add(link);
            link.connection = connection;
            link.end1.links.Add(link);
            link.end2.links.Add(link);
        }

        void Detach(Link link)
        {
            link.connection.links.Remove(link);
            if (link.connection.links.Count == 0) connections.Remove(Pair(link.end1, link.end2));
            link.end1.links.Remove(link);
            link.end2.links.Remove(link);
        }

        /// <summary>One entity merged into another: attributes by their merge rules, cards, keys and links move over.</summary>
        internal void Merge(Entity keep, Entity gone)
        {
            if (keep == gone) return;
            keep.MergeAttributes(gone);
            keep.cards.AddRange(gone.cards);
            keep.keys.AddRange(gone.keys);
            gone.keys.Clear();
            foreach (var link in gone.links.ToList())
            {
                Detach(link);
                if (link.end1 == gone) link.end1 = keep; else link.end2 = keep;
                if (link.end1 == link.end2) Remove(link); else Attach(link);
            }
            Remove(gone);
        }

        internal void Merge(Link keep, Link gone)
        {
            if (keep == gone) return;
            keep.MergeAttributes(gone);
            keep.cards.AddRange(gone.cards);
            keep.keys.AddRange(gone.keys);
            gone.keys.Clear();
            Remove(gone);
        }

        /// <summary>A database key may mark only one item of a chart.</summary>
        internal void CheckKeyFree(DatabaseKey key, ChartItem owner)
        {
            bool taken = items.Any(i => i != owner && ((i as Entity)?.keys ?? (i as Link)?.keys ?? new List<DatabaseKey>()).Any(k => k.SameAs(key)));
            if (taken) throw new COMException("The database key is already used by another chart item.", unchecked((int)0x80004005));
        }

        #endregion

        #region Iterators

        static bool Matches(ChartItem i, int mask, int id) =>
            ((mask & 0x1) == 0 || i.Selected) && ((mask & 0x2) == 0 || !i.Selected) &&
            ((mask & 0x4) == 0 || i.CanSelect) && ((mask & 0x8) == 0 || !i.CanSelect) &&
            ((mask & 0x10) == 0 || i.id > id) && ((mask & 0x20) == 0 || i.id < id) &&
            ((mask & 0x40) == 0 || i.Visible) && ((mask & 0x80) == 0 || !i.Visible) &&
            ((mask & (int)ChartItemSelectionMask.ChartItemSelectionMaskUnlinkedEnds) == 0 || i is End e && e.links.Count == 0);

        /// <summary>The items of a kind that pass the selection mask (Id bounds the ...AfterID/BeforeID filters), in order made.</summary>
        Iterator Select<T>(ChartItemSelectionMask mask, int id, ChartItemTypeMask type) where T : ChartItem =>
            new Iterator(items.OfType<T>().Where(i => Matches(i, (int)mask, id)), type);

        public LNChartItemIterator get_ChartItems(ChartItemSelectionMask SelMask, int Id) => Select<ChartItem>(SelMask, Id, ChartItemTypeMask.ChartItem);
        public LNEndIterator get_Ends(ChartItemSelectionMask SelMask, int Id) => Select<End>(SelMask, Id, ChartItemTypeMask.ChartItemEnd);
        public LNEntityIterator get_Entities(ChartItemSelectionMask SelMask, int Id) => Select<Entity>(SelMask, Id, ChartItemTypeMask.ChartItemEntity);
        public LNLinkIterator get_Links(ChartItemSelectionMask SelMask, int Id) => Select<Link>(SelMask, Id, ChartItemTypeMask.ChartItemLink);
        public LNThemeIterator get_Themes(ChartItemSelectionMask SelMask, int Id) => Select<Theme>(SelMask, Id, ChartItemTypeMask.ChartItemTheme);
        public LNConnectionIterator Connections => new Iterator(connections.Values);

        #endregion

        #region Position, time and extent

        /// <summary>Items and corners in order along X; items made earlier come first where X is equal.</summary>
        List<object> Positioned()
        {
            if (positioned == null)
            {
                positioned = items.Cast<object>().Concat(connections.Values.SelectMany(c => c.corners))
                    .OrderBy(o => o is ChartItem i ? i.PositionX : ((Corner)o).X).ToList();
                positionOf = positioned.Select((o, at) => (o, at)).ToDictionary(p => p.o, p => p.at);
            }
            return positioned;
        }

        /// <summary>Anything that moves an item or corner calls this.</summary>
        internal void Moved() => positioned = null;

        internal LNPositionedItem Neighbour(object item, int step)
        {
            var list = Positioned();
            int at = positionOf.TryGetValue(item, out int here) ? here + step : -1;
            return at >= 0 && at < list.Count ? (LNPositionedItem)list[at] : null;
        }

        static int X(object o) => o is ChartItem i ? i.PositionX : ((Corner)o).X;
        public LNPositionedItemIterator PositionedItems => new Iterator(Positioned());
        public LNPositionedItem FirstItem => (LNPositionedItem)Positioned().FirstOrDefault();
        public LNPositionedItem LastItem => (LNPositionedItem)Positioned().LastOrDefault();
        public LNPositionedItem get_FirstItemAtPosition(int X) => (LNPositionedItem)Positioned().FirstOrDefault(o => Chart.X(o) == X);
        public LNPositionedItem get_FirstItemRightOfPosition(int X) => (LNPositionedItem)Positioned().FirstOrDefault(o => Chart.X(o) > X);

        double UnitsPerDay => DefaultTickRate > 0 ? DefaultTickRate : 100;
        /// <summary>Fails (overflow) for a date too far from 2000 to fit the chart's coordinates.</summary>
        public int get_PositionAtDateTime(DateTime Value) => checked((int)Math.Round((Value - Origin).TotalDays * UnitsPerDay));
        public DateTime get_DateTimeAtPosition(int X) => Origin.AddDays(X / UnitsPerDay);

        internal static void Union(IEnumerable<ChartItem> of, out int left, out int top, out int width, out int height)
        {
            int right = int.MinValue, bottom = int.MinValue;
            left = top = int.MaxValue;
            foreach (var item in of)
            {
                item.GetExtent(out int l, out int t, out int w, out int h);
                left = Math.Min(left, l);
                top = Math.Min(top, t);
                right = Math.Max(right, l + w);
                bottom = Math.Max(bottom, t + h);
            }
            if (right == int.MinValue) left = top = right = bottom = 0;
            width = right - left;
            height = bottom - top;
        }

        public int ChartMinX { get { Union(items, out int l, out _, out _, out _); return l; } }
        public int ChartMinY { get { Union(items, out _, out int t, out _, out _); return t; } }
        public int ChartWidth { get { Union(items, out _, out _, out int w, out _); return w; } }
        public int ChartHeight { get { Union(items, out _, out _, out _, out int h); return h; } }

        #endregion

        #region Redraw and checkpoints

        public void SuspendRedraw() => redrawSuspended++;
        public void ResumeRedraw() => redrawSuspended = Math.Max(0, redrawSuspended - 1);
        public int RedrawSuspendCount => redrawSuspended;
        /// <summary>The stand-in draws nothing.</summary>
        public void ForceRedraw() { }

        /// <summary>The current checkpoint is the last item number handed out; this chart was never saved or
        /// loaded, so those checkpoints are before any item.</summary>
        public LNChartCheckpoint GetChartCheckpoint(ChartCheckpointType CheckpointType) =>
            new Checkpoint { ChartItemTick = CheckpointType == ChartCheckpointType.CurrentCheckpoint ? tick : 0 };

        #endregion

        #region Copying: native clipboard data, undo snapshots

        /// <summary>The chart's own clipboard format: the items (all, or the selected ones) copied into a chart of
        /// their own, moved by -X, -Y, behind a global memory handle the caller frees.</summary>
        public int CopyNativeData(int X, int Y, bool SelectionOnly)
        {
            var data = new Chart(app);
            data.CopyFrom(items.Where(i => !SelectionOnly || i.Selected), -X, -Y, false);
            int handle = GlobalMemory.Alloc(sizeof(int));
            lock (nativeData) nativeData[++nativeDataCount] = data;
            Marshal.WriteInt32(new IntPtr(handle), nativeDataCount);
            return handle;
        }

        /// <summary>Adds copies of the items of native data to this chart, moved by X, Y.</summary>
        public void PasteNativeData(int X, int Y, int Data)
        {
            int key = Marshal.ReadInt32(new IntPtr(Data));
            Chart data;
            lock (nativeData)
            {
                data = nativeData[key];
                nativeData.Remove(key);
            }
            CopyFrom(data.items, X, Y, false);
        }

        internal Chart Snapshot()
        {
            var copy = new Chart(app);
            copy.CopyFrom(items, 0, 0, true);
            return copy;
        }

        internal void Restore(Chart state)
        {
            items.ToList().ForEach(Remove);
            CopyFrom(state.items, 0, 0, true);
        }

        /// <summary>Copies of items (links only with both ends among them) added to this chart, moved by dx, dy.
        /// Types, strengths, attribute classes and databases are matched by name, and made where missing.</summary>
        void CopyFrom(IEnumerable<ChartItem> from, int dx, int dy, bool keepIds)
        {
            var copies = new Dictionary<object, object>();
            object Map(object o) => o == null ? null : copies.TryGetValue(o, out var c) ? c : MapShared(o);
            var list = from.ToList();
            foreach (var end in list.OfType<End>())
            {
                var copy = (End)end.CopyFor(this, Map);
                copy.x += dx;
                copy.y += dy;
                copies[end] = Add(copy, keepIds ? end.id : 0);
                if (end is Entity entity) ((Entity)copy).keys.AddRange(entity.keys.Select(k => CopyKey(k, true)));
            }
            foreach (var link in list.OfType<Link>().Where(l => copies.ContainsKey(l.end1) && copies.ContainsKey(l.end2)))
            {
                var copy = (Link)link.CopyFor(this, Map);
                if (copy.xPosition.HasValue) copy.xPosition += dx;
                Add(copy, keepIds ? link.id : 0);
                Attach(copy);
                copy.keys.AddRange(link.keys.Select(k => CopyKey(k, false)));
                var connection = copy.connection;
                if (connection.links.Count == 1)
                {
                    bool reversed = connection.end1 != copies[link.connection.end1];
                    connection.style = ConnectionStyle.Copy(link.connection.style);
                    foreach (var corner in reversed ? link.connection.corners.AsEnumerable().Reverse() : link.connection.corners)
                        connection.corners.Add(new Corner(connection, corner.X + dx, corner.Y + dy) { Z = corner.Z });
                }
            }
        }

        /// <summary>This chart's type, strength, attribute class or style matching another chart's.</summary>
        object MapShared(object o)
        {
            switch (o)
            {
                case CIStyle style:
                    var copy = style.Clone();
                    if (copy is EntityStyle e) { e.Type = (LNEntityType)MapShared(e.Type); e.Strength = (LNStrength)MapShared(e.Strength); }
                    if (copy is LinkStyle l) { l.Type = (LNLinkType)MapShared(l.Type); l.Strength = (LNStrength)MapShared(l.Strength); }
                    return copy;
                case EntityType t:
                    if (entityTypes.Find(t.Name) is EntityType mine) return mine;
                    var type = (EntityType)entityTypes.Add(t.Name, t.IconFile, t.Colour);
                    (type.IconShadingColour, type.UseIconShadingColour, type.PreferredRepresentation, type.SemanticType) = (t.IconShadingColour, t.UseIconShadingColour, t.PreferredRepresentation, t.SemanticType);
                    return type;
                case LinkType t:
                    if (linkTypes.Find(t.Name) is LinkType myLinkType) return myLinkType;
                    var linkType = (LinkType)linkTypes.Add(t.Name, t.Colour);
                    linkType.SemanticType = t.SemanticType;
                    return linkType;
                case Strength s:
                    if (strengths.Find(s.Name) is LNStrength myStrength) return myStrength;
                    var strength = strengths.Add(s.Name);
                    strength.DotStyle = s.DotStyle;
                    return strength;
                case AttributeClass a:
                    if (attributeClasses.Find(a.Name) is LNAttributeClass myClass) return myClass;
                    var made = (AttributeClass)CreateAttributeClass(a.Name, a.Type, a.IconFile, a.UserCanAdd, a.UserCanRemove, a.IsUser);
                    (made.DecimalPlaces, made.MergeBehaviour, made.PasteBehaviour, made.Prefix, made.Suffix, made.Visible, made.Font, made.SemanticType) =
                        (a.DecimalPlaces, a.MergeBehaviour, a.PasteBehaviour, a.Prefix, a.Suffix, a.Visible, a.Font, a.SemanticType);
                    (made.ShowClassName, made.ShowDate, made.ShowTime, made.ShowSeconds, made.ShowIfSet, made.ShowPrefix, made.ShowSuffix, made.ShowSymbol, made.ShowValue) =
                        (a.ShowClassName, a.ShowDate, a.ShowTime, a.ShowSeconds, a.ShowIfSet, a.ShowPrefix, a.ShowSuffix, a.ShowSymbol, a.ShowValue);
                    return made;
                default:
                    return o;
            }
        }

        /// <summary>The same key in this chart's database of the same class and instance.</summary>
        DatabaseKey CopyKey(DatabaseKey key, bool entity)
        {
            var source = (DatabaseObjectProxy)key.DatabaseObject;
            var sourceDatabase = (DatabaseProxy)source.ParentProxy;
            var database = databases.FirstOrDefault(d => d.ClassID == sourceDatabase.ClassID && d.InstanceName == sourceDatabase.InstanceName)
                ?? (DatabaseProxy)AddDatabase(sourceDatabase.DisplayName, sourceDatabase.ClassID, sourceDatabase.InstanceName, "");
            var objects = entity ? database.EntityObjects : database.LinkObjects;
            var owner = objects.Find(source.Name) ?? objects.Add(source.Name, MapShared(source.PreferredType));
            var copy = (DatabaseKey)owner.CreateDatabaseKey();
            for (int i = 0; i < key.Count; i++) copy.Add(key[i]);
            return copy;
        }

        #endregion

        // Not reached by the callers:
        [System.Runtime.CompilerServices.IndexerName("Boxes")] public LNBoxIterator this[ChartItemSelectionMask SelMask, int Id] { get => throw new NotImplementedException(); }
        public DateTime get_RoundedDateTimeNearPosition(ref int X) => throw new NotImplementedException();
        public int get_CurrentUserPalette(ChartItemTypeMask ItemType) => throw new NotImplementedException();
        public LNCircleIterator get_Circles(ChartItemSelectionMask SelMask, int Id) => throw new NotImplementedException();
        public LNEntitySemanticType get_IconSemanticType(string IconFile) => throw new NotImplementedException();
        public LNEventIterator get_Events(ChartItemSelectionMask SelMask, int Id) => throw new NotImplementedException();
        public LNIconIterator get_Icons(ChartItemSelectionMask SelMask, int Id) => throw new NotImplementedException();
        public LNLabelIterator get_Labels(ChartItemSelectionMask SelMask, int Id) => throw new NotImplementedException();
        public LNOleItemIterator get_OleItems(ChartItemSelectionMask SelMask, int Id) => throw new NotImplementedException();
        public LNPositionedItem get_FirstItemLeftOfPosition(int X) => throw new NotImplementedException();
        public LNTextBlockIterator get_TextBlocks(ChartItemSelectionMask SelMask, int Id) => throw new NotImplementedException();
        public void set_CurrentUserPalette(ChartItemTypeMask ItemType, int RetVal) => throw new NotImplementedException();
        public bool ConfirmVersion6DataLoss() => throw new NotImplementedException();
        public bool IsBackColourFilled { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public bool Modified { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public bool SelectEntitySemanticType(string Title, bool AllowNoSelection, bool ShowEffectiveSemanticTypesOnly, ref LNEntitySemanticType SelectedEntitySemanticType) => throw new NotImplementedException();
        public bool SelectLinkSemanticType(string Title, bool AllowNoSelection, bool ShowEffectiveSemanticTypesOnly, ref LNLinkSemanticType SelectedLinkSemanticType) => throw new NotImplementedException();
        public bool SelectPropertySemanticType(string Title, bool AllowNoSelection, SemanticDataType Branch, ref LNPropertySemanticType SelectedPropertySemanticType) => throw new NotImplementedException();
        public bool ShowCoverSheet(bool ReadOnly) => throw new NotImplementedException();
        public ChartItemPropertyPage DefaultCIPropPages { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public ChartItemPropertyPage DefaultStylePropPages { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public ChartPropertyPage DefaultChartPropPages { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public DateTime DefaultDateTimeForNewChart { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public HiddenItemsVisibility HiddenItemsVisibilityState { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public LNBoxStyle CreateBoxStyle() => throw new NotImplementedException();
        public LNCIStyle CreateCIStyle() => throw new NotImplementedException();
        public LNConnectionStyle CreateConnectionStyle() => throw new NotImplementedException();
        public LNEntityStyle CreateEntityStyle() => throw new NotImplementedException();
        public LNEventStyle CreateEventStyle() => throw new NotImplementedException();
        public LNFont DefaultAttributeFont { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public LNHorizontalLayout HorizontalLayout { get => throw new NotImplementedException(); }
        public LNIconStyle CreateIconStyle() => throw new NotImplementedException();
        public LNLabelStyle CreateLabelStyle() => throw new NotImplementedException();
        public LNLink CreateTimeableLink(LNLinkStyle Style, LNTheme ThemeFrom, LNTheme ThemeTo, int X, string Label) => throw new NotImplementedException();
        public LNLinkIterator FindLinksByKey(LNDatabaseKey Key) => throw new NotImplementedException();
        public LNLinkMergeResult TransferLink(LNLink Link, LNEnd NewEndFrom, LNEnd NewEndTo) => throw new NotImplementedException();
        public LNOleItemStyle CreateOleItemStyle() => throw new NotImplementedException();
        public LNPropertyBagCollection PropertyBags { get => throw new NotImplementedException(); }
        public LNPropertySemanticType AssumedSemanticTypeForDateTime(LNSemanticType EffectiveSemanticType) => throw new NotImplementedException();
        public LNPropertySemanticType AssumedSemanticTypeForLabel(LNSemanticType EffectiveSemanticType) => throw new NotImplementedException();
        public LNSnapshotCollection Snapshots { get => throw new NotImplementedException(); }
        public LNTextBlockStyle CreateTextBlockStyle() => throw new NotImplementedException();
        public LNThemeStyle CreateThemeStyle() => throw new NotImplementedException();
        public object GetChartItemAtPoint(int X, int Y, int Margin) => throw new NotImplementedException();
        public object GetNextChartItemAtPoint(int X, int Y, int Margin, object ChartItem) => throw new NotImplementedException();
        public string GuidId { get => throw new NotImplementedException(); }
        public string LockedMessage { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public void ClearModified() => throw new NotImplementedException();
        public void ClearSelection() => throw new NotImplementedException();
        public void ConstrainPoint(ref int X, ref int Y) => throw new NotImplementedException();
        public void DeleteDatabase(int Index) => throw new NotImplementedException();
        public void EditChartItemProperties(LNChartItem ChartItem, ChartItemPropertyPage Pages, ChartItemPropertyPage FocusPage, object SubPageIndex, object ItemIndex) => throw new NotImplementedException();
        public void EditChartProperties(ChartPropertyPage Pages, ChartPropertyPage FocusPage) => throw new NotImplementedException();
        public void EditDefaultStyles(ChartItemPropertyPage Pages, ChartItemPropertyPage FocusPage) => throw new NotImplementedException();
        public void EditItemProperties(LNChartItem ChartItem, ChartItemPropertyPage Pages, ChartItemPropertyPage FocusPage) => throw new NotImplementedException();
        public void EditSelectionProperties(ChartItemPropertyPage Pages, ChartItemPropertyPage FocusPage) => throw new NotImplementedException();
        public void GetChartItemTouchingRect(int X1, int Y1, int X2, int Y2, ref object RetVal) => throw new NotImplementedException();
        public void GetChartItemWithinRect(int X1, int Y1, int X2, int Y2, ref object RetVal) => throw new NotImplementedException();
        public void GetNextChartItemTouchingRect(int X1, int Y1, int X2, int Y2, object ChartItem, ref object RetVal) => throw new NotImplementedException();
        public void GetNextChartItemWithinRect(int X1, int Y1, int X2, int Y2, object ChartItem, ref object RetVal) => throw new NotImplementedException();
        public void Initialise() => throw new NotImplementedException();
        public void LoadChart(string FilePath) => throw new NotImplementedException();
        public void MergeAttributeClasses(LNAttributeClass SourceClass, LNAttributeClass DestClass, AttributeBehaviour MergeOperation) => throw new NotImplementedException();
        public void RefreshPrinterSettings() => throw new NotImplementedException();
        public void ReleaseFile() => throw new NotImplementedException();
        public void SaveChart(string FilePath) => throw new NotImplementedException();
        public void SaveChartInVersion6Format(string FilePath) => throw new NotImplementedException();
        public void SaveCopyOfChart(string FilePath) => throw new NotImplementedException();
        public void SavedVersion(out int Major, out int Minor, out int Point, out int Build) => throw new NotImplementedException();
        public void StretchArea(int X1, int X2, int NewX1, int NewX2, StretchOption Stretch) => throw new NotImplementedException();
    }

    /// <summary>Global memory handles are 32-bit numbers on the original platform, and callers keep them in an
    /// Integer and free them with Marshal.FreeHGlobal. On a 64-bit Linux process a block is mapped below 2 GB
    /// (MAP_32BIT) behind the header of an mmap-ed malloc chunk, so that free() releases it.</summary>
    static class GlobalMemory
    {
        [DllImport("libc", SetLastError = true)]
        static extern IntPtr mmap(IntPtr address, UIntPtr length, int protection, int flags, int file, IntPtr offset);

        internal static int Alloc(int size)
        {
            if (IntPtr.Size == 4) return Marshal.AllocHGlobal(size).ToInt32();
            const int ReadWrite = 3, PrivateAnonymous32Bit = 0x22 | 0x40, ChunkIsMapped = 2, Header = 16;
            long length = (size + Header + 4095) & ~4095L;
            IntPtr block = mmap(IntPtr.Zero, (UIntPtr)(ulong)length, ReadWrite, PrivateAnonymous32Bit, -1, IntPtr.Zero);
            if (block == new IntPtr(-1)) throw new OutOfMemoryException();
            Marshal.WriteInt64(block, 0);
            Marshal.WriteInt64(block, 8, length | ChunkIsMapped);
            return checked((int)(block.ToInt64() + Header));
        }
    }
}

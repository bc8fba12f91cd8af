// Stands in for the native chart engine's application object (LNApplication), its chart collection,
// palette bars, and the connector (Interop.i2NotebookConnector.LNConnector) through which plug-ins
// find other components. The host registers its plug-ins with Connector.AddComponent; whenever the
// current chart changes (Charts.Add, Charts.CloseChart) each registered plug-in that has a chart
// scope is handed the new current chart with SetChart. FindOrCreateComponent finds a component by
// CLSID among the registered ones, else makes the class whose GuidAttribute is that CLSID among the
// loaded assemblies, hands it the application, locale, options key, connector and chart as the
// host does, and registers it. There is no window: HWnd is 0.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using Interop.cyriRo;
using Conn = Interop.i2NotebookConnector;

namespace ChartEngine
{
    public class Application : Obj, LNApplication
    {
        internal readonly List<object> components = new List<object>();
        LNChart current;

        public Application()
        {
            Charts = new ChartCollection(this);
            Connector = new Connector(this);
        }

        /// <summary>The connector the host hands to plug-ins (Ii2ConnectorScope.SetConnector).</summary>
        public Connector Connector { get; }
        public LNChartCollection Charts { get; }
        object LNApplication.Application => this;
        public object Parent => this;
        public string Name => "Chart Engine";
        public object Caption { get; set; } = "Chart Engine";
        public string Version => "7.0";
        public string Path => AppDomain.CurrentDomain.BaseDirectory;
        public string CurrentDirectory { get; set; } = Environment.CurrentDirectory;
        public int HWnd => 0;
        public int Left { get; set; }
        public int Top { get; set; }
        public int Width { get; set; } = 1024;
        public int Height { get; set; } = 768;
        public bool Visible { get; set; }
        public LNPaletteBarCollection PaletteBars { get; } = new PaletteBars();
        public LNOptions Options { get; } = new Options();

        /// <summary>Setting the current chart hands it to every registered plug-in.</summary>
        public LNChart CurrentChart
        {
            get => current;
            set
            {
                current = value;
                foreach (var scope in components.OfType<Ii2ChartScope>().ToList()) scope.SetChart(value);
            }
        }

        public object FindOrCreateComponent(string ClsId) => Connector.FindOrCreateComponent(ClsId);

        /// <summary>There is no help viewer; the request is traced.</summary>
        public void Help(object HelpFile, object HelpContextID, object Helpstring) =>
            Trace.WriteLine(string.Format("Help: {0} {1} {2}", HelpFile, HelpContextID, Helpstring));

        // Not reached by the callers:
        [System.Runtime.CompilerServices.IndexerName("ComponentsInCategory")] public object this[string CatID] { get => throw new NotImplementedException(); }
        public LNColourLookup ColourLookup { get => throw new NotImplementedException(); }
        public LNCommands Commands { get => throw new NotImplementedException(); }
        public LNImporter Importer { get => throw new NotImplementedException(); }
        public LNXmlImporter XmlImporter { get => throw new NotImplementedException(); }
        public object ActiveDocument { get => throw new NotImplementedException(); }
        public object AllComponents { get => throw new NotImplementedException(); }
        public string FullName { get => throw new NotImplementedException(); }
        public void Quit() => throw new NotImplementedException();
        public void RefreshIconImages() => throw new NotImplementedException();
        public WindowState WindowState { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
    }

    public class ChartCollection : Obj, LNChartCollection, IEnumerable
    {
        readonly Application app;
        readonly List<Chart> charts = new List<Chart>();

        internal ChartCollection(Application app) => this.app = app;

        /// <summary>A new chart, which becomes the current chart. The stand-in reads no template files.</summary>
        public LNChart Add(string Template)
        {
            var chart = new Chart(app);
            charts.Add(chart);
            app.CurrentChart = chart;
            return chart;
        }

        /// <summary>Closes a chart; if it was current, the chart opened before it becomes current. The stand-in
        /// saves nothing.</summary>
        public void CloseChart(LNChart Chart, ChartCloseOption Option)
        {
            charts.Remove((Chart)Chart);
            if (app.CurrentChart == Chart) app.CurrentChart = charts.LastOrDefault();
        }

        public IEnumerator GetEnumerator() => charts.GetEnumerator();
    }

    public class Connector : Obj, Conn.LNConnector
    {
        readonly Application app;
        readonly Dictionary<object, object> views = new Dictionary<object, object>();

        internal Connector(Application app) => this.app = app;

        public object Application { get => app; set => throw new NotImplementedException(); }
        public object CurrentChart { get => app.CurrentChart; set => app.CurrentChart = (LNChart)value; }
        public int Locale { get; set; } = CultureInfo.CurrentCulture.LCID;
        /// <summary>The registry key under which plug-ins keep their options (Ii2Options.InitialiseOptions).</summary>
        public string RegistryKey { get; set; } = @"Software\ChartEngine\7.0";

        public void AddComponent(object Component)
        {
            if (!app.components.Contains(Component)) app.components.Add(Component);
        }

        public void RemoveComponent(object Component) => app.components.Remove(Component);

        public object FindOrCreateComponent(string ClsId)
        {
            var clsid = new Guid(ClsId);
            bool Is(Type t) => t.GetCustomAttribute<GuidAttribute>(false) is GuidAttribute g && new Guid(g.Value) == clsid;
            var component = app.components.FirstOrDefault(c => Is(c.GetType()));
            if (component != null) return component;
            var type = FindClass(clsid) ?? throw new COMException("Class not registered: " + ClsId, unchecked((int)0x80040154));
            component = Activator.CreateInstance(type);
            Join(component);
            return component;
        }

        /// <summary>The class among the loaded assemblies whose GuidAttribute is the CLSID.</summary>
        public static Type FindClass(Guid clsid)
        {
            IEnumerable<Type> Types(Assembly a)
            {
                try { return a.GetTypes(); }
                catch (ReflectionTypeLoadException e) { return e.Types.Where(t => t != null); }
            }

            return AppDomain.CurrentDomain.GetAssemblies().SelectMany(Types).FirstOrDefault(t => t.IsClass && !t.IsAbstract &&
                t.GetCustomAttribute<GuidAttribute>(false) is GuidAttribute g && new Guid(g.Value) == clsid);
        }

        /// <summary>What the host does for a component it makes: hands it the application, locale, options key,
        /// connector and current chart, and registers it.</summary>
        void Join(object component)
        {
            (component as Ii2ApplicationScope)?.SetApplication(app);
            (component as Ii2LocaleScope)?.SetLocale(Locale);
            (component as Ii2Options)?.InitialiseOptions(RegistryKey);
            (component as Ii2ConnectorScope)?.SetConnector(this);
            (component as Ii2ChartScope)?.SetChart(app.CurrentChart);
            AddComponent(component);
        }

        /// <summary>A view shows a chart until it is removed: the view is handed the chart (and no chart when removed).</summary>
        public int Connect(object Chart, object View)
        {
            views[View] = Chart;
            (View as Ii2ChartScope)?.SetChart(Chart);
            return views.Count;
        }

        public void RemoveView(object View)
        {
            views.Remove(View);
            (View as Ii2ChartScope)?.SetChart(null);
        }
        public void Disconnect(object View) => views.Remove(View);

        // Not reached by the callers:
        [System.Runtime.CompilerServices.IndexerName("GetChartViews")] public Conn.CObjects this[object Chart] { get => throw new NotImplementedException(); }
        public Conn.CObjects get_GetComponentsInCategory(string CatID) => throw new NotImplementedException();
        public Conn.CObjects GetCharts { get => throw new NotImplementedException(); }
        public Conn.CObjects GetComponents { get => throw new NotImplementedException(); }
        public Conn.CObjects GetPalettes { get => throw new NotImplementedException(); }
        public Conn.CObjects GetViews { get => throw new NotImplementedException(); }
        public int _AddRegistryComponentsRiid(int CatID) => throw new NotImplementedException();
        public int AddRegistryComponents(string CatID) => throw new NotImplementedException();
        public int SaveAllComponentsInRegistry() => throw new NotImplementedException();
        public Conn.LNColourLookup ColourLookup { get => throw new NotImplementedException(); }
        public Conn.LNOptions Options { get => throw new NotImplementedException(); }
        public object _GetInterChartDataCache() => throw new NotImplementedException();
        public string Version { get => throw new NotImplementedException(); }
        public void _UnwireForShutdown() => throw new NotImplementedException();
        public void AddChart(object Chart) => throw new NotImplementedException();
        public void AddPalette(object Palette) => throw new NotImplementedException();
        public void AddView(object View) => throw new NotImplementedException();
        public void OnOptionsChanged() => throw new NotImplementedException();
        public void OnUIThemeChanged() => throw new NotImplementedException();
        public void RefreshIconImages() => throw new NotImplementedException();
        public void RemoveChart(object Chart) => throw new NotImplementedException();
        public void RemovePalette(object Palette) => throw new NotImplementedException();
    }

    /// <summary>The application's options.</summary>
    public class Options : Obj, LNOptions
    {
        /// <summary>Red, as an OLE colour.</summary>
        public int ErrorColour { get; set; } = 0x0000FF;

        // Not reached by the callers:
        public bool AnimatedZoom { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public bool AutoSave { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public bool CopyAsBitmap { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public bool CopyAsChart { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public bool CopyAsMetafile { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public bool IsHyperlinkEnabled { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public bool MetafileOptimisedForPrinter { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public bool ToolbarFlatLook { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public bool ToolbarTooltips { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public bool UserProfileAdvancedAnalysis { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public bool UserProfileEditImportSpecifications { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public int AutoSaveMinutes { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public int CoverSheet { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public int HyperlinkColour { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public object ReadOption(string Name) => throw new NotImplementedException();
        public string AutoSaveFolder { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public string ImportSpecificationsFile { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public string LocalTemplateFolder { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public string RegistryKey { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public string ReportSpecificationsFile { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public string StandardTemplateFile { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public string WorkgroupTemplateFolder { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public void WriteOption(string Name, object Value) => throw new NotImplementedException();
    }

    public class PaletteBar : Obj, LNPaletteBar
    {
        public string CurrentPaletteName { get; set; } = "";
        public int SplitterPosition { get; set; }
        public bool Visible { get; set; } = true;

        // Not reached by the callers:
        public int MaxVisibleSplitterPosition { get => throw new NotImplementedException(); }
    }

    /// <summary>The application's palette bar.</summary>
    public class PaletteBars : Obj, LNPaletteBarCollection
    {
        readonly List<PaletteBar> bars = new List<PaletteBar> { new PaletteBar() };
        public int Count => bars.Count;
        public LNPaletteBar this[int Index] => bars[Index];
    }

    /// <summary>The list of CLSIDs a plug-in fills in when asked for its property pages.</summary>
    public class GuidCollection : Obj, LNGuidCollection
    {
        readonly List<string> guids = new List<string>();
        public int Count => guids.Count;
        public string this[int Index] => guids[Index];
        public void Add(string Item) => guids.Add(Item);
    }
}

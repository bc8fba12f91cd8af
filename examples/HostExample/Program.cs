// The host's part for one plug-in, as the native program does it, over the chart engine stand-in:
//
//   HostExample <plug-in assembly> <ProgId> [chart.xml] [run|pages]
//
// It makes the application and a chart, hands the application to the plug-in helper library, loads
// the plug-in assembly, makes the plug-in by its ProgId and hands it the application, locale,
// options key, connector and chart, restores its saved settings and prints its name, menu text and
// tooltip. "run" (the default) runs its command and prints the chart's items; "pages" shows its
// property pages in a window with OK, Cancel and Apply. The plug-in's settings are saved at the end.
// A chart.xml is first imported through the XML importer plug-in (XmlImprt.CXmlImporter.7, from
// i2.Notebook.Xml.Importer.dll beside the plug-in assembly or this program).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Windows.Forms;
using Interop.cyriRo;
using Interop.PlginLib;

namespace HostExample
{
    public static class Host
    {
        public static readonly ChartEngine.Application App = new ChartEngine.Application();

        static Host()
        {
            Ci2VBHelper7Class.HostApplication = App;
            App.Charts.Add("");
        }

        [STAThread]
        public static int Main(string[] args)
        {
            string command = args.Length > 2 && (args.Last() == "run" || args.Last() == "pages") ? args.Last() : "run";
            string xml = args.Skip(2).FirstOrDefault(a => a != command);
            if (args.Length < 2)
            {
                Console.Error.WriteLine("usage: HostExample <plug-in assembly> <ProgId> [chart.xml] [run|pages]");
                return 2;
            }
            Assembly.LoadFrom(args[0]);
            if (xml != null) Import(xml, Path.GetDirectoryName(Path.GetFullPath(args[0])));
            object plugin = Create(args[1]);
            RestoreSettings(plugin, args[1]);
            Console.WriteLine("Name: " + (plugin as Ii2Component)?.Name);
            Console.WriteLine("Menu text: " + (plugin as Ii2CommandUI)?.MenuText);
            Console.WriteLine("Tooltip: " + (plugin as Ii2CommandUI)?.TooltipText);
            if (plugin is Ii2MenuState state) Console.WriteLine("Enabled: " + state.EnabledState);
            if (command == "pages")
                ShowPages(plugin);
            else
            {
                ((Ii2SyncCommand)plugin).DoCommand();
                PrintItems(Console.Out);
            }
            SaveSettings(plugin, args[1]);
            return 0;
        }

        /// <summary>Makes a plug-in by ProgId - the loaded class with that ProgId or full name, else CreateObject - and
        /// hands it the application, locale, options key (then tells it the options changed, so it reads them), connector
        /// and current chart. It is registered, so it is handed each new current chart.</summary>
        public static object Create(string progId)
        {
            var type = AppDomain.CurrentDomain.GetAssemblies().SelectMany(Types).FirstOrDefault(t => t.IsClass &&
                (t.GetCustomAttribute<ProgIdAttribute>(false)?.Value == progId || t.FullName == progId));
            object plugin = type != null ? Activator.CreateInstance(type) : Microsoft.VisualBasic.Interaction.CreateObject(progId);
            var connector = App.Connector;
            (plugin as Ii2ApplicationScope)?.SetApplication(App);
            (plugin as Ii2LocaleScope)?.SetLocale(connector.Locale);
            // the host keeps its settings under its registry key, so the key is there for the plug-in's options
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey(connector.RegistryKey).Dispose();
            (plugin as Ii2Options)?.InitialiseOptions(connector.RegistryKey);
            (plugin as Ii2Options)?.OnOptionsChanged();
            (plugin as Ii2ConnectorScope)?.SetConnector(connector);
            (plugin as Ii2ChartScope)?.SetChart(App.CurrentChart);
            connector.AddComponent(plugin);
            return plugin;
        }

        static IEnumerable<Type> Types(Assembly assembly)
        {
            try { return assembly.GetTypes(); }
            catch (ReflectionTypeLoadException e) { return e.Types.Where(t => t != null); }
        }

        /// <summary>Imports an XML chart into the current chart through the XML importer plug-in.</summary>
        public static void Import(string xml, string pluginFolder)
        {
            const string importer = "i2.Notebook.Xml.Importer";
            if (!AppDomain.CurrentDomain.GetAssemblies().Any(a => a.GetName().Name == importer))
                Assembly.LoadFrom(new[] { pluginFolder, AppDomain.CurrentDomain.BaseDirectory }
                    .Select(folder => Path.Combine(folder, importer + ".dll")).FirstOrDefault(File.Exists)
                    ?? throw new FileNotFoundException("The XML importer is not beside the plug-in or this program.", importer + ".dll"));
            ((LNXmlImporter)Create("XmlImprt.CXmlImporter.7")).Import(Path.GetFullPath(xml));
        }

        /// <summary>Each item of the current chart: number, kind, label, identity, date/time, position, link ends.</summary>
        public static void PrintItems(TextWriter output)
        {
            foreach (LNChartItem item in App.CurrentChart.get_ChartItems(ChartItemSelectionMask.ChartItemsAll, 0))
            {
                string when = item.DateSet ? item.DateTime.ToString(item.TimeSet ? "yyyy-MM-dd HH:mm:ss" : "yyyy-MM-dd") : "-";
                string where = item is LNEnd end ? "X=" + end.X + " Y=" + end.Y : "X=" + item.XPosition;
                string ends = item is LNLink link ? " ends=" + link.End1.Id + "-" + link.End2.Id : "";
                output.WriteLine("{0} {1} \"{2}\" identity={3} date={4} {5}{6}", item.Id, item.GetType().Name, item.Label,
                    (item as LNEntity)?.Identity ?? "-", when, where, ends);
            }
        }

        /// <summary>The plug-in's property pages (its GetPages CLSIDs, found among the loaded classes), each editing the
        /// plug-in, in a window with OK, Cancel and Apply; a line saying so for a plug-in without pages.</summary>
        public static void ShowPages(object plugin)
        {
            if (!(plugin is Ii2SpecifyPropertyPages specify))
            {
                Console.WriteLine("The plug-in has no property pages.");
                return;
            }
            var guids = new ChartEngine.GuidCollection();
            specify.GetPages(guids);
            var pages = Enumerable.Range(0, guids.Count)
                .Select(i => (Ii2PropertyPage)Activator.CreateInstance(ChartEngine.Connector.FindClass(new Guid(guids[i])))).ToList();
            using (var form = new Form { Text = (plugin as Ii2Component)?.Name, ClientSize = new Size(560, 480), StartPosition = FormStartPosition.CenterScreen })
            {
                var tabs = new TabControl { Dock = DockStyle.Fill };
                foreach (var page in pages)
                {
                    page.Control = plugin;
                    var tab = new TabPage(page.Title);
                    tab.Controls.Add(new Panel { Dock = DockStyle.Fill, AutoScroll = true, Controls = { (Control)page } });
                    tabs.TabPages.Add(tab);
                }
                var ok = new Button { Text = "OK", DialogResult = DialogResult.OK };
                var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
                var apply = new Button { Text = "Apply" };
                ok.Click += (s, e) => Apply(pages);
                apply.Click += (s, e) => Apply(pages);
                var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 36, FlowDirection = FlowDirection.RightToLeft };
                buttons.Controls.AddRange(new Control[] { apply, cancel, ok });
                form.Controls.Add(tabs);
                form.Controls.Add(buttons);
                form.AcceptButton = ok;
                form.CancelButton = cancel;
                form.ShowDialog();
            }
        }

        static void Apply(IEnumerable<Ii2PropertyPage> pages)
        {
            foreach (var page in pages.Where(p => p.IsPageDirty)) page.Apply();
        }

        static string SettingsFile(string progId) =>
            Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "HostExample", progId + ".settings");

        public static void RestoreSettings(object plugin, string progId)
        {
            if (!(plugin is Ii2PersistProperties persist) || !File.Exists(SettingsFile(progId))) return;
            using (var file = File.OpenRead(SettingsFile(progId))) persist.ReadPropertiesFromStream(new ComStream(file));
        }

        public static void SaveSettings(object plugin, string progId)
        {
            if (!(plugin is Ii2PersistProperties persist)) return;
            Directory.CreateDirectory(Path.GetDirectoryName(SettingsFile(progId)));
            using (var file = File.Create(SettingsFile(progId))) persist.WritePropertiesToStream(new ComStream(file));
        }
    }

    /// <summary>The COM stream over a file in which the host keeps a plug-in's settings.</summary>
    public class ComStream : IStream
    {
        readonly Stream stream;

        public ComStream(Stream stream) => this.stream = stream;

        public void Read(byte[] pv, int cb, IntPtr pcbRead)
        {
            int read = stream.Read(pv, 0, cb);
            if (pcbRead != IntPtr.Zero) Marshal.WriteInt32(pcbRead, read);
        }

        public void Write(byte[] pv, int cb, IntPtr pcbWritten)
        {
            stream.Write(pv, 0, cb);
            if (pcbWritten != IntPtr.Zero) Marshal.WriteInt32(pcbWritten, cb);
        }

        public void Seek(long dlibMove, int dwOrigin, IntPtr plibNewPosition)
        {
            long position = stream.Seek(dlibMove, (SeekOrigin)dwOrigin);
            if (plibNewPosition != IntPtr.Zero) Marshal.WriteInt64(plibNewPosition, position);
        }

        public void Stat(out System.Runtime.InteropServices.ComTypes.STATSTG pstatstg, int grfStatFlag) => pstatstg = new System.Runtime.InteropServices.ComTypes.STATSTG { cbSize = stream.Length, type = 2 };
        public void SetSize(long libNewSize) => stream.SetLength(libNewSize);
        public void Commit(int grfCommitFlags) => stream.Flush();
        public void Clone(out IStream ppstm) => throw new NotImplementedException();
        public void CopyTo(IStream pstm, long cb, IntPtr pcbRead, IntPtr pcbWritten) => throw new NotImplementedException();
        public void LockRegion(long libOffset, long cb, int dwLockType) => throw new NotImplementedException();
        public void UnlockRegion(long libOffset, long cb, int dwLockType) => throw new NotImplementedException();
        public void Revert() => throw new NotImplementedException();
    }
}

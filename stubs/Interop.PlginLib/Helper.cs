// Stands in for the host's plug-in helper library (COM type library PlgInLib, class
// "PlgInLib.Ci2VBHelper7"): the object every plug-in creates to reach its translator, the shared
// options, the host application (caption, window, help, hourglass) and the attributes of the
// current chart. The host is reached through the Interop.cyriRo.LNApplication it hands over in
// Ci2VBHelper7Class.HostApplication before it creates its plug-ins.
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using Interop.cyriRo;
using Microsoft.Win32;

namespace Interop.PlginLib
{
    public interface _Ci2VBHelper7
    {
        Ci2VBHTranslator7 Translator { get; }
        Ci2VBHOptions7 Options { get; }
        Ci2VBHApplication7 Application { get; }
        Ci2VBHAttributeCol7 Attributes { get; }
        Ci2VBHAnalysisAttributeCol7 AnalysisAttributes { get; }
        void InitLibrary(int Locale);
        void Refresh();
    }

    public interface Ci2VBHelper7 : _Ci2VBHelper7 { }

    public interface _Ci2VBHOptions7
    {
        string BaseFolder { get; }
        int ErrorColour { get; }
    }

    public interface Ci2VBHOptions7 : _Ci2VBHOptions7 { }

    public interface Ci2VBHApplication7
    {
        int HWnd { get; }
        string Caption { get; }
        void Help(int HelpContextID);
        void HelpFromFile(string HelpFile, int HelpContextID, string HelpString);
        Ci2VBHourGlass7 StartHourGlass(string Message = "");
        Ci2VBHourGlass7 StartHourGlassWithProgress(string Message, int Min, int Max);
    }

    [ComVisible(true), ProgId("PlgInLib.Ci2VBHelper7"), ClassInterface(ClassInterfaceType.None)]
    public class Ci2VBHelper7Class : Ci2VBHelper7
    {
        private readonly Ci2VBHTranslator7Class translator = new Ci2VBHTranslator7Class();
        private Ci2VBHAttributeCol7Class attributes;
        private Ci2VBHAnalysisAttributeCol7Class analysisAttributes;

        /// <summary>The running host application, set by the host before it creates plug-ins;
        /// every helper reaches the host through it.</summary>
        public static LNApplication HostApplication { get; set; }

        public virtual Ci2VBHTranslator7 Translator { get { return translator; } }
        public virtual Ci2VBHOptions7 Options { get { return new Ci2VBHOptions7Class(); } }
        public virtual Ci2VBHApplication7 Application { get { return new Ci2VBHApplication7Class(); } }

        public virtual Ci2VBHAttributeCol7 Attributes
        {
            get { return attributes ?? (attributes = new Ci2VBHAttributeCol7Class(CurrentChart, translator)); }
        }

        public virtual Ci2VBHAnalysisAttributeCol7 AnalysisAttributes
        {
            get { return analysisAttributes ?? (analysisAttributes = new Ci2VBHAnalysisAttributeCol7Class(CurrentChart, translator)); }
        }

        // The translator and the measures follow this locale; until it is called, the current culture.
        public virtual void InitLibrary(int Locale) { translator.SetLocale(Locale); }

        // Reads the attributes of the host's current chart again.
        public virtual void Refresh()
        {
            attributes = new Ci2VBHAttributeCol7Class(CurrentChart, translator);
            analysisAttributes = new Ci2VBHAnalysisAttributeCol7Class(CurrentChart, translator);
        }

        private static LNChart CurrentChart
        {
            get { return HostApplication == null ? null : HostApplication.CurrentChart; }
        }
    }

    public sealed class Ci2VBHOptions7Class : Ci2VBHOptions7
    {
        internal Ci2VBHOptions7Class() { }

        // The shared folder the installer records ("Base Folder" under HKLM Software\i2\i2 Shared),
        // else the program's folder; always ending with a separator.
        public string BaseFolder
        {
            get
            {
                string folder = null;
                using (RegistryKey key = Registry.LocalMachine.OpenSubKey(@"Software\i2\i2 Shared"))
                    if (key != null) folder = key.GetValue("Base Folder") as string;
                if (string.IsNullOrEmpty(folder)) folder = AppDomain.CurrentDomain.BaseDirectory;
                return folder.EndsWith("\\") || folder.EndsWith("/") ? folder : folder + "\\";
            }
        }

        // The host's error colour (an OLE colour); red while no host is there.
        public int ErrorColour
        {
            get
            {
                LNApplication app = Ci2VBHelper7Class.HostApplication;
                return app != null ? app.Options.ErrorColour : ColorTranslator.ToOle(Color.Red);
            }
        }
    }

    public sealed class Ci2VBHApplication7Class : Ci2VBHApplication7
    {
        internal Ci2VBHApplication7Class() { }

        private static LNApplication Host { get { return Ci2VBHelper7Class.HostApplication; } }

        // The host's main window (0, the desktop, without a host).
        public int HWnd { get { return Host == null ? 0 : Host.HWnd; } }

        public string Caption { get { return Host == null ? "" : Convert.ToString(Host.Caption); } }

        // The host's own help at this topic.
        public void Help(int HelpContextID)
        {
            if (Host != null) Host.Help(Type.Missing, HelpContextID, Type.Missing);
        }

        public void HelpFromFile(string HelpFile, int HelpContextID, string HelpString)
        {
            if (Host != null) Host.Help(HelpFile, HelpContextID, HelpString);
        }

        public Ci2VBHourGlass7 StartHourGlass(string Message = "")
        {
            return new Ci2VBHourGlass7Class(Message, false, 0, 0);
        }

        public Ci2VBHourGlass7 StartHourGlassWithProgress(string Message, int Min, int Max)
        {
            return new Ci2VBHourGlass7Class(Message, true, Min, Max);
        }
    }
}

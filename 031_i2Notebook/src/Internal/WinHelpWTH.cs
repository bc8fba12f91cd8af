using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace i2.Notebook.Internal
{
    /// <summary>
    /// "What's this?" help: when help is asked for on a control given a context id (F1, or the
    /// caption's help button), the topic of that id in HelpFile opens as a WinHelp pop-up.
    /// </summary>
    public class WinHelpWTH : Component
    {
        private const int HELP_CONTEXTPOPUP = 8;
        private readonly Dictionary<Control, int> m_contextIds = new Dictionary<Control, int>();

        public WinHelpWTH(IContainer container)
        {
            container.Add(this);
        }

        /// <summary>
        /// The WinHelp file holding the pop-up topics.
        /// </summary>
        public string HelpFile { get; set; }

        public void SetContextID(Control control, int contextId)
        {
            if (!m_contextIds.ContainsKey(control))
                control.HelpRequested += OnHelpRequested;
            m_contextIds[control] = contextId;
        }

        private void OnHelpRequested(object sender, HelpEventArgs e)
        {
            Control control = (Control)sender;
            e.Handled = WinHelp(new HandleRef(control, control.Handle), HelpFile, HELP_CONTEXTPOPUP, new IntPtr(m_contextIds[control]));
        }

        [DllImport("user32.dll", EntryPoint = "WinHelpW", CharSet = CharSet.Unicode)]
        private static extern bool WinHelp(HandleRef hWndMain, string lpszHelp, int uCommand, IntPtr dwData);
    }
}

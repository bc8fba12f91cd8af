/*
 * A folder-picker component that shows the shell's SHBrowseForFolder dialog on Windows and the
 * Windows Forms FolderBrowserDialog on Unix. Its properties keep their values in the private
 * fields at the end of the class, and OnlyFilesystem and UseNewDialogStyle are stored as bits of
 * publicOptions through SetOptionField. ShowDialog resolves the start folder to a shell item list
 * and fills a BROWSEINFO with the settings. BrowserForFolderDialog_CallbackProc preselects
 * SelectedPath and enables OK only for file system folders. On OK the chosen path is written back
 * to SelectedPath, and item lists from the shell are freed with the shell allocator.
 */
using System;
using System.Text;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using System.Threading;

namespace i2.Notebook.Internal.Shell
{
    public sealed class BrowseForFolderDialog : Component
    {
        public BrowseForFolderDialog() { }

        [DefaultValue(typeof(Environment.SpecialFolder), "0")]
        [Category("Navigation")]
        [Description("Location of the root folder from which to start browsing. Only the specified folder and any folders beneath it in the namespace hierarchy appear in the dialog box.")]
        public Environment.SpecialFolder StartLocation
        {
            get
            {
                return startLocation;
            }
            set
            {
                // Setting the start location demands UI permission for all windows, so a caller
                // without it gets a security exception and the value is left unchanged.
                new UIPermission(UIPermissionWindow.AllWindows).Demand();
                startLocation = value;
            }
        }

        [DefaultValue(false)]
        [Category("Behavior")]
        [Description("Allow the blank paths to be entered.")]
        public bool AllowBlankSelectedPath
        {
            get
            {
                return allowBlankSelectedPath;
            }
            set
            {
                allowBlankSelectedPath = value;
            }
        }

        [Category("Navigation")]
        [Description("Full path to the folder slected by the user.")]
        public string SelectedPath 
        {
            get
            {
                return selectedPath;
            }
            set
            {
                selectedPath = value;
            }
        }

        /// <summary>
        /// Only return file system directories. If the user selects folders that are not part of the file system, the OK button is unavailable.
        /// </summary>
        [DefaultValue(true)]
        [Category("Navigation")]
        [Description("Only return file system directories. If the user selects folders that are not part of the file system, the OK button is unavailable.")]
        public bool OnlyFilesystem
        {
            get
            {
                // Reads the same bit that ShowDialog passes to the shell; with the default options
                // 0x41 this returns true, since 0x41 & 0x01 is 1.
                return ((publicOptions & (int)NativeMethods.Shell32.BffStyles.RestrictToFilesystem) != 0);
            }
            set
            {
                SetOptionField((int)NativeMethods.Shell32.BffStyles.RestrictToFilesystem, value);
            }
        }

        /// <summary>
        /// A string that is displayed above the tree view control in the dialog box. This can be used to specify instructions to the user.
        /// </summary>
        [Category("Appearance")]
        [Description("A string that is displayed above the tree view control in the dialog box. This can be used to specify instructions to the user.")]
        public string Description
        {
            get
            {
                return descriptionText;
            }
            set
            {
                descriptionText = value;
            }
        }

        /// <summary>
        /// Use the new dialog style.
        /// </summary>
        [Category("Appearance")]
        [Description("Use the new dialog style.")]
        [DefaultValue(true)]
        public bool UseNewDialogStyle
        {
            get
            {
                return ((publicOptions & (int)NativeMethods.Shell32.BffStyles.NewDialogStyle) != 0);
            }
            set
            {
                SetOptionField((int)NativeMethods.Shell32.BffStyles.NewDialogStyle, value);
            }
        }

        /// <summary>
        /// Sets or clears the bits of mask in publicOptions. For example, turning off mask 0x40 on
        /// the default 0x41 gives 0x01, while turning on a bit that is already set changes nothing.
        /// </summary>
        private void SetOptionField(int mask, bool turnOn) {
            if (turnOn) {
                publicOptions = publicOptions | mask;
            }
            else {
                publicOptions = publicOptions & ~mask;
            }
        }

        /// <summary>
        /// Declarations for the native shell and window calls used by ShowDialog and the callback,
        /// plus the message numbers passed between the dialog and the callback.
        /// </summary>
        private class NativeMethods
        {
            [DllImport("User32.DLL")]
            public static extern IntPtr GetActiveWindow();

            /// <summary>
            /// The shell's COM allocator interface; only Free is called, to release the item lists
            /// that come from the shell.
            /// </summary>
            [InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("00000002-0000-0000-C000-000000000046")]
            public interface IMalloc
            {
                [PreserveSig]
                IntPtr Alloc([In] Int32 cb);

                [PreserveSig]
                IntPtr Realloc([In] IntPtr pv, [In] Int32 cb);

                [PreserveSig]
                void Free([In] IntPtr pv);

                [PreserveSig]
                Int32 GetSize([In] IntPtr pv);

                [PreserveSig]
                Int32 DidAlloc(IntPtr pv);

                [PreserveSig]
                void HeapMinimize();
            }

            public class Shell32
            {
                /// <summary>
                /// The signature the shell calls back with; BROWSEINFO.lpfn holds an instance of it
                /// during SHBrowseForFolder.
                /// </summary>
                public delegate Int32 BFFCALLBACK(IntPtr hwnd, Int32 uMsg, IntPtr lParam, IntPtr lpData);

                [DllImport("Shell32.DLL")]
                public static extern Int32 SHGetMalloc(out IMalloc ppMalloc);

                [DllImport("Shell32.DLL")]
                public static extern Int32 SHGetSpecialFolderLocation(IntPtr hwndOwner, Int32 nFolder, out IntPtr ppidl);

                [DllImport("Shell32.DLL")]
                public static extern Boolean SHGetPathFromIDList(IntPtr pidl, StringBuilder Path);

                [DllImport("Shell32.DLL", CharSet = CharSet.Auto)]
                public static extern IntPtr SHBrowseForFolder(ref BROWSEINFO bi);

                [Flags]
                public enum BffStyles
                {
                    RestrictToFilesystem = 0x0001,
                    RestrictToDomain     = 0x0002,
                    RestrictToSubfolders = 0x0008,
                    ShowTextBox          = 0x0010,
                    ValidateSelection    = 0x0020,
                    NewDialogStyle       = 0x0040,
                    BrowseForComputer    = 0x1000,
                    BrowseForPrinter     = 0x2000,
                    BrowseForEverything  = 0x4000,
                }

                /// <summary>
                /// Sequential layout in the field order of the native structure; pszDisplayName
                /// must point at a buffer of at least MAX_PATH characters.
                /// </summary>
                [StructLayout(LayoutKind.Sequential, Pack = 8)]
                public struct BROWSEINFO
                {
                    public IntPtr hwndOwner;
                    public IntPtr pidlRoot;
                    public IntPtr pszDisplayName;
                    [MarshalAs(UnmanagedType.LPTStr)]
                    public String lpszTitle;
                    public Int32 ulFlags;
                    [MarshalAs(UnmanagedType.FunctionPtr)]
                    public BFFCALLBACK lpfn;
                    public IntPtr lParam;
                    public Int32 iImage;
                }
            }

            public class User32
            {
                [DllImport("user32.dll", CharSet = CharSet.Auto)]
                public static extern IntPtr SendMessage(HandleRef hWnd, int msg, int wParam, int lParam);

                [DllImport("user32.dll", CharSet = CharSet.Auto)]
                public static extern IntPtr SendMessage(HandleRef hWnd, int msg, int wParam, String lParam);
            }

            public const Int32 BFFM_INITIALIZED = 1;
            public const Int32 BFFM_SELCHANGED = 2;
            public const Int32 BFFM_VALIDATEFAILED = 4;

            public const Int32 BFFM_SETSELECTION = 0x00000467;
            public const Int32 BFFM_ENABLEOK = 0x00000465;
        }

        /// <summary>
        /// Returns the shell allocator that ShowDialog's finally block uses to free item lists.
        /// </summary>
        private static NativeMethods.IMalloc GetSHMalloc()
        {
            NativeMethods.IMalloc malloc;
            NativeMethods.Shell32.SHGetMalloc(out malloc);
            return malloc;
        }

        public DialogResult ShowDialog()
        {
            return ShowDialog(null);
        }

        /// <summary>
        /// Returns OK only when a folder was chosen and resolved to a path. Every other outcome
        /// returns Cancel and leaves SelectedPath unchanged.
        /// </summary>
        public DialogResult ShowDialog(IWin32Window owner)
        {
            // Without the Windows shell, the Windows Forms folder browser asks for the folder.
            if (Environment.OSVersion.Platform == PlatformID.Unix)
                return ShowFolderBrowserDialog(owner);
            IntPtr pidlRoot = IntPtr.Zero;
            IntPtr hwndOwner;
            if (owner != null) {
                hwndOwner = owner.Handle;
            }
            else {
                // Without an owner, the active window of the calling thread becomes the parent,
                // and that handle may be zero.
                hwndOwner = NativeMethods.GetActiveWindow();
            }
            // The SpecialFolder value is passed as the shell folder number; the default 0 is
            // SpecialFolder.Desktop. If no item list comes back, the dialog is not shown and the
            // result is Cancel.
            NativeMethods.Shell32.SHGetSpecialFolderLocation(hwndOwner, (int)startLocation, out pidlRoot);
            if (pidlRoot == IntPtr.Zero) {
                return DialogResult.Cancel;
            }
            // The caller's bits are combined with ShowTextBox and ValidateSelection on every call;
            // with the defaults this gives 0x41 | 0x30 = 0x71.
            Int32 options = publicOptions | privateOptions;

            // The new dialog style is dropped when the thread's OLE apartment is MTA, so 0x71
            // becomes 0x31; the other bits are kept.
            if ((options & (int)NativeMethods.Shell32.BffStyles.NewDialogStyle) != 0 && Application.OleRequired() == ApartmentState.MTA) {
                options &= ~(int)NativeMethods.Shell32.BffStyles.NewDialogStyle;
            }

            IntPtr pidlRet = IntPtr.Zero;

            try {
                NativeMethods.Shell32.BROWSEINFO bi = new NativeMethods.Shell32.BROWSEINFO();
                // Buffer for the display name the shell writes back, sized MAX_PATH times the
                // system character size, for example 260 × 2 = 520 bytes where that size is 2. It
                // is freed right after the call.
                IntPtr pszDisplayName = Marshal.AllocHGlobal(MAX_PATH * Marshal.SystemDefaultCharSize);

                bi.pidlRoot = pidlRoot;
                bi.hwndOwner = hwndOwner;
                bi.pszDisplayName = pszDisplayName;
                bi.lpszTitle = descriptionText;
                bi.ulFlags = options;
                bi.lpfn = new NativeMethods.Shell32.BFFCALLBACK(BrowserForFolderDialog_CallbackProc);

                // Blocks until the user closes the dialog; a zero result is treated as Cancel.
                pidlRet = NativeMethods.Shell32.SHBrowseForFolder(ref bi);

                Marshal.FreeHGlobal(pszDisplayName);
                if (pidlRet == IntPtr.Zero) {
                    return DialogResult.Cancel;
                }
                StringBuilder b = new StringBuilder(MAX_PATH);
                // A chosen item with no file system path, such as a virtual folder, makes this
                // call fail, and the method returns Cancel.
                if (!NativeMethods.Shell32.SHGetPathFromIDList(pidlRet, b))
                    return DialogResult.Cancel;

                selectedPath = b.ToString();
            }
            finally {
                // Runs on every exit from the try, including the early Cancel returns, so the root
                // item list and any returned item list go back to the shell allocator.
                NativeMethods.IMalloc malloc = BrowseForFolderDialog.GetSHMalloc();
                malloc.Free(pidlRoot);
                if (pidlRet != IntPtr.Zero) {
                    malloc.Free(pidlRet);
                }
            }
            return DialogResult.OK;
        }

        /// <summary>
        /// The same choice made with the Windows Forms folder browser: the root folder, the
        /// description and the preselected path are handed on, and only a folder of the file system
        /// can be chosen. An owner that is no window of this process is left out.
        /// </summary>
        private DialogResult ShowFolderBrowserDialog(IWin32Window owner)
        {
            using (FolderBrowserDialog dialog = new FolderBrowserDialog())
            {
                dialog.RootFolder = startLocation;
                dialog.Description = descriptionText;
                dialog.SelectedPath = selectedPath;
                // The new-folder button follows UseNewDialogStyle, which is true by default.
                dialog.ShowNewFolderButton = UseNewDialogStyle;
                if (dialog.ShowDialog(owner == null ? null : Control.FromHandle(owner.Handle)) != DialogResult.OK)
                    return DialogResult.Cancel;
                // SelectedPath changes only on OK; cancelling keeps the previous value.
                selectedPath = dialog.SelectedPath;
                return DialogResult.OK;
            }
        }

        /// <summary>
        /// Handles three shell notifications and returns 0 for all others. On initialization, a
        /// non-empty SelectedPath is sent with wParam 1, so the lParam is read as a path string
        /// rather than an item list. On each selection change, OK is enabled only if the new item
        /// resolves to a file system path. For a failed validation of a typed name it returns 1,
        /// which keeps the dialog open.
        /// </summary>
        private int BrowserForFolderDialog_CallbackProc(IntPtr hwnd, int msg, IntPtr lParam, IntPtr lpData)
        {
            switch (msg) {
                case NativeMethods.BFFM_INITIALIZED:
                    if (!String.IsNullOrEmpty(selectedPath))
                        NativeMethods.User32.SendMessage(new HandleRef(null, hwnd), NativeMethods.BFFM_SETSELECTION, 1, selectedPath);
                    break;
                case NativeMethods.BFFM_SELCHANGED:
                    IntPtr pidl = lParam;

                    if (pidl != IntPtr.Zero) {
                        StringBuilder b = new StringBuilder(MAX_PATH);
                        bool valid = NativeMethods.Shell32.SHGetPathFromIDList(pidl, b);
                        NativeMethods.User32.SendMessage(new HandleRef(null, hwnd), NativeMethods.BFFM_ENABLEOK, 0, valid ? 1 : 0);
                    }
                    break;
                case NativeMethods.BFFM_VALIDATEFAILED:
                    return 1;
                default:
                    break;
            }

            return 0;
        }

        /// <summary>
        /// Defaults to the new style restricted to file system folders (0x41); OnlyFilesystem and
        /// UseNewDialogStyle read and write these bits.
        /// </summary>
        private Int32 publicOptions = (int)(NativeMethods.Shell32.BffStyles.NewDialogStyle | NativeMethods.Shell32.BffStyles.RestrictToFilesystem);
        /// <summary>
        /// No property exposes these bits; ShowDialog adds them (0x30) to publicOptions on every
        /// call.
        /// </summary>
        private Int32 privateOptions = (int)(NativeMethods.Shell32.BffStyles.ShowTextBox | NativeMethods.Shell32.BffStyles.ValidateSelection);

        private string descriptionText = "Please select a folder below:";

        private static readonly Int32 MAX_PATH = 260;

        /// <summary>
        /// Empty by default, which makes the callback skip preselection.
        /// </summary>
        private string selectedPath = String.Empty;

        private Environment.SpecialFolder startLocation = 0;

        private bool allowBlankSelectedPath = false;
    }
}

// Stands in for the native chart viewer ActiveX control (CLSID 29C44E95-28D6-4C95-8DEF-A666763F5B70)
// that 015's Axi2ChartReader hosts through AxHost. AxHost cannot create a window on Mono, so this is
// a plain managed control with the same class name and the public surface the reader program (018)
// uses. It does not read or draw charts: Load accepts an existing chart file and remembers it, Save
// and SaveIn6Point0Format write it to the new path (unchanged), and CallCommand keeps the view and
// data state the commands change (scale steps, drag mode, reveal hidden, page boundaries, snapshots,
// selection), raising the state-change events with the bits of 034's ReaderDataCommandState and
// ReaderViewCommandState whenever a mask changes.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Printing;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Cmd = Interop.i2ChartReader.ReaderCommands;
using DataState = Interop.i2ChartReader.ReaderDataCommandState;
using ViewState = Interop.i2ChartReader.ReaderViewCommandState;

namespace AxInterop.i2ChartReader
{
    [DefaultEvent("DataCommandStateChangeAfter")]
    public class Axi2ChartReader : Control, ISupportInitialize
    {
        // Zoom steps in percent: zoom in/out move one step, the first and last set AtMin/AtMaxScale.
        private static readonly int[] Scales = { 10, 25, 50, 75, 100, 150, 200, 400, 800 };
        private static readonly string[] ChartExtensions = { ".anb", ".anx", ".lnb", ".tcv" };
        // Extent of a chart at 100%, which the fit commands fit into the window.
        private static readonly Size ChartSize = new Size(1123, 794);
        // The chart is taken as ten selection groups (the digit keys), one bit each in `selected`.
        private const int AllGroups = 0x3FF;
        private const int E_FAIL = unchecked((int)0x80004005);

        private string chartPath;
        private bool sixPointO, dragMode, revealHidden, revealGrayed, pageBoundaries;
        private int scale = 100, selected, found = -1, snapshot = -1, dataMask, viewMask;
        // Each snapshot keeps the scale of the view it was taken from.
        private readonly List<int> snapshots = new List<int>();
        private Point downAt, pan;
        private MouseButtons downButton;
        private PrintDocument document;
        private OnlineiLink onlineiLink;

        public Axi2ChartReader()
        {
            SetStyle(ControlStyles.Selectable | ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true);
            BackColor = SystemColors.Window;
            LocaleId = System.Globalization.CultureInfo.CurrentCulture.LCID;
            ToolbarVisible = true;
            dataMask = GetDataCommandState();
            viewMask = GetViewCommandState();
        }

        /// <summary>The host application: the viewer reports loading and saving through its
        /// Ii2AppHourglass and titles its About box with its Ii2AppCaption.</summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public object Application { get; set; }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string HelpFilePath { get; set; }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int LocaleId { get; set; }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool ToolbarVisible { get; set; }
        /// <summary>Persisted control state from the form's resources; kept as given.</summary>
        public AxHost.State OcxState { get; set; }
        /// <summary>The id of the command CallCommand last ran.</summary>
        [Browsable(false)]
        public int LastCommand { get; private set; }

        public event _DChartReaderEvents_DataCommandStateChangeAfterEventHandler DataCommandStateChangeAfter;
        public event _DChartReaderEvents_ViewCommandStateChangeAfterEventHandler ViewCommandStateChangeAfter;
        public event _DChartReaderEvents_MouseDragFinishDoEventHandler MouseDragFinishDo;
        // Like the wrapper's, these are raised only here, not through Control.KeyDown/KeyUp.
        public new event KeyEventHandler KeyDown;
        public new event KeyEventHandler KeyUp;

        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }

        public bool Load(string pathName)
        {
            if (!File.Exists(pathName) || Array.IndexOf(ChartExtensions, Path.GetExtension(pathName).ToLowerInvariant()) < 0)
                return false;
            int hourGlass = StartHourGlass("Loading " + Path.GetFileName(pathName));
            chartPath = pathName;
            sixPointO = revealHidden = revealGrayed = pageBoundaries = false;
            scale = 100;
            pan = Point.Empty;
            selected = 0;
            found = snapshot = -1;
            snapshots.Clear();
            EndHourGlass(hourGlass);
            StateChanged();
            return true;
        }

        public bool Save(string pathName) { return Write(pathName, false); }

        public bool SaveIn6Point0Format(string pathName) { return Write(pathName, true); }

        /// <summary>True once the chart has been saved in the 6.0 format.</summary>
        public bool Is6Point0Format() { return sixPointO; }

        public int GetDataCommandState()
        {
            DataState state = 0;
            if (selected != 0)
                state |= DataState.DataStateSelection | DataState.DataStateSelectionHasEntities | DataState.DataStateSelectionHasEnds | DataState.DataStateSelectionHasCards;
            if (found >= 0) state |= DataState.DataStateFindNext;
            if (snapshot < snapshots.Count - 1) state |= DataState.DataStateIsNextSnapshot;
            if (snapshot > 0) state |= DataState.DataStateIsPreviousSnapshot;
            if (revealHidden) state |= DataState.DataStateRevealHidden;
            if (revealGrayed) state |= DataState.DataStateRevealHiddenAsGrayed;
            if (pageBoundaries) state |= DataState.DataStatePageBoundariesShown;
            return (int)state;
        }

        public int GetViewCommandState()
        {
            ViewState state = 0;
            if (scale >= Scales[Scales.Length - 1]) state |= ViewState.ViewStateAtMaxScale;
            if (scale <= Scales[0]) state |= ViewState.ViewStateAtMinScale;
            if (dragMode) state |= ViewState.ViewStateDragChart;
            return (int)state;
        }

        public void CallCommand(int command)
        {
            LastCommand = command;
            switch ((Cmd)command)
            {
                case Cmd.i2ZoomIn: case Cmd.i2SmoothZoomIn: case Cmd.i2ZoomToArea: Zoom(1); break;
                case Cmd.i2ZoomOut: case Cmd.i2SmoothZoomOut: Zoom(-1); break;
                case Cmd.i2ActualSize: case Cmd.i2SmoothActualSize: scale = 100; break;
                case Cmd.i2FitChartInWindow: case Cmd.i2SmoothFitChartInWindow: Fit(ChartSize.Width, ChartSize.Height); break;
                case Cmd.i2SmoothFitHeightInWindow: Fit(0, ChartSize.Height); break;
                case Cmd.i2FitSelectionInWindow: case Cmd.i2SmoothFitSelectionInWindow:
                    int groups = 0;
                    for (int bits = selected; bits != 0; bits &= bits - 1) groups++;
                    if (groups > 0) Fit(ChartSize.Width * groups / 10, ChartSize.Height);
                    break;
                case Cmd.i2SetDragMode: dragMode = true; break;
                case Cmd.i2SetEditMode: dragMode = false; break;
                case Cmd.i2RevealHiddenChartItems: revealHidden = !revealHidden; revealGrayed = false; break;
                case Cmd.i2RevealHiddenChartItemsAsGrayed: revealGrayed = !revealGrayed; revealHidden = false; break;
                case Cmd.i2PageBoundaries: pageBoundaries = !pageBoundaries; break;
                default: if (chartPath != null) ChartCommand((Cmd)command); break;
            }
            StateChanged();
        }

        // Commands that work on the loaded chart.
        private void ChartCommand(Cmd command)
        {
            switch (command)
            {
                case Cmd.i2EditSelectAll: selected = AllGroups; break;
                case Cmd.i2InvertSelection: selected ^= AllGroups; break;
                // Find selects the first group; find next moves on to the following one.
                case Cmd.i2EditFind: found = -1; goto case Cmd.i2EditFindNext;
                case Cmd.i2EditFindNext: found = (found + 1) % 10; selected = 1 << found; break;
                case Cmd.i2Snapshots: snapshots.Add(scale); snapshot = snapshots.Count - 1; break;
                case Cmd.i2NextSnapshot: if (snapshot < snapshots.Count - 1) scale = snapshots[++snapshot]; break;
                case Cmd.i2PreviousSnapshot: if (snapshot > 0) scale = snapshots[--snapshot]; break;
                case Cmd.i2EditCopy: case Cmd.i2EditCopySelectionOnly: Clipboard.SetText(Describe(selected != 0 ? "Selection" : "Chart")); break;
                case Cmd.i2CopyCards: if (selected != 0) Clipboard.SetText(Describe("Cards")); break;
                case Cmd.i2FilePrint: case Cmd.i2FilePrintDirect: case Cmd.i2FilePrintSetup: case Cmd.i2FilePageSetup: Print(command); break;
            }
        }

        /// <summary>Selects group `selection` alone (selOnly), toggles it (toggle) or adds it.</summary>
        public void SelectionGroup(int selection, bool toggle, bool selOnly)
        {
            if (chartPath == null || selection < 0 || selection > 9) return;
            int group = 1 << selection;
            selected = selOnly ? group : toggle ? selected ^ group : selected | group;
            StateChanged();
        }

        public object GetOnlineiLink()
        {
            if (onlineiLink == null) onlineiLink = new OnlineiLink();
            return onlineiLink;
        }

        public void AboutBox()
        {
            Interop.i2ChartReader.Ii2AppCaption host = Application as Interop.i2ChartReader.Ii2AppCaption;
            MessageBox.Show(this, "Chart viewer control\nVersion " + GetType().Assembly.GetName().Version, "About " + (host != null ? host.Caption : "Chart Viewer"));
        }

        private bool Write(string pathName, bool in6Point0)
        {
            if (chartPath == null) return false;
            int hourGlass = StartHourGlass("Saving " + Path.GetFileName(pathName));
            try
            {
                if (Path.GetFullPath(pathName) != Path.GetFullPath(chartPath))
                    File.Copy(chartPath, pathName, true);
            }
            finally
            {
                EndHourGlass(hourGlass);
            }
            chartPath = pathName;
            sixPointO = in6Point0;
            return true;
        }

        private int StartHourGlass(string message)
        {
            Interop.i2ChartReader.Ii2AppHourglass host = Application as Interop.i2ChartReader.Ii2AppHourglass;
            return host != null ? host.StartHourGlass(message, 0, 100) : 0;
        }

        private void EndHourGlass(int hourGlass)
        {
            Interop.i2ChartReader.Ii2AppHourglass host = Application as Interop.i2ChartReader.Ii2AppHourglass;
            if (host != null) host.EndHourGlass(hourGlass);
        }

        private void Zoom(int steps)
        {
            int step = Math.Max(0, Math.Min(Scales.Length - 1, Array.IndexOf(Scales, scale) + steps));
            scale = Scales[step];
        }

        // The largest step at which the extent fits the window (width 0: the height alone).
        private void Fit(int width, int height)
        {
            scale = Scales[0];
            foreach (int step in Scales)
                if (width * step / 100 <= ClientSize.Width && height * step / 100 <= ClientSize.Height) scale = step;
            pan = Point.Empty;
        }

        private string Describe(string what)
        {
            List<string> groups = new List<string>();
            for (int group = 0; group < 10; group++)
                if ((selected & (1 << group)) != 0) groups.Add(group.ToString());
            return what + " of " + Path.GetFileName(chartPath) + (groups.Count > 0 ? " (groups " + string.Join(", ", groups.ToArray()) + ")" : "");
        }

        // Printing needs a printer; without one the command fails as the control's would, with a COM error.
        private void Print(Cmd command)
        {
            if (PrinterSettings.InstalledPrinters.Count == 0)
                throw new COMException("No printer is installed.", E_FAIL);
            if (document == null)
            {
                document = new PrintDocument();
                document.PrintPage += (sender, e) => PaintChart(e.Graphics, e.MarginBounds.Location, 1f);
            }
            document.DocumentName = Path.GetFileName(chartPath);
            if (command == Cmd.i2FilePageSetup)
                using (PageSetupDialog dialog = new PageSetupDialog { Document = document }) dialog.ShowDialog(this);
            else if (command == Cmd.i2FilePrintSetup)
                using (PrintDialog dialog = new PrintDialog { Document = document }) dialog.ShowDialog(this);
            else
                document.Print();
        }

        // Raises the state-change events for the masks that changed since the last call.
        private void StateChanged()
        {
            int oldData = dataMask, oldView = viewMask;
            dataMask = GetDataCommandState();
            viewMask = GetViewCommandState();
            if (dataMask != oldData && DataCommandStateChangeAfter != null)
                DataCommandStateChangeAfter(this, new _DChartReaderEvents_DataCommandStateChangeAfterEvent(dataMask, oldData));
            if (viewMask != oldView && ViewCommandStateChangeAfter != null)
                ViewCommandStateChangeAfter(this, new _DChartReaderEvents_ViewCommandStateChangeAfterEvent(viewMask, oldView));
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (chartPath != null) PaintChart(e.Graphics, new Point(8 + pan.X, 8 + pan.Y), scale / 100f);
        }

        // The chart's outline (dashed when page boundaries are shown) with its name and scale.
        private void PaintChart(Graphics graphics, Point at, float zoom)
        {
            using (Pen pen = new Pen(SystemColors.ControlDark) { DashStyle = pageBoundaries ? DashStyle.Dash : DashStyle.Solid })
                graphics.DrawRectangle(pen, at.X, at.Y, ChartSize.Width * zoom, ChartSize.Height * zoom);
            graphics.DrawString(Path.GetFileName(chartPath) + "  " + Math.Round(zoom * 100) + "%", Font, SystemBrushes.WindowText, at.X + 4, at.Y + 4);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Focus();
            downAt = e.Location;
            downButton = e.Button;
        }

        // A drag that ends on the chart raises MouseDragFinishDo; with default handling left on,
        // a drag in drag mode moves the chart.
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            MouseButtons button = downButton;
            downButton = MouseButtons.None;
            Size dragSize = SystemInformation.DragSize;
            if (chartPath == null || button == MouseButtons.None || Math.Abs(e.X - downAt.X) <= dragSize.Width && Math.Abs(e.Y - downAt.Y) <= dragSize.Height)
                return;
            short shift = (short)(((ModifierKeys & Keys.Shift) != 0 ? 1 : 0) | ((ModifierKeys & Keys.Control) != 0 ? 2 : 0) | ((ModifierKeys & Keys.Alt) != 0 ? 4 : 0));
            _DChartReaderEvents_MouseDragFinishDoEvent args = new _DChartReaderEvents_MouseDragFinishDoEvent(
                (short)(button == MouseButtons.Right ? 2 : button == MouseButtons.Middle ? 4 : 1), shift,
                (e.X - 8 - pan.X) * 100 / scale, (e.Y - 8 - pan.Y) * 100 / scale, null, null, true);
            if (MouseDragFinishDo != null) MouseDragFinishDo(this, args);
            if (args.enableDefault && dragMode)
            {
                pan.Offset(e.X - downAt.X, e.Y - downAt.Y);
                Invalidate();
            }
        }

        // Every key reaches the viewer, as the control asks for all keys.
        protected override bool IsInputKey(Keys keyData) { return true; }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (KeyDown != null) KeyDown(this, e);
        }

        protected override void OnKeyUp(KeyEventArgs e)
        {
            if (KeyUp != null) KeyUp(this, e);
        }
    }

    public class _DChartReaderEvents_MouseDragFinishDoEvent
    {
        public short button;
        public short shift;
        public int chartX;
        public int chartY;
        public object chartItem;
        public object view;
        public bool enableDefault;
        public _DChartReaderEvents_MouseDragFinishDoEvent(short button, short shift, int chartX, int chartY, object chartItem, object view, bool enableDefault)
        {
            this.button = button;
            this.shift = shift;
            this.chartX = chartX;
            this.chartY = chartY;
            this.chartItem = chartItem;
            this.view = view;
            this.enableDefault = enableDefault;
        }
    }

    public class _DChartReaderEvents_ViewCommandStateChangeAfterEvent
    {
        public int newCmdMask;
        public int oldCmdMask;
        public _DChartReaderEvents_ViewCommandStateChangeAfterEvent(int newCmdMask, int oldCmdMask)
        {
            this.newCmdMask = newCmdMask;
            this.oldCmdMask = oldCmdMask;
        }
    }

    public class _DChartReaderEvents_DataCommandStateChangeAfterEvent
    {
        public int newCmdMask;
        public int oldCmdMask;
        public _DChartReaderEvents_DataCommandStateChangeAfterEvent(int newCmdMask, int oldCmdMask)
        {
            this.newCmdMask = newCmdMask;
            this.oldCmdMask = oldCmdMask;
        }
    }

    public delegate void _DChartReaderEvents_MouseDragFinishDoEventHandler(object sender, _DChartReaderEvents_MouseDragFinishDoEvent e);
    public delegate void _DChartReaderEvents_ViewCommandStateChangeAfterEventHandler(object sender, _DChartReaderEvents_ViewCommandStateChangeAfterEvent e);
    public delegate void _DChartReaderEvents_DataCommandStateChangeAfterEventHandler(object sender, _DChartReaderEvents_DataCommandStateChangeAfterEvent e);
}

// Stands in for the native chart view ActiveX control (CLSID 29C44EA6-28D6-4C95-8DEF-A666763F5B70)
// as wrapped by AxInterop.i2NotebookView.Axi2LinkView: AxHost cannot create a window on Mono, so
// this is a plain managed control with the members the spelling Correction dialog (028) uses. The
// control is its own "OCX": the connector hands it the chart through Ii2ChartScope.SetChart
// (Connect) and takes it away with SetChart(null) (RemoveView). GetViewInterface gives its
// LNGraphicViewport: Scaling, ViewX/ViewY (moved by ScrollTo) and ViewWidth/ViewHeight in chart
// units. It draws each shown chart item inside the view plainly: a frame round its extent and its
// label.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Interop.cyriRo;

namespace AxInterop.i2NotebookView
{
    public class Axi2LinkView : Control, ISupportInitialize, LNGraphicViewport, Ii2ChartScope
    {
        private LNChart chart;
        private float scaling = 1f;
        private int viewX, viewY, borderWidth;

        public Axi2LinkView()
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint, true);
            BackColor = SystemColors.Window;
        }

        /// <summary>Persisted control state from the form's resources; kept as given.</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public AxHost.State OcxState { get; set; }

        /// <summary>Width in pixels of the frame drawn round the view.</summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int BorderWidth
        {
            get { return borderWidth; }
            set { borderWidth = Math.Max(0, value); Invalidate(); }
        }

        /// <summary>The control object the connector joins to a chart.</summary>
        public object GetOcx() => this;

        /// <summary>The view's LNGraphicViewport.</summary>
        public object GetViewInterface() => this;

        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }

        void Ii2ChartScope.SetChart(object Chart)
        {
            chart = (LNChart)Chart;
            Invalidate();
        }

        float LNGraphicViewport.Scaling
        {
            get { return scaling; }
            set { scaling = value; Invalidate(); }
        }

        int LNGraphicViewport.ViewWidth => (int)(ClientSize.Width / scaling);
        int LNGraphicViewport.ViewHeight => (int)(ClientSize.Height / scaling);

        int LNGraphicViewport.ViewX
        {
            get { return viewX; }
            set { viewX = value; Invalidate(); }
        }

        int LNGraphicViewport.ViewY
        {
            get { return viewY; }
            set { viewY = value; Invalidate(); }
        }

        /// <summary>Makes chart point (X, Y) the top left of the view.</summary>
        void LNGraphicViewport.ScrollTo(int X, int Y)
        {
            viewX = X;
            viewY = Y;
            Invalidate();
        }

        // Members no caller reaches.
        int II2_Dispatch.GetpThis => throw new NotImplementedException();
        int LNGraphicViewport.GetpThis => throw new NotImplementedException();
        LNCommands LNGraphicViewport.Commands => throw new NotImplementedException();
        int LNGraphicViewport.CommandState => throw new NotImplementedException();
        bool LNGraphicViewport.GridShown { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        int LNGraphicViewport.ScreenX => throw new NotImplementedException();
        int LNGraphicViewport.ScreenY => throw new NotImplementedException();
        bool LNGraphicViewport.TimeBarVisible { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        int LNGraphicViewport.ZoomPointX { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        int LNGraphicViewport.ZoomPointY { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        void LNGraphicViewport.SmoothZoomAndPanTo(int X, int Y, float Scaling) => throw new NotImplementedException();
        void LNGraphicViewport.ZoomAndPanTo(int X, int Y, float Scaling) => throw new NotImplementedException();

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Graphics g = e.Graphics;
            if (chart != null)
            {
                LNChartItemIterator items = chart.get_ChartItems(ChartItemSelectionMask.ChartItemsAll, 0);
                for (items.MoveFirst(); !items.AtLast; items.MoveNext())
                {
                    LNChartItem item = items.Current;
                    if (item.Shown)
                    {
                        DrawItem(g, item);
                    }
                }
            }
            if (borderWidth > 0)
            {
                using (Pen pen = new Pen(SystemColors.ControlDark, borderWidth))
                {
                    pen.Alignment = System.Drawing.Drawing2D.PenAlignment.Inset;
                    g.DrawRectangle(pen, 0, 0, ClientSize.Width - 1, ClientSize.Height - 1);
                }
            }
        }

        // Chart units map to pixels by (chart - view origin) * scaling.
        private void DrawItem(Graphics g, LNChartItem item)
        {
            int left, top, width, height;
            item.GetExtent(out left, out top, out width, out height);
            RectangleF r = new RectangleF((left - viewX) * scaling, (top - viewY) * scaling, Math.Max(1, width * scaling), Math.Max(1, height * scaling));
            if (!r.IntersectsWith(ClientRectangle))
            {
                return;
            }
            g.DrawRectangle(SystemPens.GrayText, r.X, r.Y, r.Width, r.Height);
            string label = item.Label;
            if (!string.IsNullOrEmpty(label))
            {
                using (StringFormat format = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center })
                using (Brush brush = new SolidBrush(ForeColor))
                {
                    // A label wider than its item still shows in full, centred on the item.
                    SizeF size = g.MeasureString(label, Font);
                    RectangleF text = RectangleF.Inflate(r, Math.Max(0, (size.Width - r.Width) / 2), Math.Max(0, (size.Height - r.Height) / 2));
                    g.DrawString(label, Font, brush, text, format);
                }
            }
        }
    }
}

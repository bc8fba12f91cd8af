// Stands in for the maker's managed graph library (i2.NuGraph), written from the Compact Peacock
// layout's (017) calls: reads the boxes of a chart graph's ends from the chart into a layout, draws
// a layout back by moving the ends, and fits a box into the chart's current view.
using System;
using System.Collections.Generic;
using System.Windows;
using Interop.cyriRo;
using i2.NuGraph.Algorithms;
using i2.NuGraph.Layout;
using i2.NuGraph.Representations;

namespace i2.NuGraph.Charts
{
    internal static class ChartEnds
    {
        /// <summary>
        /// The chart's ends by id. A chart model end carries its chart end's Id as its ItemId.
        /// </summary>
        public static Dictionary<int, LNEnd> ById(LNChart chart)
        {
            Dictionary<int, LNEnd> ends = new Dictionary<int, LNEnd>();
            foreach (LNEnd end in chart.get_Ends(ChartItemSelectionMask.ChartItemsAll, 0))
            {
                ends[end.Id] = end;
            }
            return ends;
        }

        public static LNEnd Find(Dictionary<int, LNEnd> ends, ChartVertex vertex)
        {
            LNEnd end;
            if (!ends.TryGetValue(vertex.ChartEndModel.ItemId.ToInt32(), out end))
            {
                throw new InvalidOperationException("The chart has no end for the chart model's end '" + vertex.ChartEndModel.Label + "'.");
            }
            return end;
        }
    }

    public class ChartLayoutPopulator<TGraph> : ComputationBase where TGraph : UndirectedGraph<ChartVertex, ChartEdge>
    {
        private readonly LNChart mChart;
        private readonly TGraph mGraph;
        private readonly Layout<ChartVertex, ChartEdge> mLayout;

        public ChartLayoutPopulator(LNChart chart, TGraph graph, Layout<ChartVertex, ChartEdge> layout)
        {
            mChart = chart;
            mGraph = graph;
            mLayout = layout;
        }

        protected override void InternalCompute()
        {
            Dictionary<int, LNEnd> ends = ChartEnds.ById(mChart);
            foreach (ChartVertex vertex in mGraph.Vertices)
            {
                int left, top, width, height;
                ChartEnds.Find(ends, vertex).GetExtent(out left, out top, out width, out height);
                mLayout.Add(vertex, new Rect(left, top, width, height));
            }
            foreach (ChartEdge edge in mGraph.Edges)
            {
                mLayout[edge] = new EdgeLayout();
            }
        }
    }

    /// <summary>
    /// Render draws the algorithm's layout once; between Start and Stop every layout the
    /// algorithm announces is drawn as it comes.
    /// </summary>
    public class ChartLayoutRenderer<TGraph, TAlgorithm>
        where TGraph : UndirectedGraph<ChartVertex, ChartEdge>
        where TAlgorithm : LayoutAlgorithmBase<TGraph, ChartVertex, ChartEdge>
    {
        private readonly LNChart mChart;
        private readonly TAlgorithm mAlgorithm;
        private Dictionary<int, LNEnd> mEnds;

        public ChartLayoutRenderer(LNChart chart, TAlgorithm algorithm)
        {
            mChart = chart;
            mAlgorithm = algorithm;
        }

        public void Start()
        {
            mAlgorithm.LayoutChanged += OnLayoutChanged;
        }

        public void Stop()
        {
            mAlgorithm.LayoutChanged -= OnLayoutChanged;
        }

        private void OnLayoutChanged(object sender, EventArgs e)
        {
            Render();
        }

        /// <summary>
        /// Moves each end so the centre of its box lands on the layout's centre for it.
        /// </summary>
        public void Render()
        {
            if (mEnds == null)
            {
                mEnds = ChartEnds.ById(mChart);
            }
            mChart.SuspendRedraw();
            try
            {
                foreach (ChartVertex vertex in mAlgorithm.Graph.Vertices)
                {
                    LNEnd end = ChartEnds.Find(mEnds, vertex);
                    VertexLayout target = mAlgorithm.Layout[vertex];
                    int left, top, width, height;
                    end.GetExtent(out left, out top, out width, out height);
                    int dx = (int)Math.Round(target.CenterX - (left + width / 2.0));
                    int dy = (int)Math.Round(target.CenterY - (top + height / 2.0));
                    if (dx != 0 || dy != 0)
                    {
                        end.Move(end.X + dx, end.Y + dy);
                    }
                }
            }
            finally
            {
                mChart.ResumeRedraw();
            }
        }
    }

    public static class ChartUtilities
    {
        private const double MaxViewScale = 1.0;

        /// <summary>
        /// Scrolls and zooms the current view so the box fills it, centred, without zooming in
        /// beyond 100%; smoothFit pans and zooms there gradually.
        /// </summary>
        public static void FitBoxInView(LNChart chart, Rect box, bool smoothFit)
        {
            LNGraphicViewport view = chart.Viewports.CurrentView as LNGraphicViewport;
            if (view == null || box.IsEmpty)
            {
                return;
            }
            double currentScale = view.Scaling;
            double viewWidth = view.ViewWidth, viewHeight = view.ViewHeight;
            // The view sizes are at the current scaling, so this factor is relative to it.
            double relative = Math.Min(box.Width > 0 ? viewWidth / box.Width : double.MaxValue,
                                       box.Height > 0 ? viewHeight / box.Height : double.MaxValue);
            double scale = Math.Min(relative * currentScale, MaxViewScale);
            relative = scale / currentScale;
            int x = (int)Math.Round(box.X - (viewWidth / relative - box.Width) / 2);
            int y = (int)Math.Round(box.Y - (viewHeight / relative - box.Height) / 2);
            if (smoothFit)
            {
                // the view pans to centre on the point it is given
                view.SmoothZoomAndPanTo((int)Math.Round(box.X + box.Width / 2), (int)Math.Round(box.Y + box.Height / 2), (float)scale);
            }
            else
            {
                view.ScrollTo(x, y);
                view.Scaling = (float)scale;
            }
        }
    }
}

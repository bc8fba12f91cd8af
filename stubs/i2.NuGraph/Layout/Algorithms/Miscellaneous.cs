// Stands in for the maker's managed graph library (i2.NuGraph), written from the Compact Peacock
// layout's (017) calls: axial alignment (turn a layout so its principal axis lies horizontally),
// an animation between two layouts and a no-op algorithm that only presents a finished layout.
using System;
using System.Collections.Generic;
using System.Threading;
using System.Windows;
using i2.NuGraph.Algorithms;
using i2.NuGraph.Representations;

namespace i2.NuGraph.Layout.Algorithms.Miscellaneous
{
    public class AxialAlignmentLayoutAlgorithm<TGraph, TVertex, TEdge> : LayoutAlgorithmBase<TGraph, TVertex, TEdge>
        where TGraph : UndirectedGraph<TVertex, TEdge>
        where TEdge : IEdge<TVertex>
    {
        private TVertex mFixedVertex;
        private bool mHasFixedVertex;

        public AxialAlignmentLayoutAlgorithm(ComputationBase parent, TGraph graph, Layout<TVertex, TEdge> layout)
            : base(parent, graph, layout)
        {
        }

        /// <summary>
        /// The vertex the layout turns about, which so keeps its place; without one the layout
        /// turns about its centre of mass.
        /// </summary>
        public TVertex FixedVertex
        {
            get { return mFixedVertex; }
            set { mFixedVertex = value; mHasFixedVertex = true; }
        }

        protected override void InternalCompute()
        {
            List<TVertex> vertices = new List<TVertex>(Graph.Vertices);
            if (vertices.Count < 2 || Services.CancelManager.IsCanceling)
            {
                return;
            }
            double meanX = 0, meanY = 0;
            foreach (TVertex vertex in vertices)
            {
                meanX += Layout[vertex].CenterX;
                meanY += Layout[vertex].CenterY;
            }
            meanX /= vertices.Count;
            meanY /= vertices.Count;
            double sxx = 0, syy = 0, sxy = 0;
            foreach (TVertex vertex in vertices)
            {
                double dx = Layout[vertex].CenterX - meanX, dy = Layout[vertex].CenterY - meanY;
                sxx += dx * dx;
                syy += dy * dy;
                sxy += dx * dy;
            }
            // The principal axis of the centres makes this angle with the x axis (within ±90°).
            double angle = 0.5 * Math.Atan2(2 * sxy, sxx - syy);
            if (angle == 0)
            {
                return;
            }
            Point pivot = mHasFixedVertex ? Layout[mFixedVertex].Center : new Point(meanX, meanY);
            double cos = Math.Cos(-angle), sin = Math.Sin(-angle);
            foreach (TVertex vertex in vertices)
            {
                Vector offset = Layout[vertex].Center - pivot;
                Layout.SetCenter(vertex, pivot + new Vector(offset.X * cos - offset.Y * sin, offset.X * sin + offset.Y * cos));
            }
            OnLayoutChanged();
        }
    }

    /// <summary>
    /// Moves Layout, a copy of the start layout, to the end layout in a number of eased steps,
    /// raising LayoutChanged after each.
    /// </summary>
    public class AnimatedLayoutAlgorithm<TGraph, TVertex, TEdge> : LayoutAlgorithmBase<TGraph, TVertex, TEdge>
        where TGraph : UndirectedGraph<TVertex, TEdge>
        where TEdge : IEdge<TVertex>
    {
        private const int FrameCount = 20;
        private const int FrameMilliseconds = 25;

        private readonly Layout<TVertex, TEdge> mFrom;
        private readonly Layout<TVertex, TEdge> mTo;

        public AnimatedLayoutAlgorithm(TGraph graph, Layout<TVertex, TEdge> from, Layout<TVertex, TEdge> to)
            : base(null, graph, new Layout<TVertex, TEdge>(from))
        {
            mFrom = from;
            mTo = to;
        }

        protected override void InternalCompute()
        {
            for (int frame = 1; frame <= FrameCount; frame++)
            {
                if (Services.CancelManager.IsCanceling)
                {
                    return;
                }
                double t = (double)frame / FrameCount;
                double eased = t * t * (3 - 2 * t);
                foreach (TVertex vertex in Graph.Vertices)
                {
                    Point from = mFrom[vertex].Center;
                    Layout.SetCenter(vertex, from + (mTo[vertex].Center - from) * eased);
                }
                OnLayoutChanged();
                if (frame < FrameCount)
                {
                    Thread.Sleep(FrameMilliseconds);
                }
            }
        }
    }

    /// <summary>
    /// Leaves the layout as it is; computing it only announces the layout once.
    /// </summary>
    public class DummyLayoutAlgorithm<TGraph, TVertex, TEdge> : LayoutAlgorithmBase<TGraph, TVertex, TEdge>
        where TGraph : UndirectedGraph<TVertex, TEdge>
        where TEdge : IEdge<TVertex>
    {
        public DummyLayoutAlgorithm(TGraph graph, Layout<TVertex, TEdge> layout)
            : base(null, graph, layout)
        {
        }

        protected override void InternalCompute()
        {
            OnLayoutChanged();
        }
    }
}

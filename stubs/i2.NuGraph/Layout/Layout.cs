// Stands in for the maker's managed graph library (i2.NuGraph), written from the Compact Peacock
// layout's (017) calls: the geometry of a graph (a box per vertex, an entry per edge) and the base
// of the algorithms that change it.
using System;
using System.Collections.Generic;
using System.Windows;
using i2.NuGraph.Algorithms;
using i2.NuGraph.Representations;

namespace i2.NuGraph.Layout
{
    /// <summary>
    /// A vertex's box. Layouts that share one VertexLayout see each other's moves.
    /// </summary>
    public class VertexLayout
    {
        private Point mCenter;
        private readonly Size mSize;

        internal VertexLayout(Rect bounds)
        {
            mSize = bounds.Size;
            mCenter = new Point(bounds.X + bounds.Width / 2, bounds.Y + bounds.Height / 2);
        }

        public double CenterX { get { return mCenter.X; } }
        public double CenterY { get { return mCenter.Y; } }

        public Rect BoundingBox
        {
            get { return new Rect(mCenter.X - mSize.Width / 2, mCenter.Y - mSize.Height / 2, mSize.Width, mSize.Height); }
        }

        internal Point Center
        {
            get { return mCenter; }
            set { mCenter = value; }
        }

        internal Size Size { get { return mSize; } }
    }

    /// <summary>
    /// Edges are drawn straight between their vertices, so an edge's layout holds no points.
    /// </summary>
    public class EdgeLayout
    {
    }

    public class Layout<TVertex, TEdge>
    {
        private readonly Dictionary<TVertex, VertexLayout> mVertices = new Dictionary<TVertex, VertexLayout>();
        private readonly Dictionary<TEdge, EdgeLayout> mEdges = new Dictionary<TEdge, EdgeLayout>();

        public Layout()
        {
        }

        /// <summary>
        /// Copies every vertex box, so moves in the copy leave the original alone.
        /// </summary>
        public Layout(Layout<TVertex, TEdge> other)
        {
            foreach (KeyValuePair<TVertex, VertexLayout> pair in other.mVertices)
            {
                mVertices.Add(pair.Key, new VertexLayout(pair.Value.BoundingBox));
            }
            foreach (KeyValuePair<TEdge, EdgeLayout> pair in other.mEdges)
            {
                mEdges.Add(pair.Key, new EdgeLayout());
            }
        }

        public VertexLayout this[TVertex vertex]
        {
            get { return mVertices[vertex]; }
            set { mVertices[vertex] = value; }
        }

        public EdgeLayout this[TEdge edge]
        {
            get { return mEdges[edge]; }
            set { mEdges[edge] = value; }
        }

        public VertexLayout Geometry(TVertex vertex)
        {
            return mVertices[vertex];
        }

        public void SetCenter(TVertex vertex, Point center)
        {
            mVertices[vertex].Center = center;
        }

        public void Translate(Vector offset)
        {
            foreach (VertexLayout vertexLayout in mVertices.Values)
            {
                vertexLayout.Center = vertexLayout.Center + offset;
            }
        }

        /// <summary>
        /// The smallest box holding every vertex box; Rect.Empty for a layout without vertices.
        /// </summary>
        public Rect BoundingBox()
        {
            if (mVertices.Count == 0)
            {
                return Rect.Empty;
            }
            double left = double.MaxValue, top = double.MaxValue;
            double right = double.MinValue, bottom = double.MinValue;
            foreach (VertexLayout vertexLayout in mVertices.Values)
            {
                Rect box = vertexLayout.BoundingBox;
                left = Math.Min(left, box.Left);
                top = Math.Min(top, box.Top);
                right = Math.Max(right, box.Right);
                bottom = Math.Max(bottom, box.Bottom);
            }
            return new Rect(left, top, right - left, bottom - top);
        }

        internal void Add(TVertex vertex, Rect bounds)
        {
            mVertices[vertex] = new VertexLayout(bounds);
        }
    }

    public static class RectExtensions
    {
        public static Point GetCenter(this Rect rect)
        {
            return new Point(rect.X + rect.Width / 2, rect.Y + rect.Height / 2);
        }
    }

    /// <summary>
    /// An algorithm that changes Layout for the vertices of Graph and raises LayoutChanged each
    /// time a new arrangement is ready to be drawn.
    /// </summary>
    public abstract class LayoutAlgorithmBase<TGraph, TVertex, TEdge> : ComputationBase
        where TGraph : UndirectedGraph<TVertex, TEdge>
        where TEdge : IEdge<TVertex>
    {
        private readonly TGraph mGraph;
        private readonly Layout<TVertex, TEdge> mLayout;

        protected LayoutAlgorithmBase(ComputationBase parent, TGraph graph, Layout<TVertex, TEdge> layout)
            : base(parent)
        {
            mGraph = graph;
            mLayout = layout;
        }

        public TGraph Graph { get { return mGraph; } }
        public Layout<TVertex, TEdge> Layout { get { return mLayout; } }

        public event EventHandler LayoutChanged;

        protected void OnLayoutChanged()
        {
            EventHandler handler = LayoutChanged;
            if (handler != null)
            {
                handler(this, EventArgs.Empty);
            }
        }
    }
}

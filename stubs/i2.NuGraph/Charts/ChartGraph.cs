// Stands in for the maker's managed graph library (i2.NuGraph), written from the Compact Peacock
// layout's (017) calls: a graph whose vertices are the chart model's ends and whose edges are its
// links, and the populator that fills it from the chart model.
using System.Collections.Generic;
using i2.NuGraph.Algorithms;
using i2.NuGraph.Representations;
using i2.Notebook.Internal.Models;

namespace i2.NuGraph.Charts
{
    public class ChartVertex
    {
        private readonly EndModel mEnd;

        internal ChartVertex(EndModel end)
        {
            mEnd = end;
        }

        public EndModel ChartEndModel { get { return mEnd; } }
        public bool IsSelected { get { return mEnd.IsSelected; } }
    }

    public class ChartEdge : IEdge<ChartVertex>
    {
        private readonly ChartVertex mVertex1;
        private readonly ChartVertex mVertex2;

        internal ChartEdge(ChartVertex vertex1, ChartVertex vertex2)
        {
            mVertex1 = vertex1;
            mVertex2 = vertex2;
        }

        public ChartVertex Vertex1 { get { return mVertex1; } }
        public ChartVertex Vertex2 { get { return mVertex2; } }
    }

    /// <summary>
    /// Starts empty; ChartGraphPopulator fills it from the chart model.
    /// </summary>
    public class UndirectedChartGraph : UndirectedGraph<ChartVertex, ChartEdge>
    {
        private readonly IChartModel mChartModel;

        public UndirectedChartGraph(IChartModel chartModel, bool allowParallelEdges)
            : base(allowParallelEdges)
        {
            mChartModel = chartModel;
        }

        internal IChartModel ChartModel { get { return mChartModel; } }
    }

    /// <summary>
    /// Adds a vertex for every visible end and an edge for every visible link between two of
    /// them. With avoidOrdered, ordered ends and theme lines (which keep their place on the
    /// chart) get no vertex and are listed in AvoidItems instead, so a layout can keep clear of
    /// them.
    /// </summary>
    public class ChartGraphPopulator<TGraph> : ComputationBase where TGraph : UndirectedChartGraph
    {
        private readonly TGraph mGraph;
        private readonly bool mAvoidOrdered;
        private readonly List<EndModel> mAvoidItems = new List<EndModel>();

        public ChartGraphPopulator(TGraph graph, bool avoidOrdered)
        {
            mGraph = graph;
            mAvoidOrdered = avoidOrdered;
        }

        public IEnumerable<EndModel> AvoidItems { get { return mAvoidItems; } }

        protected override void InternalCompute()
        {
            mAvoidItems.Clear();
            Dictionary<EndModel, ChartVertex> vertices = new Dictionary<EndModel, ChartVertex>();
            foreach (EndModel end in mGraph.ChartModel.Ends)
            {
                if (!end.IsVisible)
                {
                    continue;
                }
                if (mAvoidOrdered && (end.IsOrdered || end.Representation == Representation.ThemeLine))
                {
                    mAvoidItems.Add(end);
                    continue;
                }
                ChartVertex vertex = new ChartVertex(end);
                vertices.Add(end, vertex);
                mGraph.AddVertex(vertex);
            }
            foreach (LinkModel link in mGraph.ChartModel.Links)
            {
                ChartVertex vertex1, vertex2;
                if (link.IsVisible && link.EndA != link.EndB
                    && vertices.TryGetValue(link.EndA, out vertex1) && vertices.TryGetValue(link.EndB, out vertex2))
                {
                    mGraph.AddEdge(new ChartEdge(vertex1, vertex2));
                }
            }
        }
    }
}

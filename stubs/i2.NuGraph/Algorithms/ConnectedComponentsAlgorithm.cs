// Stands in for the maker's managed graph library (i2.NuGraph), written from the Compact Peacock
// layout's (017) calls: connected components of an undirected graph by breadth-first search.
using System.Collections.Generic;
using i2.NuGraph.Representations;

namespace i2.NuGraph.Algorithms.Components
{
    public class ConnectedComponentsAlgorithm<TGraph, TVertex, TEdge> : ComputationBase
        where TGraph : UndirectedGraph<TVertex, TEdge>
        where TEdge : IEdge<TVertex>
    {
        private readonly TGraph mGraph;
        private readonly IDictionary<TVertex, int> mComponents;
        private int mComponentCount;

        /// <summary>
        /// Compute fills components with each vertex's component index, numbered from 0 in the
        /// order the graph lists the vertices.
        /// </summary>
        public ConnectedComponentsAlgorithm(ComputationBase parent, TGraph graph, IDictionary<TVertex, int> components)
            : base(parent)
        {
            mGraph = graph;
            mComponents = components;
        }

        public int ComponentCount
        {
            get { return mComponentCount; }
        }

        protected override void InternalCompute()
        {
            mComponents.Clear();
            mComponentCount = 0;
            Queue<TVertex> queue = new Queue<TVertex>();
            foreach (TVertex start in mGraph.Vertices)
            {
                if (mComponents.ContainsKey(start))
                {
                    continue;
                }
                if (Services.CancelManager.IsCanceling)
                {
                    return;
                }
                int index = mComponentCount++;
                mComponents.Add(start, index);
                queue.Enqueue(start);
                while (queue.Count > 0)
                {
                    TVertex vertex = queue.Dequeue();
                    foreach (TEdge edge in mGraph.AdjacentEdges(vertex))
                    {
                        TVertex next = UndirectedGraph<TVertex, TEdge>.Opposite(edge, vertex);
                        if (!mComponents.ContainsKey(next))
                        {
                            mComponents.Add(next, index);
                            queue.Enqueue(next);
                        }
                    }
                }
            }
        }
    }
}

// Stands in for the maker's managed graph library (i2.NuGraph), written from the Compact Peacock
// layout's (017) calls: an undirected graph over caller-supplied vertex and edge objects.
using System;
using System.Collections.Generic;

namespace i2.NuGraph
{
    /// <summary>
    /// An edge joins Vertex1 and Vertex2; in an undirected graph their order carries no meaning.
    /// </summary>
    public interface IEdge<TVertex>
    {
        TVertex Vertex1 { get; }
        TVertex Vertex2 { get; }
    }
}

namespace i2.NuGraph.Representations
{
    public class UndirectedGraph<TVertex, TEdge> where TEdge : IEdge<TVertex>
    {
        private readonly bool mAllowParallelEdges;
        // Vertices keep the order they were added in, so every run visits them alike.
        private readonly Dictionary<TVertex, List<TEdge>> mAdjacency = new Dictionary<TVertex, List<TEdge>>();
        private readonly List<TVertex> mVertices = new List<TVertex>();
        private readonly List<TEdge> mEdges = new List<TEdge>();

        /// <summary>
        /// Without parallel edges, a second edge between the same two vertices is not added.
        /// </summary>
        public UndirectedGraph(bool allowParallelEdges)
        {
            mAllowParallelEdges = allowParallelEdges;
        }

        public IEnumerable<TVertex> Vertices { get { return mVertices; } }
        public IEnumerable<TEdge> Edges { get { return mEdges; } }
        public int VertexCount { get { return mVertices.Count; } }
        public int EdgeCount { get { return mEdges.Count; } }

        /// <summary>
        /// Returns false when the vertex is already in the graph.
        /// </summary>
        public bool AddVertex(TVertex vertex)
        {
            if (mAdjacency.ContainsKey(vertex))
            {
                return false;
            }
            mAdjacency.Add(vertex, new List<TEdge>());
            mVertices.Add(vertex);
            return true;
        }

        /// <summary>
        /// Both vertices must already be in the graph. Returns false when the edge is a parallel
        /// edge the graph does not allow.
        /// </summary>
        public bool AddEdge(TEdge edge)
        {
            List<TEdge> edges1, edges2;
            if (!mAdjacency.TryGetValue(edge.Vertex1, out edges1) || !mAdjacency.TryGetValue(edge.Vertex2, out edges2))
            {
                throw new ArgumentException("The edge joins a vertex that is not in the graph.", "edge");
            }
            if (!mAllowParallelEdges)
            {
                foreach (TEdge other in edges1)
                {
                    if (object.Equals(Opposite(other, edge.Vertex1), edge.Vertex2))
                    {
                        return false;
                    }
                }
            }
            edges1.Add(edge);
            if (!object.Equals(edge.Vertex1, edge.Vertex2))
            {
                edges2.Add(edge);
            }
            mEdges.Add(edge);
            return true;
        }

        internal IEnumerable<TEdge> AdjacentEdges(TVertex vertex)
        {
            return mAdjacency[vertex];
        }

        internal static TVertex Opposite(TEdge edge, TVertex vertex)
        {
            return object.Equals(edge.Vertex1, vertex) ? edge.Vertex2 : edge.Vertex1;
        }
    }
}

// Stands in for the maker's managed graph library (i2.NuGraph), written from the Compact Peacock
// layout's (017) calls: a spring-electrical force-directed layout (Fruchterman and Reingold's
// force model with a cooling temperature) that leaves fixed vertices where they are.
using System;
using System.Collections.Generic;
using System.Windows;
using i2.NuGraph.Algorithms;
using i2.NuGraph.Layout.Algorithms.Miscellaneous;
using i2.NuGraph.Representations;

namespace i2.NuGraph.Layout.Algorithms.ForceDirected
{
    public class PeacockLayoutAlgorithm<TGraph, TVertex, TEdge> : LayoutAlgorithmBase<TGraph, TVertex, TEdge>
        where TGraph : UndirectedGraph<TVertex, TEdge>
        where TEdge : IEdge<TVertex>
    {
        private const double CoolingFactor = 0.97;
        private const double FinalTemperature = 0.005;

        private readonly HashSet<TVertex> mFixedVertices = new HashSet<TVertex>();
        private bool mClassicMode = true;
        private bool mAxialAlignment = true;
        private int mMaxIterations = 3000;
        private double mTargetLength = 80;

        public PeacockLayoutAlgorithm(ComputationBase parent, TGraph graph, Layout<TVertex, TEdge> layout)
            : base(parent, graph, layout)
        {
        }

        /// <summary>
        /// The classic model measures distances between vertex centres; otherwise they are
        /// measured between the circles round the vertex boxes, so TargetLength is the gap
        /// between linked items and items are pushed apart until they no longer overlap.
        /// </summary>
        public bool ClassicMode { get { return mClassicMode; } set { mClassicMode = value; } }

        /// <summary>
        /// Turns the result so its long axis lies horizontally, unless two or more vertices are
        /// fixed.
        /// </summary>
        public bool AxialAlignment { get { return mAxialAlignment; } set { mAxialAlignment = value; } }

        public int MaxIterations { get { return mMaxIterations; } set { mMaxIterations = value; } }

        public double TargetLength { get { return mTargetLength; } set { mTargetLength = value; } }

        public void SetFixedVertex(TVertex vertex, bool isFixed)
        {
            if (isFixed)
            {
                mFixedVertices.Add(vertex);
            }
            else
            {
                mFixedVertices.Remove(vertex);
            }
        }

        protected override void InternalCompute()
        {
            List<TVertex> vertices = new List<TVertex>(Graph.Vertices);
            int n = vertices.Count;
            if (n == 0)
            {
                return;
            }
            double k = mTargetLength > 0 ? mTargetLength : 1;
            Dictionary<TVertex, int> index = new Dictionary<TVertex, int>(n);
            Point[] position = new Point[n];
            double[] radius = new double[n];
            bool[] isFixed = new bool[n];
            for (int i = 0; i < n; i++)
            {
                VertexLayout vertexLayout = Layout[vertices[i]];
                index.Add(vertices[i], i);
                position[i] = vertexLayout.Center;
                Size size = vertexLayout.Size;
                radius[i] = mClassicMode ? 0 : Math.Sqrt(size.Width * size.Width + size.Height * size.Height) / 2;
                isFixed[i] = mFixedVertices.Contains(vertices[i]);
            }
            List<int[]> edges = new List<int[]>();
            foreach (TEdge edge in Graph.Edges)
            {
                int a = index[edge.Vertex1], b = index[edge.Vertex2];
                if (a != b)
                {
                    edges.Add(new int[] { a, b });
                }
            }
            SeparateCoincidentVertices(position, isFixed, k);

            Vector[] displacement = new Vector[n];
            double temperature = k * Math.Max(1, Math.Sqrt(n));
            for (int iteration = 0; iteration < mMaxIterations && temperature > k * FinalTemperature; iteration++)
            {
                if (Services.CancelManager.IsCanceling)
                {
                    break;
                }
                for (int i = 0; i < n; i++)
                {
                    displacement[i] = new Vector();
                }
                // Every pair repels with k²/d.
                for (int i = 0; i < n; i++)
                {
                    for (int j = i + 1; j < n; j++)
                    {
                        Vector delta = position[i] - position[j];
                        double distance = Distance(delta, radius[i] + radius[j], k);
                        Vector push = Direction(delta, i, j) * (k * k / distance);
                        displacement[i] += push;
                        displacement[j] -= push;
                    }
                }
                // Linked pairs attract with d²/k.
                foreach (int[] edge in edges)
                {
                    int a = edge[0], b = edge[1];
                    Vector delta = position[a] - position[b];
                    double distance = Distance(delta, radius[a] + radius[b], k);
                    Vector pull = Direction(delta, a, b) * (distance * distance / k);
                    displacement[a] -= pull;
                    displacement[b] += pull;
                }
                // A vertex moves along its force, by at most the temperature.
                double largestMove = 0;
                for (int i = 0; i < n; i++)
                {
                    double length = displacement[i].Length;
                    if (isFixed[i] || length == 0)
                    {
                        continue;
                    }
                    double move = Math.Min(length, temperature);
                    position[i] += displacement[i] * (move / length);
                    largestMove = Math.Max(largestMove, move);
                }
                if (largestMove < k * FinalTemperature)
                {
                    break;
                }
                temperature *= CoolingFactor;
            }

            for (int i = 0; i < n; i++)
            {
                Layout.SetCenter(vertices[i], position[i]);
            }

            if (mAxialAlignment && mFixedVertices.Count < 2 && !Services.CancelManager.IsCanceling)
            {
                AxialAlignmentLayoutAlgorithm<TGraph, TVertex, TEdge> alignment =
                    new AxialAlignmentLayoutAlgorithm<TGraph, TVertex, TEdge>(this, Graph, Layout);
                foreach (TVertex vertex in mFixedVertices)
                {
                    alignment.FixedVertex = vertex;
                }
                alignment.Compute();
            }
        }

        /// <summary>
        /// The distance between the circles round two vertices (between centres in the classic
        /// model), kept above a small part of k so overlapping items push hard but finitely.
        /// </summary>
        private static double Distance(Vector delta, double radii, double k)
        {
            return Math.Max(delta.Length - radii, k * 0.01);
        }

        /// <summary>
        /// The unit vector from j to i; vertices on the same spot get a fixed direction by index.
        /// </summary>
        private static Vector Direction(Vector delta, int i, int j)
        {
            double length = delta.Length;
            if (length > 0)
            {
                return delta / length;
            }
            double angle = (i * 7 + j * 13) % 360 * Math.PI / 180;
            return new Vector(Math.Cos(angle), Math.Sin(angle));
        }

        /// <summary>
        /// Free vertices that share a spot with an earlier vertex are moved a little apart, so
        /// the forces between them have a direction.
        /// </summary>
        private static void SeparateCoincidentVertices(Point[] position, bool[] isFixed, double k)
        {
            HashSet<Point> taken = new HashSet<Point>();
            for (int i = 0; i < position.Length; i++)
            {
                int step = 0;
                while (!isFixed[i] && taken.Contains(position[i]))
                {
                    step++;
                    double angle = step * 2.399963; // the golden angle spreads the tries round a spiral
                    position[i] += new Vector(Math.Cos(angle), Math.Sin(angle)) * (k * 0.1 * Math.Sqrt(step));
                }
                taken.Add(position[i]);
            }
        }
    }
}

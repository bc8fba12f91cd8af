// Stands in for the SplitCompEngine coclass of the native graph engines library (not shipped).
// Split components (Hopcroft-Tarjan): each block of the graph is split at a separation pair {a, b}
// into two split graphs that share a new virtual edge (a, b), until no piece splits further (triple
// bonds, triangles and triconnected graphs remain). CompCount is the number of pieces over all blocks,
// plus one per isolated node of a graph with more than one node; 1 means triconnected. Separation pairs
// are found by trying every pair, which suits small and medium graphs. Nodes are numbered from 1.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;

namespace Interop.GRAPHPACKUTILLib
{
    [ComImport, Guid("6C1D0A52-3B8E-4F7A-9E21-5A0B7C3D9E07"), CoClass(typeof(SplitCompEngineClass))]
    public interface SplitCompEngine
    {
        void Init(int NodeCount, int EdgeCount);
        int SetEdge(int Node1, int Node2);
        void BuildSplitComps();
        int CompCount { get; }
    }

    [Guid("6C1D0A52-3B8E-4F7A-9E21-5A0B7C3D9E08"), ClassInterface(ClassInterfaceType.None)]
    public class SplitCompEngineClass : SplitCompEngine
    {
        private int mNodes, mCompCount;
        private List<(int a, int b)> mEdges = new List<(int a, int b)>();

        public virtual void Init(int NodeCount, int EdgeCount)
        {
            mNodes = NodeCount;
            mEdges = new List<(int a, int b)>(EdgeCount);
            mCompCount = 0;
        }

        /// <summary>Adds an edge and returns its number (from 1).</summary>
        public virtual int SetEdge(int Node1, int Node2)
        {
            mEdges.Add((Node1, Node2));
            return mEdges.Count;
        }

        public virtual int CompCount { get { return mCompCount; } }

        public virtual void BuildSplitComps()
        {
            var edges = mEdges.Where(e => e.a != e.b).ToList();
            var blocks = Blocks(edges);
            mCompCount = 0;
            if (mNodes > 1)
            {
                var touched = new HashSet<int>(edges.SelectMany(e => new[] { e.a, e.b }));
                mCompCount = mNodes - touched.Count;
            }
            else if (edges.Count == 0) mCompCount = mNodes;
            var pending = new Stack<List<(int a, int b)>>(blocks);
            while (pending.Count > 0)
            {
                var g = pending.Pop();
                var split = Split(g);
                if (split == null) { mCompCount++; continue; }
                pending.Push(split.Item1);
                pending.Push(split.Item2);
            }
        }

        // Blocks (biconnected components) as edge lists, by depth-first search with an edge stack.
        private List<List<(int a, int b)>> Blocks(List<(int a, int b)> edges)
        {
            var adj = new List<int>[mNodes + 1];
            for (int v = 0; v <= mNodes; v++) adj[v] = new List<int>();
            for (int i = 0; i < edges.Count; i++) { adj[edges[i].a].Add(i); adj[edges[i].b].Add(i); }
            var num = new int[mNodes + 1];
            var low = new int[mNodes + 1];
            var blocks = new List<List<(int a, int b)>>();
            var edgeStack = new Stack<int>();
            int counter = 0;
            for (int root = 1; root <= mNodes; root++)
            {
                if (num[root] != 0) continue;
                // frames: node, edge it was reached by, next adjacency position
                var frames = new Stack<(int v, int via, int pos)>();
                num[root] = low[root] = ++counter;
                frames.Push((root, -1, 0));
                while (frames.Count > 0)
                {
                    var (v, via, pos) = frames.Pop();
                    if (pos < adj[v].Count)
                    {
                        frames.Push((v, via, pos + 1));
                        int i = adj[v][pos];
                        if (i == via) continue;
                        int w = edges[i].a == v ? edges[i].b : edges[i].a;
                        if (num[w] == 0)
                        {
                            edgeStack.Push(i);
                            num[w] = low[w] = ++counter;
                            frames.Push((w, i, 0));
                        }
                        else if (num[w] < num[v])
                        {
                            edgeStack.Push(i);
                            low[v] = Math.Min(low[v], num[w]);
                        }
                        continue;
                    }
                    if (via < 0) continue;
                    int p = edges[via].a == v ? edges[via].b : edges[via].a;
                    low[p] = Math.Min(low[p], low[v]);
                    if (low[v] >= num[p])
                    {
                        var block = new List<(int a, int b)>();
                        int top;
                        do { top = edgeStack.Pop(); block.Add(edges[top]); } while (top != via);
                        blocks.Add(block);
                    }
                }
            }
            return blocks;
        }

        // Splits a biconnected multigraph at its first separation pair, or returns null when it has none.
        private static Tuple<List<(int a, int b)>, List<(int a, int b)>> Split(List<(int a, int b)> g)
        {
            var nodes = g.SelectMany(e => new[] { e.a, e.b }).Distinct().OrderBy(x => x).ToList();
            for (int i = 0; i < nodes.Count; i++)
                for (int j = i + 1; j < nodes.Count; j++)
                {
                    int a = nodes[i], b = nodes[j];
                    var classes = SeparationClasses(g, nodes, a, b);
                    int singles = classes.Count(c => c.Count == 1);
                    bool pair = classes.Count >= 4 || (classes.Count == 3 && singles < 3) || (classes.Count == 2 && singles == 0);
                    if (!pair) continue;
                    // the largest class, or two single edges, go to one side; the rest to the other
                    classes.Sort((x, y) => y.Count.CompareTo(x.Count));
                    var one = new List<(int a, int b)>(classes[0]);
                    int next = 1;
                    if (one.Count == 1) one.AddRange(classes[next++]);
                    var other = classes.Skip(next).SelectMany(c => c).ToList();
                    one.Add((a, b));
                    other.Add((a, b));
                    return Tuple.Create(one, other);
                }
            return null;
        }

        // Edges joined by a path that passes through neither a nor b form one class; an edge between
        // a and b is a class of its own.
        private static List<List<(int a, int b)>> SeparationClasses(List<(int a, int b)> g, List<int> nodes, int a, int b)
        {
            var part = nodes.ToDictionary(x => x, x => x);
            Func<int, int> find = null;
            find = x => part[x] == x ? x : (part[x] = find(part[x]));
            foreach (var e in g)
                if (e.a != a && e.a != b && e.b != a && e.b != b) part[find(e.a)] = find(e.b);
            var classes = new List<List<(int a, int b)>>();
            var byRoot = new Dictionary<int, List<(int a, int b)>>();
            foreach (var e in g)
            {
                int inner = e.a != a && e.a != b ? e.a : (e.b != a && e.b != b ? e.b : -1);
                if (inner < 0) { classes.Add(new List<(int a, int b)> { e }); continue; }
                int r = find(inner);
                if (!byRoot.TryGetValue(r, out var c)) { c = new List<(int a, int b)>(); byRoot[r] = c; classes.Add(c); }
                c.Add(e);
            }
            return classes;
        }
    }
}

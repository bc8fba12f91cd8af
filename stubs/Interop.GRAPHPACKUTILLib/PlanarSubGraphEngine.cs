// Stands in for the PlanarSubGraphEngine coclass of the native graph engines library (not shipped).
// A maximal planar subgraph by randomized greedy edge insertion: each of MaxIter rounds (stopping early
// at MaxRunTime seconds or at the Euler bound) orders the edges, lower end-degree sum first with a
// random choice among candidates within Alpha of the best (Alpha 0: greedy, 1: random), and keeps an
// edge when the kept graph stays planar (left-right test). The round with the fewest removed ("pale")
// edges wins. With Embed set, NodeDegree/AdjEdge give each node's kept edges in planar rotation order.
// Nodes and edges are numbered from 1.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Runtime.InteropServices;

namespace Interop.GRAPHPACKUTILLib
{
    [ComImport, Guid("6C1D0A52-3B8E-4F7A-9E21-5A0B7C3D9E05"), CoClass(typeof(PlanarSubGraphEngineClass))]
    public interface PlanarSubGraphEngine
    {
        void Initialise(int NodeCount, int EdgeCount);
        double Alpha { get; set; }
        int Embed { get; set; }
        int MaxIter { get; set; }
        int Seed { get; set; }
        double MaxRunTime { get; set; }
        void SetEdge(int EdgeId, int Node1, int Node2);
        int Run();
        double RunTime { get; }
        int PaleCount { get; }
        int get_PaleEdge(int Index);
        int get_NodeDegree(int NodeId);
        int get_AdjEdge(int NodeId, int Index);
    }

    [Guid("6C1D0A52-3B8E-4F7A-9E21-5A0B7C3D9E06"), ClassInterface(ClassInterfaceType.None)]
    public class PlanarSubGraphEngineClass : PlanarSubGraphEngine
    {
        private int mNodes;
        private int[] mU, mV;
        private List<int> mPale = new List<int>();
        private List<int>[] mAdj;
        private double mRunTime;

        public virtual double Alpha { get; set; }
        public virtual int Embed { get; set; }
        public virtual int MaxIter { get; set; }
        public virtual int Seed { get; set; }
        public virtual double MaxRunTime { get; set; }
        public virtual double RunTime { get { return mRunTime; } }
        public virtual int PaleCount { get { return mPale.Count; } }
        public virtual int get_PaleEdge(int Index) { return mPale[Index - 1]; }
        public virtual int get_NodeDegree(int NodeId) { return mAdj[NodeId].Count; }
        public virtual int get_AdjEdge(int NodeId, int Index) { return mAdj[NodeId][Index - 1]; }

        public virtual void Initialise(int NodeCount, int EdgeCount)
        {
            mNodes = NodeCount;
            mU = new int[EdgeCount + 1]; mV = new int[EdgeCount + 1];
            mPale = new List<int>();
            mAdj = new List<int>[NodeCount + 1];
            for (int x = 0; x <= NodeCount; x++) mAdj[x] = new List<int>();
        }

        public virtual void SetEdge(int EdgeId, int Node1, int Node2) { mU[EdgeId] = Node1; mV[EdgeId] = Node2; }

        /// <summary>Returns 1 once a maximal planar subgraph is found.</summary>
        public virtual int Run()
        {
            var clock = Stopwatch.StartNew();
            int m = mU.Length - 1;
            var degree = new int[mNodes + 1];
            var pairs = new HashSet<long>();
            for (int e = 1; e <= m; e++)
                if (mU[e] != mV[e]) { degree[mU[e]]++; degree[mV[e]]++; pairs.Add(Key(mU[e], mV[e])); }
            int bound = mNodes >= 3 ? Math.Max(0, pairs.Count - (3 * mNodes - 6)) : 0;
            var random = new Random(Seed);
            List<int> best = null;
            for (int round = 0; round < Math.Max(1, MaxIter); round++)
            {
                var pale = Round(m, degree, random);
                if (best == null || pale.Count < best.Count) best = pale;
                if (best.Count <= bound || clock.Elapsed.TotalSeconds >= MaxRunTime) break;
            }
            best.Sort();
            mPale = best;
            var isPale = new bool[m + 1];
            foreach (int e in best) isPale[e] = true;
            for (int x = 0; x <= mNodes; x++) mAdj[x].Clear();
            if (Embed != 0) Rotation(m, isPale);
            else
                for (int e = 1; e <= m; e++)
                    if (!isPale[e]) { mAdj[mU[e]].Add(e); if (mV[e] != mU[e]) mAdj[mV[e]].Add(e); }
            mRunTime = clock.Elapsed.TotalSeconds;
            return 1;
        }

        private static long Key(int a, int b) { return a < b ? ((long)a << 32) | (uint)b : ((long)b << 32) | (uint)a; }

        // one greedy round: returns the edges left out
        private List<int> Round(int m, int[] degree, Random random)
        {
            var pale = new List<int>();
            var left = Enumerable.Range(1, m).ToList();
            var part = new int[mNodes + 1];
            for (int x = 0; x <= mNodes; x++) part[x] = x;
            var keptPairs = new HashSet<long>();
            var ku = new List<int>(); var kv = new List<int>();
            while (left.Count > 0)
            {
                int lo = int.MaxValue, hi = int.MinValue;
                foreach (int e in left) { int s = degree[mU[e]] + degree[mV[e]]; lo = Math.Min(lo, s); hi = Math.Max(hi, s); }
                double limit = lo + Alpha * (hi - lo);
                var candidates = left.Where(e => degree[mU[e]] + degree[mV[e]] <= limit).ToList();
                int edge = candidates[random.Next(candidates.Count)];
                left.Remove(edge);
                int a = mU[edge], b = mV[edge];
                if (a == b || keptPairs.Contains(Key(a, b))) continue; // loops and parallels keep planarity
                int ra = Find(part, a), rb = Find(part, b);
                bool keep = ra != rb;
                if (!keep)
                {
                    ku.Add(a - 1); kv.Add(b - 1);
                    keep = LeftRightPlanarity.Test(mNodes, ku.ToArray(), kv.ToArray(), false, out _);
                    ku.RemoveAt(ku.Count - 1); kv.RemoveAt(kv.Count - 1);
                }
                if (!keep) { pale.Add(edge); continue; }
                part[ra] = rb;
                keptPairs.Add(Key(a, b));
                ku.Add(a - 1); kv.Add(b - 1);
            }
            return pale;
        }

        private static int Find(int[] part, int v)
        {
            while (part[v] != v) { part[v] = part[part[v]]; v = part[v]; }
            return v;
        }

        // planar rotation of the kept edges; parallels sit beside their first copy (nested), loops at the end
        private void Rotation(int m, bool[] isPale)
        {
            var first = new Dictionary<long, int>();
            var copies = new Dictionary<int, List<int>>();
            var su = new List<int>(); var sv = new List<int>(); var simpleEdge = new List<int>();
            for (int e = 1; e <= m; e++)
            {
                if (isPale[e] || mU[e] == mV[e]) continue;
                long key = Key(mU[e], mV[e]);
                if (first.TryGetValue(key, out int f)) { copies[f].Add(e); continue; }
                first[key] = e; copies[e] = new List<int> { e };
                su.Add(mU[e] - 1); sv.Add(mV[e] - 1); simpleEdge.Add(e);
            }
            LeftRightPlanarity.Test(mNodes, su.ToArray(), sv.ToArray(), true, out var rotation);
            for (int x = 0; x < mNodes; x++)
                foreach (int i in rotation[x])
                {
                    // copies run one way round at one end and the other way at the other end
                    var list = copies[simpleEdge[i]];
                    mAdj[x + 1].AddRange(x == su[i] ? list : Enumerable.Reverse(list));
                }
            for (int e = 1; e <= m; e++)
                if (!isPale[e] && mU[e] == mV[e]) mAdj[mU[e]].Add(e);
        }
    }
}

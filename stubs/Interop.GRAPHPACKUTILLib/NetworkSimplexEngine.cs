// Stands in for the NetworkSimplexEngine coclass of the native graph engines library (not shipped).
// Ranking by the network simplex method: each arc (s, t) asks rank(t) - rank(s) >= ArcDelta, and the
// ranks minimise the sum of ArcWeight * (rank(t) - rank(s)). Nodes and arcs are numbered from 1; after
// Run the ranks of every connected part start at 0 and MaxRank is the highest rank.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace Interop.GRAPHPACKUTILLib
{
    [ComImport, Guid("6C1D0A52-3B8E-4F7A-9E21-5A0B7C3D9E01"), CoClass(typeof(NetworkSimplexEngineClass))]
    public interface NetworkSimplexEngine
    {
        void Initialise(int NodeCount, int ArcCount);
        void AddArc(int ArcId, int SourceId, int TargetId);
        int get_ArcWeight(int ArcId);
        void set_ArcWeight(int ArcId, int Weight);
        int get_ArcDelta(int ArcId);
        void set_ArcDelta(int ArcId, int Delta);
        int Run();
        int get_NodeRank(int NodeId);
        int MaxRank { get; }
    }

    [Guid("6C1D0A52-3B8E-4F7A-9E21-5A0B7C3D9E02"), ClassInterface(ClassInterfaceType.None)]
    public class NetworkSimplexEngineClass : NetworkSimplexEngine
    {
        private int[] mTail, mHead, mWeight, mDelta, mRank;
        private bool[] mSet;
        private int mMaxRank;

        public virtual void Initialise(int NodeCount, int ArcCount)
        {
            mTail = new int[ArcCount + 1]; mHead = new int[ArcCount + 1];
            mWeight = new int[ArcCount + 1]; mDelta = new int[ArcCount + 1];
            mSet = new bool[ArcCount + 1];
            mRank = new int[NodeCount + 1];
            mMaxRank = 0;
        }

        public virtual void AddArc(int ArcId, int SourceId, int TargetId)
        {
            mTail[ArcId] = SourceId; mHead[ArcId] = TargetId; mSet[ArcId] = true;
        }

        public virtual int get_ArcWeight(int ArcId) { return mWeight[ArcId]; }
        public virtual void set_ArcWeight(int ArcId, int Weight) { mWeight[ArcId] = Weight; }
        public virtual int get_ArcDelta(int ArcId) { return mDelta[ArcId]; }
        public virtual void set_ArcDelta(int ArcId, int Delta) { mDelta[ArcId] = Delta; }
        public virtual int get_NodeRank(int NodeId) { return mRank[NodeId]; }
        public virtual int MaxRank { get { return mMaxRank; } }

        /// <summary>Ranks every node and returns the optimum cost, the weighted sum of arc lengths.</summary>
        public virtual int Run()
        {
            int n = mRank.Length - 1;
            var arcs = new List<int>();
            for (int a = 1; a < mSet.Length; a++)
                if (mSet[a]) arcs.Add(a);
            // connected parts (arcs taken undirected) are solved one by one
            var part = new int[n + 1];
            for (int v = 1; v <= n; v++) part[v] = v;
            foreach (int a in arcs) part[Find(part, mTail[a])] = Find(part, mHead[a]);
            var nodesOf = new Dictionary<int, List<int>>();
            var arcsOf = new Dictionary<int, List<int>>();
            for (int v = 1; v <= n; v++)
            {
                int p = Find(part, v);
                if (!nodesOf.ContainsKey(p)) { nodesOf[p] = new List<int>(); arcsOf[p] = new List<int>(); }
                nodesOf[p].Add(v);
            }
            foreach (int a in arcs) arcsOf[Find(part, mTail[a])].Add(a);
            long cost = 0;
            mMaxRank = 0;
            foreach (var p in nodesOf.Keys)
            {
                cost += Solve(nodesOf[p], arcsOf[p]);
                foreach (int v in nodesOf[p]) mMaxRank = Math.Max(mMaxRank, mRank[v]);
            }
            return (int)cost;
        }

        private static int Find(int[] part, int v)
        {
            while (part[v] != v) { part[v] = part[part[v]]; v = part[v]; }
            return v;
        }

        // Network simplex on one connected part: longest-path ranks, a feasible tree of tight arcs, then
        // the tree arc of most negative cut value is exchanged for a non-tree arc of least slack that
        // crosses the same cut, until no cut value is negative.
        private long Solve(List<int> nodes, List<int> arcIds)
        {
            int k = nodes.Count, m = arcIds.Count;
            var local = new Dictionary<int, int>();
            for (int i = 0; i < k; i++) local[nodes[i]] = i;
            int[] t = new int[m], h = new int[m], w = new int[m], d = new int[m];
            var inc = new List<int>[k];
            for (int i = 0; i < k; i++) inc[i] = new List<int>();
            var bal = new long[k]; // out-weight minus in-weight: a subtree's sum is its cut value
            for (int j = 0; j < m; j++)
            {
                int a = arcIds[j];
                t[j] = local[mTail[a]]; h[j] = local[mHead[a]]; w[j] = mWeight[a]; d[j] = mDelta[a];
                inc[t[j]].Add(j); inc[h[j]].Add(j);
                bal[t[j]] += w[j]; bal[h[j]] -= w[j];
            }
            int[] r = InitialRanks(k, m, t, h, d, inc);
            int slack(int j) => r[h[j]] - r[t[j]] - d[j];

            // feasible tree: grow tight arcs, else shift the tree along the incident arc of least slack
            var inTree = new bool[k];
            var treeArc = new bool[m];
            int treeSize = 1;
            inTree[0] = true;
            while (true)
            {
                var stack = new Stack<int>();
                for (int v = 0; v < k; v++) if (inTree[v]) stack.Push(v);
                while (stack.Count > 0)
                {
                    int v = stack.Pop();
                    foreach (int j in inc[v])
                    {
                        int o = t[j] == v ? h[j] : t[j];
                        if (!inTree[o] && slack(j) == 0) { inTree[o] = true; treeArc[j] = true; treeSize++; stack.Push(o); }
                    }
                }
                if (treeSize == k) break;
                int best = -1;
                for (int j = 0; j < m; j++)
                    if (inTree[t[j]] != inTree[h[j]] && (best < 0 || slack(j) < slack(best))) best = j;
                int shift = inTree[h[best]] ? -slack(best) : slack(best);
                for (int v = 0; v < k; v++) if (inTree[v]) r[v] += shift;
            }

            var parentArc = new int[k];
            int[] lim = new int[k], low = new int[k];
            var sub = new long[k];
            int[] walk = new int[k], pos = new int[k];
            var random = new Random(1); // ties between entering arcs are broken at random, which avoids cycling
            while (true)
            {
                BuildTree(k, t, h, inc, treeArc, bal, parentArc, lim, low, sub, walk, pos);
                // leaving arc: the tree arc of most negative cut value
                int leave = -1, child = -1;
                long most = 0;
                for (int v = 0; v < k; v++)
                {
                    int f = parentArc[v];
                    if (f < 0) continue;
                    long cv = t[f] == v ? sub[v] : -sub[v];
                    if (cv < most) { most = cv; leave = f; child = v; }
                }
                if (leave < 0) break;
                // entering arc: least slack among non-tree arcs from the head side to the tail side
                bool tailInSub = t[leave] == child;
                int enter = -1, ties = 0;
                for (int j = 0; j < m; j++)
                {
                    if (treeArc[j]) continue;
                    bool ti = InSub(lim, low, child, t[j]), hi = InSub(lim, low, child, h[j]);
                    if (ti == hi || hi != tailInSub) continue;
                    int sj = slack(j);
                    if (enter < 0 || sj < slack(enter)) { enter = j; ties = 1; }
                    else if (sj == slack(enter) && random.Next(++ties) == 0) enter = j;
                }
                if (enter < 0) throw new InvalidOperationException("The ranking has no finite optimum.");
                int sl = slack(enter);
                int delta = InSub(lim, low, child, h[enter]) ? -sl : sl;
                for (int v = 0; v < k; v++) if (InSub(lim, low, child, v)) r[v] += delta;
                treeArc[leave] = false; treeArc[enter] = true;
            }

            int min = int.MaxValue;
            for (int v = 0; v < k; v++) min = Math.Min(min, r[v]);
            for (int v = 0; v < k; v++) mRank[nodes[v]] = r[v] - min;
            long cost = 0;
            for (int j = 0; j < m; j++) cost += (long)w[j] * (r[h[j]] - r[t[j]]);
            return cost;
        }

        // Longest path from the sources in topological order, so every arc meets its minimum length.
        private static int[] InitialRanks(int k, int m, int[] t, int[] h, int[] d, List<int>[] inc)
        {
            var r = new int[k];
            var indeg = new int[k];
            for (int j = 0; j < m; j++) indeg[h[j]]++;
            var ready = new Queue<int>();
            for (int v = 0; v < k; v++) if (indeg[v] == 0) ready.Enqueue(v);
            var seen = new bool[k];
            int done = 0;
            while (ready.Count > 0)
            {
                int v = ready.Dequeue();
                done++;
                foreach (int j in inc[v])
                {
                    if (t[j] != v) continue;
                    int o = h[j];
                    r[o] = seen[o] ? Math.Max(r[o], r[v] + d[j]) : r[v] + d[j];
                    seen[o] = true;
                    if (--indeg[o] == 0) ready.Enqueue(o);
                }
            }
            if (done < k) throw new InvalidOperationException("The network has a directed cycle.");
            return r;
        }

        // Roots the tree at node 0 by a depth-first walk: parent arcs, postorder numbers (lim) with the
        // lowest number in each subtree (low), and each subtree's balance sum.
        private static void BuildTree(int k, int[] t, int[] h, List<int>[] inc, bool[] treeArc, long[] bal,
            int[] parentArc, int[] lim, int[] low, long[] sub, int[] stack, int[] pos)
        {
            for (int v = 0; v < k; v++) { parentArc[v] = -2; pos[v] = 0; }
            parentArc[0] = -1;
            int top = 0, next = 0;
            stack[0] = 0; low[0] = 0; sub[0] = bal[0];
            while (top >= 0)
            {
                int v = stack[top];
                var list = inc[v];
                if (pos[v] < list.Count)
                {
                    int j = list[pos[v]++];
                    if (!treeArc[j] || j == parentArc[v]) continue;
                    int o = t[j] == v ? h[j] : t[j];
                    parentArc[o] = j; low[o] = next; sub[o] = bal[o];
                    stack[++top] = o;
                    continue;
                }
                lim[v] = next++;
                top--;
                if (top >= 0) sub[stack[top]] += sub[v];
            }
        }

        private static bool InSub(int[] lim, int[] low, int root, int v)
        {
            return low[root] <= lim[v] && lim[v] <= lim[root];
        }
    }
}

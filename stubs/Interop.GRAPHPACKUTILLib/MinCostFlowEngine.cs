// Stands in for the MinCostFlowEngine coclass of the native graph engines library (not shipped).
// Minimum-cost flow by the primal-dual method: shortest paths on reduced costs (Dijkstra with node
// potentials), then a blocking flow along all of them. Nodes and arcs are numbered from
// 1; SetNode adds supply (positive) or demand (negative) to a node; an arc carries between MinFlow and
// MaxFlow units (MaxFlow -1: no bound) at Cost per unit. Run returns the total cost; with ComputeDuals
// set, NodeDual gives potentials p for which Cost + p(tail) - p(head) is >= 0 on arcs below MaxFlow and
// <= 0 on arcs above MinFlow.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace Interop.GRAPHPACKUTILLib
{
    [ComImport, Guid("6C1D0A52-3B8E-4F7A-9E21-5A0B7C3D9E03"), CoClass(typeof(MinCostFlowEngineClass))]
    public interface MinCostFlowEngine
    {
        void Initialise(int NodeCount, int ArcCount);
        void SetNode(int NodeId, int Supply);
        void SetArc(int ArcId, int TailNodeId, int HeadNodeId, int MinFlow, int MaxFlow, int Cost);
        void GetArc(int ArcId, ref int TailNodeId, ref int HeadNodeId, ref int MinFlow, ref int MaxFlow, ref int Cost);
        int Run();
        int get_ArcFlow(int ArcId);
        int ComputeDuals { get; set; }
        int get_NodeDual(int NodeId);
        int NodeCount { get; }
        int ArcCount { get; }
    }

    [Guid("6C1D0A52-3B8E-4F7A-9E21-5A0B7C3D9E04"), ClassInterface(ClassInterfaceType.None)]
    public class MinCostFlowEngineClass : MinCostFlowEngine
    {
        private int mNodes, mArcs;
        private int[] mSupply, mTail, mHead, mMin, mMax, mCost, mFlow, mDual;
        private bool[] mSet;

        public virtual void Initialise(int NodeCount, int ArcCount)
        {
            mNodes = NodeCount; mArcs = ArcCount;
            mSupply = new int[NodeCount + 1]; mDual = new int[NodeCount + 1];
            mTail = new int[ArcCount + 1]; mHead = new int[ArcCount + 1]; mMin = new int[ArcCount + 1];
            mMax = new int[ArcCount + 1]; mCost = new int[ArcCount + 1]; mFlow = new int[ArcCount + 1];
            mSet = new bool[ArcCount + 1];
        }

        public virtual void SetNode(int NodeId, int Supply) { mSupply[NodeId] += Supply; }

        public virtual void SetArc(int ArcId, int TailNodeId, int HeadNodeId, int MinFlow, int MaxFlow, int Cost)
        {
            mTail[ArcId] = TailNodeId; mHead[ArcId] = HeadNodeId;
            mMin[ArcId] = MinFlow; mMax[ArcId] = MaxFlow; mCost[ArcId] = Cost; mSet[ArcId] = true;
        }

        public virtual void GetArc(int ArcId, ref int TailNodeId, ref int HeadNodeId, ref int MinFlow, ref int MaxFlow, ref int Cost)
        {
            TailNodeId = mTail[ArcId]; HeadNodeId = mHead[ArcId];
            MinFlow = mMin[ArcId]; MaxFlow = mMax[ArcId]; Cost = mCost[ArcId];
        }

        public virtual int get_ArcFlow(int ArcId) { return mFlow[ArcId]; }
        public virtual int ComputeDuals { get; set; }
        public virtual int get_NodeDual(int NodeId) { return mDual[NodeId]; }
        public virtual int NodeCount { get { return mNodes; } }
        public virtual int ArcCount { get { return mArcs; } }

        // residual graph: edge e and its reverse e ^ 1
        private List<int> rTo, rCap;
        private List<long> rCost;
        private List<int>[] rOut;

        private void AddEdge(int u, int v, int cap, long cost)
        {
            rOut[u].Add(rTo.Count); rTo.Add(v); rCap.Add(cap); rCost.Add(cost);
            rOut[v].Add(rTo.Count); rTo.Add(u); rCap.Add(0); rCost.Add(-cost);
        }

        private long[] mPot;
        private int[] mLevel;

        private bool Admissible(int e) { return rCap[e] > 0 && rCost[e] + mPot[rTo[e ^ 1]] - mPot[rTo[e]] == 0; }

        // breadth-first levels from the source over admissible arcs; true when the sink is reached
        private bool Levels(int source, int sink)
        {
            mLevel = new int[rOut.Length];
            for (int v = 0; v < mLevel.Length; v++) mLevel[v] = -1;
            var queue = new Queue<int>();
            mLevel[source] = 0; queue.Enqueue(source);
            while (queue.Count > 0)
            {
                int u = queue.Dequeue();
                foreach (int e in rOut[u])
                    if (mLevel[rTo[e]] < 0 && Admissible(e)) { mLevel[rTo[e]] = mLevel[u] + 1; queue.Enqueue(rTo[e]); }
            }
            return mLevel[sink] >= 0;
        }

        // one augmenting path along rising levels; next[u] skips arcs already found useless
        private long Augment(int u, int sink, long limit, int[] next, ref long cost)
        {
            if (u == sink) return limit;
            for (; next[u] < rOut[u].Count; next[u]++)
            {
                int e = rOut[u][next[u]], v = rTo[e];
                if (mLevel[v] != mLevel[u] + 1 || !Admissible(e)) continue;
                long got = Augment(v, sink, Math.Min(limit, rCap[e]), next, ref cost);
                if (got == 0) continue;
                rCap[e] -= (int)got; rCap[e ^ 1] += (int)got;
                cost += got * rCost[e];
                return got;
            }
            return 0;
        }

        public virtual int Run()
        {
            int n = mNodes, source = n + 1, sink = n + 2, total = n + 3;
            rTo = new List<int>(); rCap = new List<int>(); rCost = new List<long>();
            rOut = new List<int>[total];
            for (int v = 0; v < total; v++) rOut[v] = new List<int>();
            var excess = (int[])mSupply.Clone();
            var edgeOf = new int[mArcs + 1];
            long cost = 0;
            // lower bounds are sent at once; the rest of each arc is residual capacity
            long bound = 1;
            for (int a = 1; a <= mArcs; a++)
            {
                if (!mSet[a]) continue;
                if (mMax[a] >= 0 && mMax[a] < mMin[a]) throw new InvalidOperationException("Arc " + a + " has MaxFlow below MinFlow.");
                excess[mTail[a]] -= mMin[a]; excess[mHead[a]] += mMin[a];
                cost += (long)mMin[a] * mCost[a];
                if (mMax[a] >= 0) bound += mMax[a] - mMin[a];
            }
            for (int v = 1; v <= n; v++) bound += Math.Abs(excess[v]);
            // a cycle of unbounded arcs with negative cost leaves no finite optimum (Bellman-Ford)
            var reach = new long[n + 1];
            for (int round = 0; ; round++)
            {
                bool changed = false;
                for (int a = 1; a <= mArcs; a++)
                    if (mSet[a] && mMax[a] < 0 && reach[mTail[a]] + mCost[a] < reach[mHead[a]])
                    { reach[mHead[a]] = reach[mTail[a]] + mCost[a]; changed = true; }
                if (!changed) break;
                if (round > n) throw new InvalidOperationException("The flow has no finite optimum.");
            }
            // otherwise no arc of some optimum carries more than all supplies and finite capacities
            int unbounded = (int)Math.Min(bound, int.MaxValue / 4);
            for (int a = 1; a <= mArcs; a++)
            {
                if (!mSet[a]) continue;
                int cap = mMax[a] < 0 ? unbounded : mMax[a] - mMin[a];
                edgeOf[a] = rTo.Count;
                AddEdge(mTail[a], mHead[a], cap, mCost[a]);
                if (mCost[a] >= 0) continue;
                // arcs of negative cost start full, so every residual arc costs >= 0 and potentials start at 0
                rCap[edgeOf[a]] = 0; rCap[edgeOf[a] + 1] = cap;
                excess[mTail[a]] -= cap; excess[mHead[a]] += cap;
                cost += (long)cap * mCost[a];
            }
            long need = 0, demand = 0;
            for (int v = 1; v <= n; v++)
            {
                if (excess[v] > 0) { AddEdge(source, v, excess[v], 0); need += excess[v]; }
                else if (excess[v] < 0) { AddEdge(v, sink, -excess[v], 0); demand -= excess[v]; }
            }
            if (need != demand) throw new InvalidOperationException("Supplies and demands do not balance.");
            var pot = new long[total];
            var dist = new long[total];
            long flow = 0;
            while (flow < need)
            {
                // Dijkstra on reduced costs
                for (int v = 0; v < total; v++) dist[v] = long.MaxValue;
                dist[source] = 0;
                var heap = new SortedSet<(long, int)> { (0, source) };
                while (heap.Count > 0)
                {
                    var (du, u) = heap.Min;
                    heap.Remove(heap.Min);
                    if (du > dist[u]) continue;
                    foreach (int e in rOut[u])
                    {
                        if (rCap[e] == 0) continue;
                        int v = rTo[e];
                        long nd = du + rCost[e] + pot[u] - pot[v];
                        if (nd < dist[v]) { heap.Remove((dist[v], v)); dist[v] = nd; heap.Add((nd, v)); }
                    }
                }
                if (dist[sink] == long.MaxValue) throw new InvalidOperationException("No feasible flow exists.");
                for (int v = 0; v < total; v++) pot[v] += Math.Min(dist[v], dist[sink]);
                // send along all shortest paths at once: blocking flows on the arcs of reduced cost 0
                mPot = pot;
                while (flow < need && Levels(source, sink))
                {
                    var next = new int[total];
                    long pushed;
                    while (flow < need && (pushed = Augment(source, sink, need - flow, next, ref cost)) > 0) flow += pushed;
                }
            }
            for (int a = 1; a <= mArcs; a++)
                mFlow[a] = mSet[a] ? mMin[a] + rCap[edgeOf[a] ^ 1] : 0;
            for (int v = 1; v <= n; v++) mDual[v] = ComputeDuals != 0 ? (int)pot[v] : 0;
            return (int)cost;
        }
    }
}

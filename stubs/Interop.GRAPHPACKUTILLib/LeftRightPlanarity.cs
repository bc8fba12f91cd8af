// Part of the stand-in for the native graph engines library (not shipped): the left-right planarity
// test (de Fraysseix-Rosenstiehl criterion, in the three depth-first passes of Brandes' formulation:
// orientation, testing with conflict pairs, embedding). Works on a simple graph: vertices 0..n-1,
// undirected edges i = (u[i], v[i]) without loops or parallels.
using System;
using System.Collections.Generic;

namespace Interop.GRAPHPACKUTILLib
{
    internal sealed class LeftRightPlanarity
    {
        private sealed class Interval
        {
            public int Low = -1, High = -1;
            public bool Empty { get { return Low < 0 && High < 0; } }
        }

        private sealed class ConflictPair
        {
            public Interval L = new Interval(), R = new Interval();
            public void Swap() { var x = L; L = R; R = x; }
        }

        private readonly int n, m;
        private readonly int[] eu, ev, src, dst, height, parentEdge, lowpt, lowpt2, nesting, refE, side, lowptEdge;
        private readonly List<int>[] adj, outAdj;
        private readonly ConflictPair[] stackBottom;
        private readonly List<ConflictPair> S = new List<ConflictPair>();
        private readonly List<int> roots = new List<int>();

        private LeftRightPlanarity(int n, int[] u, int[] v)
        {
            this.n = n; m = u.Length; eu = u; ev = v;
            src = new int[m]; dst = new int[m]; lowpt = new int[m]; lowpt2 = new int[m]; nesting = new int[m];
            refE = new int[m]; side = new int[m]; lowptEdge = new int[m]; stackBottom = new ConflictPair[m];
            height = new int[n]; parentEdge = new int[n];
            adj = new List<int>[n]; outAdj = new List<int>[n];
            for (int x = 0; x < n; x++) { adj[x] = new List<int>(); outAdj[x] = new List<int>(); height[x] = -1; parentEdge[x] = -1; }
            for (int i = 0; i < m; i++) { adj[u[i]].Add(i); adj[v[i]].Add(i); refE[i] = -1; side[i] = 1; lowptEdge[i] = -1; src[i] = -1; }
        }

        /// <summary>True when the graph is planar; then, if asked, rotation[x] lists the edges at x in
        /// one consistent turning order.</summary>
        public static bool Test(int n, int[] u, int[] v, bool embed, out List<int>[] rotation)
        {
            rotation = null;
            if (n >= 3 && u.Length > 3 * n - 6) return false;
            var lr = new LeftRightPlanarity(n, u, v);
            for (int x = 0; x < n; x++)
                if (lr.height[x] < 0) { lr.height[x] = 0; lr.roots.Add(x); lr.Orient(x); }
            for (int x = 0; x < n; x++) lr.outAdj[x].Sort((a, b) => lr.nesting[a].CompareTo(lr.nesting[b]));
            foreach (int r in lr.roots)
                if (!lr.Check(r)) return false;
            if (embed) rotation = lr.Embedding();
            return true;
        }

        private void Orient(int v)
        {
            int e = parentEdge[v];
            foreach (int i in adj[v])
            {
                if (src[i] >= 0) continue;
                int w = eu[i] == v ? ev[i] : eu[i];
                src[i] = v; dst[i] = w; outAdj[v].Add(i);
                lowpt[i] = height[v]; lowpt2[i] = height[v];
                if (height[w] < 0) { parentEdge[w] = i; height[w] = height[v] + 1; Orient(w); }
                else lowpt[i] = height[w];
                nesting[i] = 2 * lowpt[i] + (lowpt2[i] < height[v] ? 1 : 0);
                if (e < 0) continue;
                if (lowpt[i] < lowpt[e]) { lowpt2[e] = Math.Min(lowpt[e], lowpt2[i]); lowpt[e] = lowpt[i]; }
                else if (lowpt[i] > lowpt[e]) lowpt2[e] = Math.Min(lowpt2[e], lowpt[i]);
                else lowpt2[e] = Math.Min(lowpt2[e], lowpt2[i]);
            }
        }

        private ConflictPair Top { get { return S.Count > 0 ? S[S.Count - 1] : null; } }
        private ConflictPair Pop() { var p = S[S.Count - 1]; S.RemoveAt(S.Count - 1); return p; }
        private bool Conflicting(Interval i, int b) { return !i.Empty && lowpt[i.High] > lowpt[b]; }

        private int Lowest(ConflictPair p)
        {
            if (p.L.Empty) return lowpt[p.R.Low];
            if (p.R.Empty) return lowpt[p.L.Low];
            return Math.Min(lowpt[p.L.Low], lowpt[p.R.Low]);
        }

        private bool Check(int v)
        {
            int e = parentEdge[v];
            var list = outAdj[v];
            for (int k = 0; k < list.Count; k++)
            {
                int i = list[k];
                stackBottom[i] = Top;
                if (i == parentEdge[dst[i]]) { if (!Check(dst[i])) return false; }
                else
                {
                    lowptEdge[i] = i;
                    var p = new ConflictPair();
                    p.R.Low = i; p.R.High = i;
                    S.Add(p);
                }
                if (lowpt[i] < height[v])
                {
                    if (k == 0) lowptEdge[e] = lowptEdge[i];
                    else if (!AddConstraints(i, e)) return false;
                }
            }
            if (e >= 0)
            {
                int u = src[e];
                TrimBackEdges(u);
                if (lowpt[e] < height[u])
                {
                    int hl = Top.L.High, hr = Top.R.High;
                    refE[e] = hl >= 0 && (hr < 0 || lowpt[hl] > lowpt[hr]) ? hl : hr;
                }
            }
            return true;
        }

        private bool AddConstraints(int ei, int e)
        {
            var P = new ConflictPair();
            do
            {
                var Q = Pop();
                if (!Q.L.Empty) Q.Swap();
                if (!Q.L.Empty) return false;
                if (lowpt[Q.R.Low] > lowpt[e])
                {
                    if (P.R.Empty) P.R.High = Q.R.High; else refE[P.R.Low] = Q.R.High;
                    P.R.Low = Q.R.Low;
                }
                else refE[Q.R.Low] = lowptEdge[e];
            } while (Top != stackBottom[ei]);
            while (S.Count > 0 && (Conflicting(Top.L, ei) || Conflicting(Top.R, ei)))
            {
                var Q = Pop();
                if (Conflicting(Q.R, ei)) Q.Swap();
                if (Conflicting(Q.R, ei)) return false;
                if (P.R.Low >= 0) refE[P.R.Low] = Q.R.High;
                if (Q.R.Low >= 0) P.R.Low = Q.R.Low;
                if (P.L.Empty) P.L.High = Q.L.High; else refE[P.L.Low] = Q.L.High;
                P.L.Low = Q.L.Low;
            }
            if (!(P.L.Empty && P.R.Empty)) S.Add(P);
            return true;
        }

        private void TrimBackEdges(int u)
        {
            while (S.Count > 0 && Lowest(Top) == height[u])
            {
                var p = Pop();
                if (p.L.Low >= 0) side[p.L.Low] = -1;
            }
            if (S.Count == 0) return;
            var P = Pop();
            while (P.L.High >= 0 && dst[P.L.High] == u) P.L.High = refE[P.L.High];
            if (P.L.High < 0 && P.L.Low >= 0) { refE[P.L.Low] = P.R.Low; side[P.L.Low] = -1; P.L.Low = -1; }
            while (P.R.High >= 0 && dst[P.R.High] == u) P.R.High = refE[P.R.High];
            if (P.R.High < 0 && P.R.Low >= 0) { refE[P.R.Low] = P.L.Low; side[P.R.Low] = -1; P.R.Low = -1; }
            S.Add(P);
        }

        // side of an edge relative to its reference chain
        private int Sign(int e)
        {
            var chain = new List<int>();
            for (int x = e; refE[x] >= 0; x = refE[x]) chain.Add(x);
            for (int k = chain.Count - 1; k >= 0; k--)
            {
                int c = chain[k];
                side[c] *= side[refE[c]];
                refE[c] = -1;
            }
            return side[e];
        }

        private LinkedList<int>[] rot;
        private LinkedListNode<int>[] atSrc, atDst;
        private int[] leftRef, rightRef;

        private List<int>[] Embedding()
        {
            for (int i = 0; i < m; i++) nesting[i] *= Sign(i);
            for (int x = 0; x < n; x++) outAdj[x].Sort((a, b) => nesting[a].CompareTo(nesting[b]));
            rot = new LinkedList<int>[n];
            atSrc = new LinkedListNode<int>[m]; atDst = new LinkedListNode<int>[m];
            leftRef = new int[n]; rightRef = new int[n];
            for (int x = 0; x < n; x++)
            {
                rot[x] = new LinkedList<int>();
                foreach (int i in outAdj[x]) atSrc[i] = rot[x].AddLast(i);
            }
            foreach (int r in roots) Place(r);
            var rotation = new List<int>[n];
            for (int x = 0; x < n; x++) rotation[x] = new List<int>(rot[x]);
            return rotation;
        }

        private LinkedListNode<int> HalfAt(int edge, int x) { return src[edge] == x ? atSrc[edge] : atDst[edge]; }

        private void Place(int v)
        {
            foreach (int e in outAdj[v])
            {
                int w = dst[e];
                if (e == parentEdge[w])
                {
                    atDst[e] = rot[w].AddFirst(e);
                    leftRef[v] = e; rightRef[v] = e;
                    Place(w);
                }
                else if (side[e] == 1) atDst[e] = rot[w].AddAfter(HalfAt(rightRef[w], w), e);
                else
                {
                    atDst[e] = rot[w].AddBefore(HalfAt(leftRef[w], w), e);
                    leftRef[w] = e;
                }
            }
        }
    }
}

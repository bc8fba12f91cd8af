// Stands in for the maker's managed graph library (i2.NuGraph), written from the Compact Peacock
// layout's (017) calls: overlap removal by the force-scan algorithm (Misue, Eades, Lai and Sugiyama),
// a horizontal then a vertical scan that push overlapping boxes apart along the line joining their
// centres, keeping the boxes' left-right and top-bottom order.
using System;
using System.Collections.Generic;
using System.Windows;
using i2.NuGraph.Algorithms;

namespace i2.NuGraph.Layout.Algorithms.OverlapRemoval
{
    public class OverlapRemovalParameters
    {
    }

    public class FSAAlgorithm<TObject> : ComputationBase
    {
        private readonly IDictionary<TObject, Rect> mRectangles;
        private readonly OverlapRemovalParameters mParameters;

        /// <summary>
        /// Compute moves the rectangles in place, so the dictionary then holds the new boxes.
        /// </summary>
        public FSAAlgorithm(IDictionary<TObject, Rect> rectangles, OverlapRemovalParameters parameters)
        {
            mRectangles = rectangles;
            mParameters = parameters;
        }

        protected override void InternalCompute()
        {
            List<TObject> keys = new List<TObject>(mRectangles.Keys);
            Rect[] boxes = new Rect[keys.Count];
            for (int i = 0; i < boxes.Length; i++)
            {
                boxes[i] = mRectangles[keys[i]];
            }
            Scan(boxes, true);
            Scan(boxes, false);
            for (int i = 0; i < boxes.Length; i++)
            {
                mRectangles[keys[i]] = boxes[i];
            }
        }

        /// <summary>
        /// Takes the boxes in order of their centres along the axis; each group sharing a centre
        /// coordinate pushes every later box on by the largest push any of its boxes needs.
        /// </summary>
        private static void Scan(Rect[] boxes, bool horizontal)
        {
            int[] order = new int[boxes.Length];
            for (int i = 0; i < order.Length; i++)
            {
                order[i] = i;
            }
            Array.Sort(order, (a, b) => Centre(boxes[a], horizontal).CompareTo(Centre(boxes[b], horizontal)));
            int first = 0;
            while (first < order.Length)
            {
                int last = first;
                while (last + 1 < order.Length && Centre(boxes[order[last + 1]], horizontal) == Centre(boxes[order[first]], horizontal))
                {
                    last++;
                }
                double shift = 0;
                for (int m = last + 1; m < order.Length; m++)
                {
                    for (int j = first; j <= last; j++)
                    {
                        shift = Math.Max(shift, Push(boxes[order[j]], boxes[order[m]], horizontal));
                    }
                }
                for (int m = last + 1; shift > 0 && m < order.Length; m++)
                {
                    boxes[order[m]].Offset(horizontal ? shift : 0, horizontal ? 0 : shift);
                }
                first = last + 1;
            }
        }

        private static double Centre(Rect box, bool horizontal)
        {
            return horizontal ? box.X + box.Width / 2 : box.Y + box.Height / 2;
        }

        /// <summary>
        /// How far v must move along the axis for u and v to stop overlapping when v moves away
        /// from u along the line between their centres.
        /// </summary>
        private static double Push(Rect u, Rect v, bool horizontal)
        {
            if (u.Right <= v.Left || v.Right <= u.Left || u.Bottom <= v.Top || v.Bottom <= u.Top)
            {
                return 0;
            }
            double dx = Math.Abs(Centre(v, true) - Centre(u, true));
            double dy = Math.Abs(Centre(v, false) - Centre(u, false));
            double halfWidths = (u.Width + v.Width) / 2, halfHeights = (u.Height + v.Height) / 2;
            double along = horizontal ? dx : dy;
            if (along == 0)
            {
                // Boxes on one centre line across the axis are left to the other scan.
                return 0;
            }
            double scale = Math.Min(dx > 0 ? halfWidths / dx : double.MaxValue, dy > 0 ? halfHeights / dy : double.MaxValue);
            return along * (scale - 1);
        }
    }
}

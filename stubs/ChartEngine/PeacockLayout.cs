// Stands in for the host's native Peacock layout component (CLSID {29C44E9A-...}, which plug-ins
// reach through FindOrCreateComponent). It does not compute the native force-directed layout: it
// spreads the ends to lay out plainly on a square grid below the items that stay where they are.
// Laid out incrementally, only the ends numbered after FirstChartItemId move; otherwise all do.
using System;
using System.Linq;
using System.Runtime.InteropServices;
using Interop.cyriRo;

namespace ChartEngine
{
    [Guid("29C44E9A-28D6-4C95-8DEF-A666763F5B70")]
    [ClassInterface(ClassInterfaceType.None)]
    public class PeacockLayout : Ii2SyncCommand, Ii2ChartScope, Ii2IncrementalLayout
    {
        Chart chart;

        public int FirstChartItemId { get; set; }
        public bool LayoutIncrementally { get; set; }
        public void SetChart(object Chart) => chart = (Chart)Chart;

        public void DoCommand()
        {
            var moving = chart.items.OfType<End>().Where(e => !LayoutIncrementally || e.id > FirstChartItemId).ToList();
            if (moving.Count == 0) return;
            Chart.Union(chart.items.Except(moving).Except(moving.SelectMany(e => e.links)), out int left, out int top, out _, out int height);
            int spacing = moving.Max(e => { e.Size(out int w, out int h); return Math.Max(w, h); }) * 3;
            int columns = (int)Math.Ceiling(Math.Sqrt(moving.Count));
            int y0 = height > 0 ? top + height + spacing : 0;
            for (int i = 0; i < moving.Count; i++) moving[i].Move(left + i % columns * spacing, y0 + i / columns * spacing);
        }
    }
}

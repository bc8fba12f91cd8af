// Stands in for the native chart's legend (ILNLegend, which the chart object also answers): the
// legend's layout, font and shown flag, and its entries in order, each kept as given. A new chart's
// legend is empty and hidden. It draws nothing.
using System;
using System.Collections.Generic;
using i2.Notebook.Internal.Legend;
using Interop.cyriRo;

namespace ChartEngine
{
    public partial class Chart : ILNLegend
    {
        class LegendEntry
        {
            public int Type, LineWidth, DashStyle, Colour, Arrows;
            public string ImageName, Text;
            public LNFont Font;
            public long ImageShadeColour;
        }

        readonly List<LegendEntry> legend = new List<LegendEntry>();
        int legendArrangement, legendVerticalAlign, legendHorizontalAlign, legendX, legendY;
        LNFont legendFont = new Font();
        bool legendShown;

        int ILNLegend.ItemCount => legend.Count;

        void ILNLegend.AddItem(int Type, string ImageNamePtr, string TextPtr, LNFont Font, int LineWidth, int DashStyle, int Colour, int Arrows, long ImageShadeColour) =>
            legend.Add(new LegendEntry
            {
                Type = Type, ImageName = ImageNamePtr ?? "", Text = TextPtr ?? "", Font = ChartEngine.Font.Copy(Font), LineWidth = LineWidth,
                DashStyle = DashStyle, Colour = Colour, Arrows = Arrows, ImageShadeColour = ImageShadeColour
            });

        void ILNLegend.Clear() => legend.Clear();

        void ILNLegend.GetItemProperties(int Index, out int Type, out string ImageNamePtr, out string TextPtr, out LNFont Font, out int LineWidth, out int DashStyle, out int Colour, out int Arrows, out long ImageShadeColour)
        {
            if (Index < 0 || Index >= legend.Count) throw new ArgumentOutOfRangeException(nameof(Index));
            LegendEntry e = legend[Index];
            Type = e.Type; ImageNamePtr = e.ImageName; TextPtr = e.Text; Font = ChartEngine.Font.Copy(e.Font); LineWidth = e.LineWidth;
            DashStyle = e.DashStyle; Colour = e.Colour; Arrows = e.Arrows; ImageShadeColour = e.ImageShadeColour;
        }

        void ILNLegend.GetProperties(out int Arrangement, out int VerticalAlign, out int HorizontalAlign, out int X, out int Y, out LNFont Font, out bool Shown)
        {
            Arrangement = legendArrangement; VerticalAlign = legendVerticalAlign; HorizontalAlign = legendHorizontalAlign;
            X = legendX; Y = legendY; Font = ChartEngine.Font.Copy(legendFont); Shown = legendShown;
        }

        void ILNLegend.SetProperties(int Arrangement, int VerticalAlign, int HorizontalAlign, int X, int Y, LNFont Font, bool Shown)
        {
            legendArrangement = Arrangement; legendVerticalAlign = VerticalAlign; legendHorizontalAlign = HorizontalAlign;
            legendX = X; legendY = Y; legendFont = ChartEngine.Font.Copy(Font); legendShown = Shown;
        }
    }
}

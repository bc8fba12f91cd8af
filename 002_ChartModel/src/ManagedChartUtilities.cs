using i2.Notebook.Internal.Models;
using Interop.cyriRo;

namespace i2.Notebook
{
    /// <summary>
    /// Joins a chart of the chart engine and the managed chart model: the model read from a chart,
    /// and the chart's end for an end of that model (a model end's ItemId is its chart end's Id).
    /// </summary>
    public static class ManagedChartUtilities
    {
        public static IChartModel GetChartModel(LNChart chart)
        {
            Internal.ChartModel.ChartModel chartModel = new Internal.ChartModel.ChartModel(chart);
            chartModel.Load();
            return chartModel;
        }

        public static LNEnd GetLNEnd(LNChart chart, EndModel endModel)
        {
            return (LNEnd)chart.FindChartItemById(endModel.ItemId.ToInt32());
        }
    }
}

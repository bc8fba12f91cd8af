using System;

namespace i2.Notebook.Internal.Models
{
    /// <summary>
    /// An analysis attribute of a chart: its id, the type of its values and the chart it belongs
    /// to. The chart model supplies the concrete attributes.
    /// </summary>
    public abstract class AnalysisAttributeModel
    {
        public abstract AnalysisAttributeId ClassId { get; }
        public abstract Type ValueType { get; }
        public abstract IChartModel ChartModel { get; }
    }
}

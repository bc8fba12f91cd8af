/*
 * Holds an analysis attribute's id, value type, owning chart model and chart, all set once by the
 * constructor; the id, value type and chart model are returned through the AnalysisAttributeModel
 * overrides.
 */
using System;

using i2.Notebook.Internal;
using i2.Notebook.Internal.Collections;
using i2.Notebook.Internal.Models;
using Interop.cyriRo;

namespace i2.Notebook.Internal.ChartModel
{
	internal class ConcreteAnalysisAttribute : AnalysisAttributeModel
	{
		private Type m_valueType;
		private string m_name;
		private AnalysisAttributeId m_analysisAttributeId;
		private LNChart m_chart;	
		IChartModel m_chartModel;

		internal ConcreteAnalysisAttribute (IChartModel chartModel, LNChart chart, AnalysisAttributeId analysisAttributeId, Type valueType)
		{
			m_chartModel = chartModel;
			m_chart = chart;
			m_analysisAttributeId = analysisAttributeId;
			m_valueType = valueType;
		}

		#region AnalysisAttributeModel overrides

		override public AnalysisAttributeId ClassId { get { return m_analysisAttributeId; } }
		override public Type ValueType { get { return m_valueType; } }
		override public IChartModel ChartModel { get { return m_chartModel; } }
		
		#endregion AnalysisAttributeModel overrides

	}

	
}

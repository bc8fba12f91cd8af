using System;
using System.Collections.Generic;

using i2.Notebook.Internal.Models.Mutable;
using Interop.cyriRo;

namespace i2.Notebook.Internal.ChartModel
{
	internal partial class ChartModelTransaction
	{
		/// <summary>
		/// Writes each edit record to its chart item, then brings the item's model in step with
		/// what the chart now holds. The records are used up, so a second Commit (as Dispose makes
		/// after an explicit one) changes nothing.
		/// </summary>
		public virtual void Commit()
		{
			foreach (KeyValuePair<IntPtr, ChartItemEditRecord> entry in m_editRecords)
			{
				LNChartItem chartItem = m_chart.FindChartItemById(entry.Key.ToInt32());
				chartItem.Shown = entry.Value.Shown;
				chartItem.Selected = entry.Value.Selected;

				IMutableChartItemModel model = entry.Value.ChartItemModel;
				model.IsShown = chartItem.Shown;
				model.IsVisible = chartItem.Visible;
				model.IsSelected = chartItem.Selected;
			}
			m_editRecords.Clear();
		}
	}
}

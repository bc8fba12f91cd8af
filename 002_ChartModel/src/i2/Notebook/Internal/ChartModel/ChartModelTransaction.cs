/*
 * Gathers edits to the items of one LNChart, keeping one edit record per item id for the life of
 * the transaction. Cancel clears all records, while Dispose calls Commit.
 */
using System;
using System.Collections.Generic;

using i2.Notebook.Internal;
using i2.Notebook.Internal.Collections;
using i2.Notebook.Internal.Collections.Mutable;
using i2.Notebook.Internal.Models;
using i2.Notebook.Internal.Models.Editable;
using i2.Notebook.Internal.Models.Mutable;
using Interop.cyriRo;

namespace i2.Notebook.Internal.ChartModel
{
	internal partial class ChartModelTransaction : IChartModelTransaction
	{
		private LNChart m_chart;
		private Dictionary<IntPtr, ChartItemEditRecord> m_editRecords;

		internal ChartModelTransaction (LNChart chart)
		{
			m_chart = chart;
			m_editRecords = new Dictionary<IntPtr, ChartItemEditRecord>();
		}

		#region IChartModelTransaction

		/// <summary>
		/// Repeated calls for the same item id return the same record, so edits accumulate; the
		/// record is built from the model passed on the first call.
		/// </summary>
		public virtual IEditableChartItem GetEditableModel (ChartItemModel chartItemModel)
		{
			ChartItemEditRecord editRecord = null;
			IntPtr itemID = chartItemModel.ItemId;
			if (! m_editRecords.TryGetValue (itemID, out editRecord))
			{
				editRecord = new ChartItemEditRecord (chartItemModel);
				m_editRecords.Add (itemID, editRecord);
			}

			return editRecord;
		}

		public virtual void Cancel ()
		{
			m_editRecords.Clear();
		}

		#endregion IChartModelTransaction

		#region IDisposable

		#region deterministic finalisation support

		protected virtual void Dispose (bool disposing)
		{
			if (disposing)
				Commit();
		}

		public void Dispose()
		{
			Dispose (true);
			GC.SuppressFinalize (this);
		}

		#endregion deterministic finalisation support

		#endregion IDisposable
	}
}

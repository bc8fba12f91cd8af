using System;
using System.Runtime.InteropServices;
using System.Threading;

namespace Interop.i2ChartReader
{
  // Summary:
  //     The event side of the provider: each .NET event hands its handler to the add_/remove_
  //     methods that advise or unadvise a sink on the connection point.
  internal sealed partial class _DChartReaderEvents_EventProvider
	{
		event _DChartReaderEvents_DataCommandStateChangeAfterEventHandler _DChartReaderEvents_Event.DataCommandStateChangeAfter
		{
			add { add_DataCommandStateChangeAfter(value); }
			remove { remove_DataCommandStateChangeAfter(value); }
		}

		event _DChartReaderEvents_OnChartLoadCompletedEventHandler _DChartReaderEvents_Event.OnChartLoadCompleted
		{
			add { add_OnChartLoadCompleted(value); }
			remove { remove_OnChartLoadCompleted(value); }
		}

		event _DChartReaderEvents_ViewCommandStateChangeAfterEventHandler _DChartReaderEvents_Event.ViewCommandStateChangeAfter
		{
			add { add_ViewCommandStateChangeAfter(value); }
			remove { remove_ViewCommandStateChangeAfter(value); }
		}

		event _DChartReaderEvents_MouseDragFinishDoEventHandler _DChartReaderEvents_Event.MouseDragFinishDo
		{
			add { add_MouseDragFinishDo(value); }
			remove { remove_MouseDragFinishDo(value); }
		}

		/// <summary>
		/// Called by Dispose: unadvises every sink still attached and releases the connection
		/// point, so the next add_ call runs Init again.
		/// </summary>
		private void Finalize()
		{
			Monitor.Enter(this);
			try
			{
				if(m_ConnectionPoint!=null)
				{
					foreach (_DChartReaderEvents_SinkHelper sinkHelper in m_aEventSinkHelpers)
						m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
					Marshal.ReleaseComObject(m_ConnectionPoint);
					m_ConnectionPoint=null;
					m_aEventSinkHelpers=null;
				}
			}
			catch (Exception)
			{
			}
			finally
			{
				Monitor.Exit(this);
			}
		}
	}
}

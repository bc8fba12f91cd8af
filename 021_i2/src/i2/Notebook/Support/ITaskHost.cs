/*
 * Services a host gives to task controls: the application, chart and chart model, lookup of a task
 * item by its GUID string, help display, and showing, highlighting or refreshing task items.
 */
using i2.Notebook.Internal.Models;
using Interop.cyriRo;

namespace i2.Notebook.Support
{
    public interface ITaskHost
    {
        LNApplication Application { get; }
        LNChart Chart { get; }
        IChartModel ChartModel { get; }
        ITaskItem FindTaskItem(string taskItemGuid);

        void DisplayHelp(int helpId);
        void DisplayTaskItem(ITaskItem taskItem);
        void HighlightTaskItem(ITaskItem taskItem);
        void UpdateTasks();
    }
}

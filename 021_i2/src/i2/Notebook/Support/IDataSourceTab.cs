/*
 * A titled control shown as one tab of a data source task.
 */
using System.Windows.Forms;

namespace i2.Notebook.Support
{
    public interface IDataSourceTab
    {
        string Title { get; }
        Control Control { get; }
    }
}

/*
 * Contract for a data source task: a title, file filter, recent-file list and tabs, plus opening,
 * checking and closing LNDatabaseProxy sources and showing help. Its host can only be set from
 * outside, never read.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using Interop.cyriRo;

namespace i2.Notebook.Support
{
    public interface IDataSourceTask
    {
        string Title { get; }
        string FileTypeFilter { get; }

        List<string>MruList { get; }

        List<IDataSourceTab> DataSourceTabs { get; }

        LNDatabaseProxy ActiveDataSource {get;set;}

        IDataSourceHost Host { set; }

        bool CloseSource(LNDatabaseProxy proxy);
        bool CanOpenProxy(LNDatabaseProxy proxy);
        LNDatabaseProxy OpenSource(string path);
        bool ShowHelp();
    }
}

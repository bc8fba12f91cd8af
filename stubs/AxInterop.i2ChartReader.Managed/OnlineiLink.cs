// Stands in for the online data source the native viewer hands out from GetOnlineiLink (the host's
// database component, seen by the reader program as Interop.cyriRo.Ii2Component and
// DBDatabaseClass): a named source offering a few commands for the Data menu. Running a command
// records that it ran.
using System.Runtime.CompilerServices;
using Interop.cyriRo;

namespace AxInterop.i2ChartReader
{
    public class OnlineiLink : DBDatabaseClass, Ii2Component
    {
        private readonly OnlineiLinkCommand[] commands = { new OnlineiLinkCommand("Search"), new OnlineiLinkCommand("Expand"), new OnlineiLinkCommand("Refresh") };

        public string Name { get { return "Online Data"; } }
        public int CommandCount { get { return commands.Length; } }
        public DBDatabaseCommand get_Command(int Index) { return commands[Index]; }
        public int GetpThis { get { return RuntimeHelpers.GetHashCode(this); } }
    }

    public class OnlineiLinkCommand : DBDatabaseCommand
    {
        private readonly string name;

        internal OnlineiLinkCommand(string name) { this.name = name; }

        public string Name { get { return name; } }
        /// <summary>How many times the command has run.</summary>
        public int Runs { get; private set; }
        public bool CanExecute(object Parameter) { return true; }

        public void Execute(object Parameter)
        {
            Runs++;
        }

        public int GetpThis { get { return RuntimeHelpers.GetHashCode(this); } }
    }
}

/*
 * Contract for a command with a title, a bound control, and execute and refresh steps.
 */
using System.Windows.Forms;

namespace i2.Notebook.Support
{
    public interface IAction
    {
        Control Visual { get;set;}
        string Title { get;set;}
        void Execute();
        void Update();
    }
}

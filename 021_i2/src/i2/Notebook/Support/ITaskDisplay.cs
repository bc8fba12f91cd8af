using System.Windows.Forms;

namespace i2.Notebook.Support
{
    /// <summary>
    /// The ITaskDisplay interface should be implemented by all Task Bar controls that require access to
    /// the commands on the I2 toolbars.
    /// </summary>
    public interface ITaskDisplay
    {
        bool CanDisplay { get;}
        /// <summary>
        /// Write-only, so implementers must keep the host themselves to use it later.
        /// </summary>
        ITaskHost Host { set;}
    }
}

/*
 * Pairs a control with the action it presents, for hosts such as ThemedActionPanel.
 */
using System;
using System.Windows.Forms;

namespace i2.Notebook.Support
{
    public interface IActionControl
    {
       IAction Action { get;}
       Control Control { get;}
    }
}

/*
 * Describes one task item: display text, help reference, image and control, plus a callback for a
 * description link clicked, given by its index.
 */
using System.Drawing;
using System.Windows.Forms;

namespace i2.Notebook.Support
{
    public interface ITaskItem
    {
        string Category { get;}
        string Title { get;}
        string Description { get;}
        string ShortTitle { get;}
        int HelpId {get;}
        string HelpFile { get; }
        Image Image { get;}
        Control ItemControl { get; }

        void DescriptionLinkClicked(int linkIndex);
    }
}

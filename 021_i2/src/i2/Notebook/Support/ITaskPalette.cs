/*
 * Checks whether a named palette exists and displays it for a chart item type mask.
 */
using Interop.cyriRo;

namespace i2.Notebook.Support
{
    public interface ITaskPalette
    {
        bool PaletteExists(string paletteName);
        bool DisplayPalette(string paletteName, ChartItemTypeMask chartItemType);
    }
}

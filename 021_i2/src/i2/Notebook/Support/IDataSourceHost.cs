/*
 * Host contract for data source tasks: it reports active state with a change event, refreshes, and
 * shows or highlights palettes.
 */
using Interop.cyriRo;

namespace i2.Notebook.Support
{
    public interface IDataSourceHost
    {
        bool IsActive {get;}
        event ActivateStateChangedHandler ActiveStateChanged;

        void Update();

        bool DisplayPalette(string paletteName, ChartItemTypeMask chartItemType);
        void HotlightPallete(bool hotOn);
    }
}

/*
 * Holds a chart item's shown and selected flags, read from its model when constructed, so they can
 * be edited without changing the model.
 */
using i2.Notebook.Internal.Models.Editable;
using i2.Notebook.Internal.Models;

// IEditableChartItem gives an object with Shown and Selected properties
class ChartItemEditRecord : IEditableChartItem
{
    private ChartItemModel m_chartItemModel;
    private bool m_shown;
    private bool m_selected;

    public ChartItemEditRecord(ChartItemModel chartItemModel)
    {
        m_chartItemModel = chartItemModel;
        // Both flags are read only here, so later changes to the model are not reflected; a null
        // model throws at this line.
        m_shown = chartItemModel.IsShown;
        m_selected = chartItemModel.IsSelected;
    }

    internal ChartItemModel ChartItemModel
    {
        get { return m_chartItemModel; }
    }

    public virtual bool Shown
    {
        get { return m_shown; }
        set { m_shown = value; }
    }

    public virtual bool Selected
    {
        get { return m_selected; }
        set { m_selected = value; }
    }
}

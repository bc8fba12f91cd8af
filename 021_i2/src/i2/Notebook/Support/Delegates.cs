/*
 * Delegate signatures for state-change notifications. Each receives the sender and the new value,
 * except PaletteListChangedHandler, which passes only the sender, and CollapsedChangedHandler,
 * whose sender is typed as the ThemedCollapseButton.
 */
namespace i2.Notebook.Support
{
    public delegate void CollapsedChangedHandler(ThemedCollapseButton theButton, bool isCollapsed);
    public delegate void CreateBlankLinkLabelsChangedHandler(object sender, bool createBlankLabels);
    public delegate void DroppedChangedHandler(object sender, bool isDropped);
    public delegate void FilterModeChangedHandler(object sender, FilterMode filterMode);
    public delegate void GroupChangedHandler(object sender, string group);
    public delegate void PaletteListChangedHandler(object sender);
    public delegate void ActivateStateChangedHandler(object sender, bool isActive);
    public delegate void ShowValuesChangedHandler(object sender, bool showValues);
    public delegate void FilterHeaderSearchTextChangedHandler(object sender, string searchText);
}

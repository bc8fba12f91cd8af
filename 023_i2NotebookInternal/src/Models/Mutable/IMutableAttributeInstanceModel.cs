/*
 * Internal writable attribute instance linking a class, value and display text to a chart item and
 * a palette.
 */
namespace i2.Notebook.Internal.Models.Mutable
{
    interface IMutableAttributeInstanceModel
    {
        IMutableAttributeClassModel AttributeClass { get; set; }
        object Value { get; set; }
        string DisplayText { get; set; }
        IMutableChartItemModel ChartItem { get; set; }
        IMutablePaletteModel Palette { get; set; }
    }
}
